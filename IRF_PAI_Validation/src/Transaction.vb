' Runs database reads and writes over OLE DB, each call opening its own connection from the
' connection string it is given and closing it before it returns. GetRecordSetsWithWhere turns a
' case name and a filter into a query against the master, views, screen and equation tables.
' OpenRecordset runs query text exactly as the caller supplies it. Both fill a DataSet table named
' "BASE". TransactionExecute runs a statement that returns no rows. The two readers report a
' failure in a message box and return Nothing, while TransactionExecute shows a message only when
' ShowErrors is set.
Option Strict Off
Option Explicit On
Module Transaction
    ''' <summary>
    ''' Chooses the query text from incase. The role of locwhere depends on the case: for some cases
    ''' it is pasted into the SQL as condition text, for others it is bound as a parameter value,
    ''' and for SCREENSETS it is the table name. Returns the filled DataSet, or Nothing after any
    ''' failure.
    ''' </summary>
    Public Function GetRecordSetsWithWhere(ByVal incase As String, ByVal locwhere As String, ByVal locconnect As String) As DataSet
        'Purpose : To load any type of recordset
        Dim loclocalRS As DataSet
        Dim locsql As String
        ' OLE DB binds "?" markers by position, so values must be added here in the same order as
        ' the markers appear in locsql.
        Dim locparams As New List(Of String)
        Dim lconn As OleDb.OleDbConnection
        Dim daGV As OleDb.OleDbDataAdapter
        Dim cmdGV As OleDb.OleDbCommand

        locsql = vbNullString
        loclocalRS = New DataSet

        lconn = New OleDb.OleDbConnection(locconnect)
        daGV = New OleDb.OleDbDataAdapter
        cmdGV = New OleDb.OleDbCommand()

        Try
            Select Case incase
                Case "ALLMASTERVARS"
                    ' Leaves out edit types 4 and 21 and any field that has no pcfile.
                    locsql = "select fieldname,pcfile from master where edittype <> 4 and edittype <> 21 and pcfile is not null order by fieldname"
                Case "HELPLOOKUP"
                    ' locwhere is inserted verbatim as the WHERE condition.
                    locsql = "select * from HELPLOOKUP where  " & locwhere & " "

                Case "SCREENVARS"
                    locsql = "select v.minimum,v.maximum,v.minmax_message,v.invisible,v.invisible_label,m.mreadonly,m.pcfile,v.top,v.left,v.height,v.width,m.fieldname, help, fieldtitle, memotitle, title, readonly, mandatory, fieldformat, fieldlen, edittype, fielddata, fieldvalue, m.tag from master m, views v " & _
                            "where m.fieldname = v.fieldname " & _
                            "and " & locwhere & " " & _
                            "order by v.order"
                Case "SCREENSETRULESMULTIPLES" 'only used for skip logic on multiples screen
                    ' Collects the OEENABLE equations that act on each editable, visible field of
                    ' the screens grouped under locwhere. Equations whose screenname is 'allall'
                    ' apply to every screen.
                    locsql = "select " & _
                             "e2.actionfieldname, " & _
                             "e.equationid,e.equation " & _
                             "from equations e, " & _
                             "equation_actionfieldnames e2, " & _
                             "screenlevel_xwalktest s, views v, master m "
                    locsql = locsql & _
                             "where s.group_screenname=? " & _
                             "and v.screenname=s.screenname "
                    ' This is the only "?" in the query, and it takes the group screen name. A
                    ' Nothing value is bound as an empty string.
                    locparams.Add(If(locwhere, String.Empty))
                    locsql = locsql & _
                             "and v.fieldname = m.fieldname " & _
                             "and mreadonly <> true " & _
                             "and v.readonly <> true " & _
                             "and v.invisible <> true " & _
                             "and m.edittype not in (4,21,39) "
                    locsql = locsql & _
                             " and e2.equationid=e.equationid " & _
                             " and e2.actionfieldname=v.fieldname " & _
                             " and (e.screenname='allall' or  e.screenname=v.screenname) " & _
                             " and e.eventtype='OEENABLE' "
                    locsql = locsql & _
                             " order by s.order,v.order,e.equationid,e.order"
                Case "SCREENSETRULES"
                    ' Same equation query as the multiples case, but keyed on screensetname, and
                    ' screens marked multiple are excluded.
                    locsql = "select " & _
                             "e2.actionfieldname, " & _
                             "e.equationid,e.equation " & _
                             "from equations e, " & _
                             "equation_actionfieldnames e2, " & _
                             "screenlevel_xwalktest s, views v, master m "
                    locsql = locsql & _
                             "where s.screensetname=? " & _
                             "and v.screenname=s.screenname "
                    locparams.Add(If(locwhere, String.Empty))
                    locsql = locsql & _
                             "and v.fieldname = m.fieldname " & _
                             "and s.multiple <> true " & _
                             "and mreadonly <> true " & _
                             "and v.readonly <> true " & _
                             "and v.invisible <> true " & _
                             "and m.edittype not in (4,21,39) "
                    locsql = locsql & _
                             " and e2.equationid=e.equationid " & _
                             " and e2.actionfieldname=v.fieldname " & _
                             " and (e.screenname='allall' or  e.screenname=v.screenname) " & _
                             " and e.eventtype='OEENABLE' "
                    locsql = locsql & _
                             " order by s.order,v.order,e.equationid,e.order"
                Case "SCREENRULESMEDQUEST"
                    locsql = "select e1.fieldname,e2.actionfieldname, e.equationid,e.message,e.savevalue,e.equation,e.eventtype,e.editmode from equations e, equation_fieldnames e1, equation_actionfieldnames e2 " & _
                    "where e1.equationid=e.equationid and e2.equationid=e.equationid AND " & locwhere & _
                        " order by e1.fieldname,e.order"
                Case "SCREENRULESXML"
                    locsql = "select rule_logic from screenlevel_xwalktest where " & locwhere & ""
                Case "SCREENSETS"
                    ' Here locwhere names the table to read, not a condition.
                    locsql = "select distinct screens from " & locwhere & " order by screens"
                Case "SCREENSETVARIABLES"
                    locsql = "select v.may_require_notes,m.edittype,m.fieldvalue,m.fielddata,v.notes,v.optional,m.fieldtitle,m.memotitle,m.fieldname,v.screenname from screensets x, screenlevel_xwalktest s, views v, master m " & _
                             "where x.screensetname=s.screensetname and " & _
                             "v.screenname=s.screenname and " & _
                             "v.fieldname = m.fieldname and " & _
                             "s.multiple <> true " & _
                             "and mreadonly <> true " & _
                             "and v.readonly <> true " & _
                             "and v.invisible <> true " & _
                             "and m.edittype not in (4,21,39) " & _
                             " and x.screensetname=? order by s.order, v.order"
                    locparams.Add(If(locwhere, String.Empty))
                Case "SCREENSETVARIABLESMULTIPLE"
                    locsql = "select v.may_require_notes,m.edittype,m.fieldvalue,m.fielddata,s.group_screenname,v.notes,v.optional,m.fieldtitle,m.memotitle,m.fieldname,v.screenname from screensets x, screenlevel_xwalktest s, views v, master m " & _
                             "where x.screensetname=s.screensetname and " & _
                             "v.screenname=s.screenname and " & _
                             "v.fieldname = m.fieldname and " & _
                             "s.multiple = true " & _
                             "and mreadonly <> true " & _
                             "and v.readonly <> true " & _
                             "and v.invisible <> true " & _
                             "and m.edittype not in (4,21,39) "
                    ' For "SCNSETD" the query also takes screensets named STEP..., OPTOON1 and
                    ' OPTOON2, and sorts by screenset first. For example, rows from STEP1 and
                    ' SCNSETD then come out grouped by set name.
                    If locwhere = "SCNSETD" Then
                        locsql = locsql & " and (x.screensetname=? or x.screensetname LIKE 'STEP%' or x.screensetname = 'OPTOON1' or x.screensetname = 'OPTOON2') order by s.screensetname,s.order, v.order"
                    Else
                        locsql = locsql & " and x.screensetname=? order by s.order, v.order"
                    End If
                    locparams.Add(If(locwhere, String.Empty))
                Case "SCREENSETPCFILE"
                    locsql = "select distinct pcfile from screensets x, screenlevel_xwalktest s, views v, master m " & _
                             "where x.screensetname=s.screensetname and " & _
                             "v.screenname=s.screenname and " & _
                             "v.fieldname = m.fieldname and " & _
                             "s.multiple <> true and " & _
                             "x.screensetname=? and pcfile <> ?"
                    locparams.Add(If(locwhere, String.Empty))
                    ' The second "?" excludes rows whose pcfile equals ModuleName. Swapping these
                    ' two Adds would swap the filters.
                    locparams.Add(If(ModuleName, String.Empty))
                Case "SCREENSETPCFILEALL"
                    locsql = "select distinct pcfile from screensets x, screenlevel_xwalktest s, views v, master m " & _
                             "where x.screensetname=s.screensetname and " & _
                             "v.screenname=s.screenname and " & _
                             "v.fieldname = m.fieldname and " & _
                             "x.screensetname=? and pcfile <> ?"
                    locparams.Add(If(locwhere, String.Empty))
                    locparams.Add(If(ModuleName, String.Empty))
                Case "MASTER"
                    locsql = "select * from master where " & locwhere & " order by fieldname"
                Case "MASTERORDERBYNUMB"
                    locsql = "select * from master where " & locwhere & " order by fieldnumb"
                Case "SCREENS"
                    ' An empty locwhere drops the WHERE clause, giving "SELECT * from SCREENSETS
                    ' ORDER BY SCREENSETS.ORDER". Under Option Strict Off, Nothing also compares
                    ' equal to "".
                    locsql = "SELECT * from SCREENSETS " & IIf(locwhere = "", "", " WHERE " & locwhere) & " ORDER BY SCREENSETS.ORDER"
                Case "SCREENSETLOGIC"
                    locsql = "SELECT rule_logic from SCREENSETS WHERE " & locwhere & ""
                Case "SYSTEMINFO"
                    locsql = "SELECT * from SYSTEM WHERE " & locwhere & ""
                Case "ALLWORKSHEETS"
                    locsql = "select * from views, worksheets, master where worksheets.name = views.screenname and views.fieldname = master.fieldname and " & locwhere & " order by views.order"
                Case "VIEWS"
                    ' Returns a single row holding the highest report_page_number among the
                    ' matching views.
                    locsql = "select max(report_page_number)as max_page_num from views where " & locwhere & " "
                Case "CSVARS"
                    locsql = "select v.fieldname, fieldtitle, memotitle, title, has_met_not_met, has_summary, transfer_to_element from master m, views v " & _
                              "where m.fieldname = v.fieldname " & _
                              "and " & locwhere & " " & _
                              "order by v.order"
                ' An unknown case leaves locsql empty, so Fill throws, and the Catch block returns
                ' Nothing.
                Case Else
            End Select

            ' Open the connection
            lconn.Open()

            cmdGV.CommandText = locsql
            For Each locparam As String In locparams
                ' The "?" name is ignored by OLE DB; only the position in the list counts.
                cmdGV.Parameters.AddWithValue("?", locparam)
            Next
            cmdGV.Connection = lconn
            daGV.SelectCommand = cmdGV
            ' The connection is already open, so Fill leaves it open, and the Close below is
            ' needed to release it.
            daGV.Fill(loclocalRS, "BASE")

            'close the command, connection, and data adapter
            lconn.Close()
            cmdGV.Dispose()
            daGV.Dispose()

            GetRecordSetsWithWhere = loclocalRS
            ' The return value still references the DataSet, so clearing the local variable does
            ' not dispose the result.
            loclocalRS = Nothing

        Catch ex As Exception
            ' The message includes the failing SQL so the query can be seen and checked.
            MsgBox("Error in GetRecordSetsWithWhere - the DataSet could not be loaded:" & vbCrLf & _
            locsql & vbCrLf & ex.Message)
            GetRecordSetsWithWhere = Nothing
            loclocalRS.Dispose()
            lconn.Close()
            cmdGV.Dispose()
            daGV.Dispose()

        End Try

    End Function
    ''' <summary>
    ''' Runs locsql with no parameters and no changes. Success and failure are handled the same way
    ''' as in GetRecordSetsWithWhere.
    ''' </summary>
    Function OpenRecordset(ByVal locsql As String, ByVal locconnect As String) As DataSet
        Dim loclocalrs As DataSet

        loclocalrs = New DataSet
        Dim lconn As OleDb.OleDbConnection
        Dim daGV As OleDb.OleDbDataAdapter
        Dim cmdGV As OleDb.OleDbCommand

        lconn = New OleDb.OleDbConnection(locconnect)
        daGV = New OleDb.OleDbDataAdapter
        cmdGV = New OleDb.OleDbCommand()

        Try
            ' Open the connection
            lconn.Open()

            cmdGV.CommandText = locsql
            cmdGV.Connection = lconn
            daGV.SelectCommand = cmdGV
            daGV.Fill(loclocalrs, "BASE")

            'close the command, connection, and data adapter
            lconn.Close()
            cmdGV.Dispose()
            daGV.Dispose()

            OpenRecordset = loclocalrs
            loclocalrs = Nothing

        Catch ex As Exception
            MsgBox("Error in OpenRecordset - the DataSet could not be loaded:" & vbCrLf & _
            locsql & vbCrLf & ex.Message)
            lconn.Close()
            cmdGV.Dispose()
            daGV.Dispose()
            OpenRecordset = Nothing
            loclocalrs.Dispose()

        End Try

    End Function
    ''' <summary>
    ''' Executes theSQL as a non-query statement on a new connection. The count of affected rows is
    ''' read but not returned.
    ''' </summary>
    Sub TransactionExecute(ByVal theconnect As String, ByVal theSQL As String)

        Dim rowseffected As Integer
        Dim cmdstring As String

        Dim lconn As OleDb.OleDbConnection
        Dim lcmd As OleDb.OleDbCommand
        lconn = New OleDb.OleDbConnection(theconnect)
        lcmd = New OleDb.OleDbCommand()

        On Error GoTo Err_Renamed

        lcmd.Connection = lconn

        cmdstring = theSQL
        lcmd.CommandText = cmdstring
        lcmd.Connection.Open()

        rowseffected = lcmd.ExecuteNonQuery()
        lconn.Close()
        lcmd.Dispose()

        Exit Sub
Err_Renamed:
        ' With ShowErrors set, the message names the SQL, and the cleanup below then runs.
        If (ShowErrors = True) Then
            MsgBox("Could not save data " & theSQL)
        Else
            ' Resumes at the statement after the one that failed, so later steps still run before
            ' Exit Sub.
            Resume Next
        End If
        lconn.Close()
        lcmd.Dispose()

    End Sub
End Module
