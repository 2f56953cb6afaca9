' Builds an event history list for a set of facilities, patients, employees or assessments on a
' background worker. For each ID, GenerateModuleHistoryReports picks the key column from the
' object type and reads that type's event table through ModuleTrackConn. Each event row becomes a
' clsHistory item with a readable event name, added in ID order and then event date order.
' Progress is reported after each ID, cancellation ends the loop keeping the items gathered so
' far, and an unrecognised object type returns Nothing.
Imports ADODB
Imports System.ComponentModel
Module basModuleHistoryReport
    Public Function GenerateModuleHistoryReports(ByVal n As clsHistoryReportArgs, ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs) As Collection
        Dim rptcollection As Collection = Nothing, i As Integer
        Dim rptitem As clsHistory = Nothing, maxcnt As Integer, locqual As String
        Dim eventRows As DataSet = Nothing, varID As String       'locPassSCR
        Dim locLine As String, progress As Integer = 0, rptid As String = Nothing
        ' define collection object
        ' New collection

        i = 0
        On Error GoTo DB_ERROR


        rptcollection = New Collection
        ' Set before the loop so the unrecognised-type exit and the error path that leaves the
        ' function both return Nothing.
        GenerateModuleHistoryReports = Nothing
        ' LBound to UBound covers every ID, but the progress formula below counts from zero.
        For varIndex As Integer = LBound(n.ObjectIDs) To UBound(n.ObjectIDs)
            If worker.CancellationPending = True Then
                e.Cancel = True
                Exit For
            Else
                rptid = n.ObjectIDs(varIndex)
                ' Sends the previous progress value with a status text before each ID is read.
                worker.ReportProgress(progress, "Processing ")

                ' The object type chooses the key column; an unrecognised type ends the function
                ' at once, returning Nothing even when earlier IDs already produced items.
                Select Case n.ObjectType
                    Case "FACILITY"
                        varID = "facilityid"
                    Case "PATIENT"
                        varID = "fu_patid"
                    Case "EMPLOYEE"
                        varID = "logname"
                    Case "ASSESSMENT"
                        varID = "qid"
                    Case Else
                        varID = vbNullString
                        Exit Function
                End Select

                ' The object type is also the table name and only the four accepted types reach
                ' here; doubled quotes keep the ID inside the literal, and rows come back in
                ' EVENT_DATE order.
                eventRows = Transaction.OpenRecordset("SELECT * FROM " & n.ObjectType & " WHERE " & varID & " = " & "'" & Replace(n.ObjectIDs(varIndex) & vbNullString, "'", "''") & "' ORDER BY EVENT_DATE", ModuleTrackConn)

                If eventRows IsNot Nothing AndAlso eventRows.Tables("BASE").Rows.Count > 0 Then

                    For l As Integer = 0 To eventRows.Tables("BASE").Rows.Count - 1

                        With eventRows.Tables("BASE").Rows(l)

                            rptitem = New clsHistory

                            '********************************
                            'eventid - lookup table conversion to readable event
                            rptitem.EventID = .Item("EVENT_ID").ToString

                            ' The string is read as a number with Val. An empty EVENT_ID reads as 0
                            ' and maps to UNKNOWN, as do codes 6–9 and 23.
                            Select Case Val(rptitem.EventID)
                                Case PAT_ADD
                                    rptitem.EventName = "PAT_ADD"
                                Case PAT_DEL
                                    rptitem.EventName = "PAT_DEL"
                                Case PAT_EDIT
                                    rptitem.EventName = "PAT_EDIT"
                                Case FAC_EDIT
                                    rptitem.EventName = "FAC_EDIT"
                                Case AGT_EDIT
                                    rptitem.EventName = "AGT_EDIT"
                                Case PAT_ARCH
                                    rptitem.EventName = "PAT_ARCH"
                                Case PAT_HIDE
                                    rptitem.EventName = "PAT_HIDE"
                                Case PAT_DISP
                                    rptitem.EventName = "PAT_DISP"
                                Case ASMT_ADD
                                    rptitem.EventName = "ASMT_ADD"
                                Case ASMT_EDIT
                                    rptitem.EventName = "ASMT_EDIT"
                                Case ASMT_DEL
                                    rptitem.EventName = "ASMT_DEL"
                                Case ASMT_HIDE
                                    rptitem.EventName = "ASMT_HIDE"
                                Case ASMT_DISP
                                    rptitem.EventName = "ASMT_DISP"
                                Case ASMT_VIEW
                                    rptitem.EventName = "ASMT_VIEW"
                                Case ASMT_MOD
                                    rptitem.EventName = "ASMT_MOD"
                                Case ASMT_INACT
                                    rptitem.EventName = "ASMT_INACT"
                                Case ASMT_EXPT
                                    rptitem.EventName = "ASMT_EXPT"
                                Case ASMT_COMP
                                    rptitem.EventName = "ASMT_COMP"
                                Case ASMT_DONE
                                    rptitem.EventName = "ASMT_DONE"

                                Case EMP_ADD
                                    rptitem.EventName = "EMP_ADD"
                                Case EMP_DEL
                                    rptitem.EventName = "EMP_DEL"
                                Case EMP_EDIT
                                    rptitem.EventName = "EMP_EDIT"
                                Case PAT_REST
                                    rptitem.EventName = "PAT_REST"
                                Case Else
                                    rptitem.EventName = "UNKNOWN"
                            End Select

                            ' Appending vbNullString turns DBNull columns into empty strings.
                            rptitem.Occurrence = .Item("OCCURRENCE") & vbNullString
                            rptitem.UserID = .Item("USERNAME") & vbNullString


                            rptitem.Additional = .Item("TAG") & vbNullString
                            rptitem.EventDate = .Item("EVENT_DATE") & vbNullString

                            '********************************

                            i += 1
                            ' The counter i runs across all IDs, so each string key is unique and
                            ' the collection keeps ID order, then event date order.
                            rptcollection.Add(rptitem, i)
                            ' Clearing the local variable only drops this reference; the
                            ' collection still holds the item.
                            rptitem = Nothing

                        End With

                    Next l
                End If


                If eventRows IsNot Nothing Then eventRows.Dispose()


                ' Counts finished IDs over the total: with three IDs, after the second the value
                ' is 2 / 3 * 100, about 66.7, stored in the Integer as 67.
                progress = ((varIndex + 1) / (UBound(n.ObjectIDs) + 1)) * 100
                worker.ReportProgress(progress)

            End If

        Next varIndex

        GenerateModuleHistoryReports = rptcollection
        Exit Function


DB_ERROR:
        ' With ShowErrors on, the message is shown and execution falls through to dispose the open
        ' rows and return Nothing. Otherwise Resume Next continues after the failing statement and
        ' the loop goes on.
        If ShowErrors = True Then
            Share.MsgBox("An error has occurred in sub GenerateModuleHistoryReports.  Please see your System Administrator." & vbNewLine & "Error:" & Err.Description & " (" & Trim(Str(Err.Number)) & ")", MessageBoxIcon.Hand)
        Else
            Resume Next
        End If


        If eventRows IsNot Nothing Then
            eventRows.Dispose()
        End If
    End Function
End Module
