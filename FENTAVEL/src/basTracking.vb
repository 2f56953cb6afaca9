Imports ADODB

''' <summary>
''' Event ids for the tracking log, plus helpers that load the tracked-object definitions and write
''' audit rows.
''' </summary>
Module basTracking
    ''' <summary>
    ''' Event ids passed to InsertEvent, which looks each one up by ID in the dictionary's EVENTS
    ''' table; the enums below reuse these values.
    ''' </summary>
    Public Const PAT_ADD = 1
    Public Const PAT_DEL = 2
    Public Const PAT_EDIT = 3
    Public Const FAC_EDIT = 4
    Public Const AGT_EDIT = 5
    Public Const PAT_ARCH = 10
    Public Const PAT_HIDE = 11
    Public Const PAT_DISP = 12
    Public Const ASMT_ADD = 13
    Public Const ASMT_EDIT = 14
    Public Const ASMT_DEL = 15
    Public Const ASMT_HIDE = 16
    Public Const ASMT_DISP = 17
    Public Const ASMT_VIEW = 18
    Public Const ASMT_MOD = 19
    Public Const ASMT_INACT = 20
    Public Const ASMT_EXPT = 21
    Public Const ASMT_COMP = 22
    Public Const ASMT_DONE = 24
    Public Const EMP_ADD = 25
    Public Const EMP_DEL = 26
    Public Const EMP_EDIT = 27
    Public Const PAT_REST = 28

    ' The event ids by what happened to an assessment, the facility or the agent...
    Public Enum EventType
        create = ASMT_ADD
        delete = ASMT_DEL
        hide = ASMT_HIDE
        unhide = ASMT_DISP
        open = ASMT_EDIT
        view = ASMT_VIEW
        reclass = ASMT_MOD
        errcorr = ASMT_INACT
        FACILITY_INFO_CHANGED = FAC_EDIT
        AGENT_INFO_CHANGED = AGT_EDIT
    End Enum
    ' ...and to an employee.
    Public Enum Events
        AddUser = EMP_ADD
        EditUser = EMP_EDIT
    End Enum

    ' The tracked_objects of the dictionary, loaded at start-up by InitTrackedObjectsCollection.
    Public TrackedObjects As Collection
    '--------------------------------------------------------------
    Public Function InitTrackedObjectsCollection() As Collection
        ' Any error, including a failed query or a duplicate key, jumps to subError, where the
        ' result is never set, so the function returns Nothing.
        On Error GoTo subError

        Dim dsTmp As DataSet
        Dim locTrack As clsTrack
        Dim locTrackInit As Collection = Nothing

        'set init
        locTrackInit = New Collection

        ' OpenRecordset returns a DataSet whose rows are read from its BASE table.
        dsTmp = Transaction.OpenRecordset("SELECT * FROM tracked_objects", ModuleDictConn)
        If dsTmp.Tables("BASE").Rows.Count > 0 Then
            For intq As Integer = 0 To dsTmp.Tables("BASE").Rows.Count - 1
                Dim dr As DataRow
                dr = dsTmp.Tables("BASE").Rows(intq)
                locTrack = New clsTrack
                locTrack.ID = CInt(dr.Item("ID"))
                ' Appending an empty string turns a DBNull column into text before Trim$, so a
                ' missing value becomes an empty string.
                locTrack.Name = Trim$(dr.Item("Name") & "")
                locTrack.PCDB = Trim$(dr.Item("PCDB") & "")
                locTrack.PCFile = Trim$(dr.Item("pcfile") & "")
                locTrack.LinkFields = Trim$(dr.Item("LinkFields") & "")
                locTrack.RptFields = Trim$(dr.Item("RptFields") & "")
                locTrack.RptLabels = Trim$(dr.Item("RptLabels") & "")
                ' Keyed by ID; a second row with the same ID raises an error and ends in subError.
                locTrackInit.Add(locTrack, locTrack.ID)
                locTrack = Nothing
                dr = Nothing
            Next intq
        End If

        dsTmp.Dispose()
        InitTrackedObjectsCollection = locTrackInit
        Cursor.Current = Cursors.Default
        Exit Function

