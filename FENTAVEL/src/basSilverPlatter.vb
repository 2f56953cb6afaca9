Module basSilverPlatter

    Public Sub SaveSQLToDatabase(ByVal pcfile As String, ByVal where As String, _
                         ByVal fieldname As String, ByVal item_value As String)

        Dim updatesql As String, zrow As DataRow

        If item_value = "" Then 'null setting
            updatesql = "UPDATE " & pcfile _
                      & " SET " & fieldname & "=Null " _
                                & where
        Else
            updatesql = "UPDATE " & pcfile _
                      & " SET " & fieldname _
                          & "='" & Replace(Trim(item_value), "'", "''") & "' " _
                                & where
        End If
        Call TransactionExecute(de_public.public_de_dataconn, updatesql)

        'Set value for the CREATOR variables/labels (other variables)
        '   pc.pat_name.text=I_pat_name where name="PAT_NAME"
        'The variable(label) reference for "PAT_NAME" could be before the schedule loads
        '   and therefore, fail...so blank out the text...thus its possible we have
        '   no creator variable in this field so blank out the texts...deal.

        'RESET PFS's RECORD VARIABLES
        On Error Resume Next
        'dont use screenset records use the REAL record of the patient
        zrow = ScreensetRecordSets.Item(pcfile).zDataTable.Rows(0)
        zrow(fieldname) = item_value

    End Sub

    Public Sub SaveSQLToDatabaseRaw(ByVal pcfile As String, ByVal where As String, _
                         ByVal fieldname As String, ByVal item_value As String)

        Dim updatesql As String

        If item_value = "" Then 'null setting
            updatesql = "UPDATE " & pcfile _
                      & " SET " & fieldname & "=Null " _
                                & where
        Else
            updatesql = "UPDATE " & pcfile _
                      & " SET " & fieldname _
                          & "='" & Replace(Trim(item_value), "'", "''") & "' " _
                                & where
        End If
        Call TransactionExecute(de_public.public_de_dataconn, updatesql)

    End Sub


    Public Sub RefreshPublicRecordsets(ByVal dataconn As String)
        'When MS Access sets up pc file recordsets, they also set current records.
        '   But, when tracker/PFS page changes so we must reset the current records.

        Dim I As Integer

        On Error GoTo MyError
        For I = 1 To ScreensetRecordSets.Count
            ScreensetRecordSets.Item(I).zDataTable.Clear()
            ScreensetRecordSets.Item(I).zobjAdapter.Fill(ScreensetRecordSets.Item(I).zDataTable)
        Next I

        Exit Sub
MyError:
        MsgBox(Err.Description, MsgBoxStyle.Critical)
    End Sub

    Public Sub LoadScreenCombo(ByRef cmbgoto As System.Windows.Forms.ComboBox, _
                             ByRef form_title As String, _
                             ByVal manual As Boolean, ByVal screens_id As String)


        Dim J As Integer, index As Integer, firstscreen As Integer, removeold As Boolean

        On Error GoTo MyError
        'Combo box unloaded...so dont want error!
        cmbgoto.Items.Clear()

        For J = 1 To Screens.Count
            If J = 1 Then firstscreen = Screens.Item(J).screenlevel
            cmbgoto.Items.Add( _
               StringChars((Screens.Item(J).screenlevel - firstscreen), Space(3)) _
             & Screens.Item(J).title)

            If manual Then
                If screens_id = Screens.Item(J).id _
                   Or (screens_id = Nothing _
                      And Screens.Item(J).screenname = de_public.public_de_screenname) Then
                    index = J - 1
                End If
            Else
                If (screens_id = Nothing _
                Or screens_id = Screens.Item(J).id) _
                        And removeold = False Then
                    If screens_id = Nothing Then
                        If Screens.Item(J).skipme = False Then
                            index = J - 1
                            removeold = True
                        End If
                    Else
                        index = J - 1
                        removeold = True
                    End If
                End If
            End If

        Next J

        'displays the name of the screen on which the record is 
        de_public.public_de_screenname = Screens.Item(index + 1).screenname
        de_public.public_screentitle = Screens.Item(index + 1).title
        form_title = de_public.public_screentitle

        cmbgoto.SelectedIndex = index

        Exit Sub