' Reports the error and restores the cursor; the caller gets Nothing, not a partial collection.
subError:
        Share.MsgBox(Err.Description, MessageBoxIcon.Hand)
        Cursor.Current = Cursors.Default
    End Function

    ''' <summary>
    ''' Writes one audit row for event locEvt: locLinkData holds the record's key values separated
    ''' by semicolons, matched in order to the tracked object's LinkFields names, and loctag, when
    ''' not blank, fills the tag column.
    ''' </summary>
    Public Sub InsertEvent(ByVal locEvt As Integer, ByVal locLinkData As String, ByVal loctag As String)
        Dim loci As Integer
        Dim locIndx As Integer
        Dim locCntr As Integer
        Dim locLinkNames As String
        Dim locLinkVals As String
        Dim locQuot As String
        Dim locLinkArr1() As String
        Dim locLinkArr2() As String
        Dim locTemp As String
        Dim locInsString As String
        Dim locOccur As Integer

        Dim rsEvents As Data.DataSet = Nothing
        Dim rsOcc As Data.DataSet = Nothing
        locLinkArr1 = Nothing
        locLinkArr2 = Nothing

        ' Str$ puts a leading space before a non-negative number, which Trim$ strips before it
        ' goes into the SQL.
        rsEvents = Transaction.OpenRecordset("SELECT * FROM EVENTS WHERE ID = " & Trim$(Str$(locEvt)), ModuleDictConn)

        If rsEvents.Tables("BASE").Rows.Count > 0 Then
            Dim strSQL As String
            Dim dr As DataRow
            dr = rsEvents.Tables("BASE").Rows(0)
            ' Only events whose active column is -1 (True) are logged; any other value writes
            ' nothing.
            If dr.Item("active") = -1 Then
                ' Linear search over the 1-based Collection; loci is left at the tracked object
                ' whose ID matches the event's ObjectID.
                For loci = 1 To TrackedObjects.Count
                    If TrackedObjects.Item(loci).ID = dr.Item("ObjectID") Then Exit For
                Next loci
                locTemp = Trim$(locLinkData)
                locLinkNames = Trim$(TrackedObjects.Item(loci).LinkFields)
                locQuot = "'"
                locLinkVals = Nothing
                locCntr = 0
                ' Splits values and names in step, for example locLinkData "12;A" with LinkFields
                ' "pat_id;asmt_id" gives values 12 and A, names pat_id and asmt_id, locQuot
                ' "'12','A','" and locLinkVals "pat_id,asmt_id,".
                Do Until Len(Trim$(locTemp)) = 0
                    locCntr = locCntr + 1
                    ' Both arrays are filled from index 1; index 0 stays unused.
                    ReDim Preserve locLinkArr1(locCntr)
                    ReDim Preserve locLinkArr2(locCntr)
                    If InStr(locTemp, ";") > 0 Then
                        locLinkArr1(locCntr) = Mid$(locTemp, 1, InStr(locTemp, ";") - 1)
                    Else
                        locLinkArr1(locCntr) = Trim$(locTemp)
                    End If
                    If InStr(locLinkNames, ";") > 0 Then
                        locLinkArr2(locCntr) = Mid$(locLinkNames, 1, InStr(locLinkNames, ";") - 1)
                    Else
                        locLinkArr2(locCntr) = Trim$(locLinkNames)
                    End If
                    ' Single quotes inside a value are doubled so it stays one SQL string literal.
                    locQuot = locQuot & Replace(locLinkArr1(locCntr), "'", "''") & "','"
                    locLinkVals = locLinkVals & locLinkArr2(locCntr) & ","
                    If InStr(locTemp, ";") = 0 Then
                        locTemp = Nothing
                    Else
                        locTemp = Mid$(locTemp, InStr(locTemp, ";") + 1)
                    End If
                    ' With no semicolon left, InStr gives 0 and Mid from position 1 keeps the last
                    ' name, so any further values reuse it.
                    locLinkNames = Mid$(locLinkNames, InStr(locLinkNames, ";") + 1)
                Loop
                ' Drops the trailing comma and quote, so "'12','A','" becomes "'12','A'"; the next
                ' line drops the last comma of the name list.
                locQuot = Mid$(locQuot, 1, Len(locQuot) - 2)
                locLinkVals = Mid$(locLinkVals, 1, Len(locLinkVals) - 1)
                locInsString = Nothing
                ' Builds the filter for earlier rows of the same record, skipping blank names, for
                ' example "pat_id= '12' AND asmt_id= 'A' AND ", which the event_id test then
                ' completes.
                For i As Integer = 1 To locCntr
                    If Not Trim$(locLinkArr2(i)) = vbNullString Then locInsString = locInsString & locLinkArr2(i) & "= '" & Replace(locLinkArr1(i), "'", "''") & "' AND "
                Next
                ' The tracked object's Name is the table on the tracking connection that holds its
                ' audit rows.
                rsOcc = Transaction.OpenRecordset("select max(occurrence) as max_cnt from " & TrackedObjects.Item(loci).Name & " where " & locInsString & "event_id = " & Trim$(Str$(locEvt)), ModuleTrackConn)
                ' MAX over no matching rows is NULL, which reads as empty text, so the first
                ' occurrence is 1; an existing max of 3 gives 4.
                If rsOcc.Tables("BASE").Rows(0).Item("max_cnt").ToString & vbNullString = vbNullString Then
                    locOccur = 1
                Else
                    locOccur = rsOcc.Tables("BASE").Rows(0).Item("max_cnt") + 1
                End If
                rsOcc.Dispose()
                ' Add the required tracking information
                If Trim$(loctag) = vbNullString Then
                    ' A blank tag stores NULL; the timestamp is written as text on a 12-hour clock
                    ' with an AM/PM marker.
                    strSQL = "INSERT INTO " & TrackedObjects.Item(loci).Name & "(" & locLinkVals & ",event_id,occurrence,username,event_date,tag) VALUES (" & locQuot & "," & Trim$(Str$(locEvt)) & "," & Trim$(Str$(locOccur)) & ",'" & Replace(Trim$(CurrentUserName), "'", "''") & "','" & Format$(Now, "MM/dd/yyyy hh:mm:ss tt") & "',NULL)"
                Else
                    ' electronic signature
                    strSQL = "INSERT INTO " & TrackedObjects.Item(loci).Name & "(" & locLinkVals & ",event_id,occurrence,username,event_date,tag) VALUES (" & locQuot & "," & Trim$(Str$(locEvt)) & "," & Trim$(Str$(locOccur)) & ",'" & Replace(Trim$(CurrentUserName), "'", "''") & "','" & Format$(Now, "MM/dd/yyyy hh:mm:ss tt") & "','" & Replace(loctag, "'", "''") & "')"
                End If
                ' Runs the INSERT on the tracking connection, not the dictionary connection used
                ' for the lookups.
                Transaction.TransactionExecute(ModuleTrackConn, strSQL)
            End If
            dr = Nothing
        Else
            ' An unknown event id only shows a message; no row is written.
            Share.MsgBox("Error:  the event could not be found in the dictionary!", vbCritical)
        End If
        rsEvents.Dispose()
        System.Windows.Forms.Cursor.Current = Cursors.Default
    End Sub

End Module