MyError:
        MsgBox("Error in LoadScreenCombo:  " & Err.Description, MsgBoxStyle.Critical)
    End Sub

    'loads all of the screens for the screenset
    Sub SilverLoadAllScreens(ByVal last_selected_screen_id As String, _
                         ByRef loadPublicTableName As String, _
                         ByRef loadPublicSQL As String, _
                         ByVal manual As Boolean, _
                         ByVal dictconn As String, _
                         ByVal dataconn As String, _
                         ByVal screenset_name As String, _
                         ByRef Screens As Collection)

        Dim s As clsScreens, T As DataSet, z As Integer, J As Integer, zscreens As Integer, zrow As DataRow
        Dim conditionalscreen As String, zmultipscreen As String, _
            z_loadPublicTableName As String, z_loadpublicSQL As String
        Dim zscreen As Boolean
        On Error Resume Next
        zrow = ScreensetRecordSets.Item(ModuleName).zDataTable.Rows(0)

        'REBUILD Screens collection 
        Screens = Nothing
        Screens = New Collection

        If manual Then

            T = OpenRecordset("select * from screenlevel_xwalktest a " _
                                & "where exists (select * from views v where a.screenname=v.screenname)" _
                                & " and screensetname='" & Replace(screenset_name, "'", "''") & "' " _
                                & " order by a.order", dictconn)

            For z = 0 To T.Tables.Item("BASE").Rows.Count - 1 'Counts table rows starting @ 0
                'you don't have to reload the comments or define a skipme variable
                s = New clsScreens
                s.notes_fieldname = T.Tables.Item("BASE").Rows(z).Item("notes_fieldname") & ""
                s.screenname = T.Tables.Item("BASE").Rows(z).Item("screenname")
                s.id = s.screenname
                s.title = T.Tables.Item("BASE").Rows(z).Item("title")
                Screens.Add(Item:=s, _
                            Key:=UCase(Trim(s.screenname)))
                s = Nothing
            Next z
        Else

            T = OpenRecordset("select * from screenlevel_xwalktest a " _
                                & "where screensetname='" & Replace(screenset_name, "'", "''") & "' " _
                                & " order by a.order", dictconn)

            For z = 0 To T.Tables.Item("BASE").Rows.Count - 1 'Counts table rows starting @ 0

                zscreen = False

                If InStr(T.Tables.Item("BASE").Rows(z).Item("tag") & "", "CONDSCREEN") > 0 Then
                    conditionalscreen = T.Tables.Item("BASE").Rows(z).Item("tag")
                End If

                If zscreen = False And T.Tables.Item("BASE").Rows(z).Item("multiple") = True Then

                    If T.Tables.Item("BASE").Rows(z).Item("skipme") = True Then

                        Call Silver_Display_MultipleScreens(last_selected_screen_id, _
                                                       loadPublicTableName, _
                                                       loadPublicSQL, _
                                                       zscreens, _
                                                       de_public.public_de_qid, _
                                                       z, _
                                                       Screens, _
                                                       T, _
                                                       de_public.public_de_screensetname)
                    End If

                ElseIf zscreen = False Then
                    zscreens = zscreens + 1
                    s = New clsScreens
                    s.screenname = T.Tables.Item("BASE").Rows(z).Item("screenname")
                    s.notes_fieldname = T.Tables.Item("BASE").Rows(z).Item("notes_fieldname") & ""
                    s.title = T.Tables.Item("BASE").Rows(z).Item("title")
                    s.multiple = T.Tables.Item("BASE").Rows(z).Item("multiple")
                    s.skipme = T.Tables.Item("BASE").Rows(z).Item("skipme")
                    s.screenlevel = T.Tables.Item("BASE").Rows(z).Item("screenlevel")
                    s.id = s.screenname
                    Screens.Add(Item:=s, _
                                Key:=UCase(s.id & ""))
                    s = Nothing
                End If
            Next z

        End If
        T.Dispose()

    End Sub

    Public Sub Silver_Display_MultipleScreens(last_selected_screen_id As String, _
                                       ByRef loadPublicTableName As String, _
                                       ByRef loadpublicSQL As String, _
                                       ByRef listcnt As Integer, _
                                       qid As String, _
                                       ByVal reccnt As Integer, _
                                       ByRef theScreens As Collection, _
                                       ByRef therecset As DataSet, _
                                       screensetname As String)



    End Sub


    Sub OpenAdapter(ByVal dataconn As String, _
                              ByVal zsql As String, _
                              ByRef zobjConn As OleDb.OleDbConnection, _
                              ByRef zobjAdapter As OleDb.OleDbDataAdapter, _
                              ByRef zSQLCommand As OleDb.OleDbCommand, _
                              ByRef zDataTable As DataTable)

        'Open a Connection
        zobjConn = New OleDb.OleDbConnection(dataconn)
        zobjAdapter = New OleDb.OleDbDataAdapter
        zSQLCommand = New OleDb.OleDbCommand
        zDataTable = New DataTable

        zobjConn.Open()

        ' Set up the SQL select statement
        zSQLCommand.CommandText = zsql
        zSQLCommand.Connection = zobjConn
        zobjAdapter.SelectCommand = zSQLCommand

        'Call the data adapters Fill function to populate the DataTable object which
        'serves as a "Data Buffer".
        Try
            zobjAdapter.Fill(zDataTable)
        Catch
            zobjConn.Close()
            Throw
        End Try

    End Sub


    Sub CloseAdapter(ByRef zobjConn As OleDb.OleDbConnection, _
                              ByRef zobjAdapter As OleDb.OleDbDataAdapter, _
                              ByRef zSQLCommand As OleDb.OleDbCommand, _
                              ByRef zDataTable As DataTable)
        zobjConn.Close()
        zSQLCommand.Dispose()
        zDataTable.Dispose()
        zobjAdapter.Dispose()
    End Sub

    Public Sub Load_One_To_One_PublicRecordsets(ByVal manual As Boolean, ByVal dictconn As String, ByVal screensetname As String)

        '10/20/05 added manual option to handle criteria only screens
        'NOTE: this load may have duplicate pcfiles.  Each pcfile represents
        'a one-to-one relationship to the primary screen table (t_screens.pcfile)

        'March 18, 2003
        'reload all public recordsets after re-ordering so get current values
        'for each of the public recordsets...even multiple recordsets (they
        'may be part of an e-code that has been added)
        Dim rc As Integer, i As Integer, PCFile As String
        Dim pcfileRows As DataSet = Nothing
        Dim loadPublicSQL, loadPublicWhere As String
        Dim NEWRecordSet As clsPublicRecordsets

        Try
            'need to close each object in each recordset not just the first.

            If ScreensetRecordSets Is Nothing Then
                'OK
            Else
                For rc = 1 To (ScreensetRecordSets.Count)

                    With ScreensetRecordSets.Item(rc)
                        Dim zobjConn = .zobjConn
                        Dim zobjAdapter = .zobjAdapter
                        Dim zSQLCommand = .zSQLCommand
                        Dim zDataTable = .zDataTable
                        CloseAdapter(zobjConn, zobjAdapter, zSQLCommand, zDataTable)
                        .zDataTable = zDataTable
                        .zSQLCommand = zSQLCommand
                        .zobjAdapter = zobjAdapter
                        .zobjConn = zobjConn
                    End With

                Next
                ScreensetRecordSets = Nothing
            End If

            'Load the First Screenset Public PCFile (it comes in with qid)
            ScreensetRecordSets = New Collection
            'creates the first recordset for the screenset module table
            NEWRecordSet = New clsPublicRecordsets
            loadPublicWhere = " where " & BuildKeyFieldWhereSQL(de_public.public_de_qid)
            loadPublicSQL = "select * from " & ModuleName & loadPublicWhere
            NEWRecordSet.pcfile = ModuleName
            NEWRecordSet.theSQL = loadPublicSQL
            NEWRecordSet.where = loadPublicWhere
            OpenAdapter(de_public.public_de_dataconn, loadPublicSQL, NEWRecordSet.zobjConn, _
                                                NEWRecordSet.zobjAdapter, _
                                                NEWRecordSet.zSQLCommand, _
                                                NEWRecordSet.zDataTable)
            ScreensetRecordSets.Add(Item:=NEWRecordSet, Key:=UCase(Trim(NEWRecordSet.pcfile)))

            'QUICK REALIZED if user creates pc file and forgets to fill in screen....bomb
            If manual Then
                pcfileRows = GetRecordSetsWithWhere("SCREENSETPCFILEALL", screensetname, dictconn)
            Else
                pcfileRows = GetRecordSetsWithWhere("SCREENSETPCFILE", screensetname, dictconn)
            End If
            For i = 0 To pcfileRows.Tables.Item("BASE").Rows.Count - 1
                With pcfileRows.Tables.Item("BASE").Rows(i)
                    If .Item("pcfile") & "" <> Nothing Then
                        NEWRecordSet = New clsPublicRecordsets
                        'It would be nice if each recordset knew what screenset it were part of.
                        loadPublicWhere = " where " & BuildKeyFieldWhereSQL(de_public.public_de_qid)
                        loadPublicSQL = "select * from " & .Item("pcfile") & loadPublicWhere
                        NEWRecordSet.pcfile = .Item("pcfile")
                        NEWRecordSet.theSQL = loadPublicSQL
                        NEWRecordSet.where = loadPublicWhere
                        OpenAdapter(de_public.public_de_dataconn, loadPublicSQL, NEWRecordSet.zobjConn, _
                                                            NEWRecordSet.zobjAdapter, _
                                                            NEWRecordSet.zSQLCommand, _
                                                            NEWRecordSet.zDataTable)
                        ScreensetRecordSets.Add(Item:=NEWRecordSet, Key:=UCase(Trim(NEWRecordSet.pcfile)))
                        NEWRecordSet = Nothing
                    End If
                End With
            Next i
            pcfileRows.Dispose()

        Catch ex As Exception
            MsgBox("Cannot load one-to-one public recordset:" & vbCrLf & ex.Message, MsgBoxStyle.Critical)
            If pcfileRows IsNot Nothing Then pcfileRows.Dispose()
            NEWRecordSet = Nothing
        End Try
    End Sub

    Sub Load_One_To_Many_PublicRecordsets(ByVal loadPublicTableName As String, _
                                          ByVal loadPublicSQL As String, _
                                          ByVal dataconn As String)
        'passed from multipleRecord...not required "private_qid" as a primary key
        Dim NEWRecordSet As clsPublicRecordsets

        Try
            NEWRecordSet = New clsPublicRecordsets
            Dim zsql As String = loadPublicSQL
            'A.  IN QUERY'S to different tables must be like 'T01722' or add a table name
            'B.  SQL WHERE CLAUSE CANNOT BE A VARCHAR WITHOUT single quotes...make sure the
            '    string builders we use put quotes around any character values.


            Dim zwhere As String = " " & Mid(zsql, InStr(UCase(zsql), "WHERE", CompareMethod.Binary), 999)
            NEWRecordSet.pcfile = loadPublicTableName
            NEWRecordSet.theSQL = zsql
            NEWRecordSet.where = zwhere
            OpenAdapter(de_public.public_de_dataconn, zsql, NEWRecordSet.zobjConn, _
                                                    NEWRecordSet.zobjAdapter, _
                                                    NEWRecordSet.zSQLCommand, _
                                                    NEWRecordSet.zDataTable)
            ScreensetRecordSets.Add(Item:=NEWRecordSet, Key:=UCase(Trim(NEWRecordSet.pcfile)))
            NEWRecordSet = Nothing
        Catch ex As Exception
            MsgBox("Cannot load multiple public recordset:" & vbCrLf & ex.Message, MsgBoxStyle.Critical)
            NEWRecordSet = Nothing
        End Try
    End Sub

End Module
