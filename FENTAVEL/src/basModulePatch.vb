' Records and reports the module's patch history. ApplyPatches stamps the data database's version
' table. Unless the completion marker row for 2009.01 is already in patch_history, it clears the
' upload fields of every PBP row once, then writes a fixed list of change entries through
' UpdatePatchHistory and ends with the marker. UpdatePatchHistory inserts a row only when no
' identical row exists, so reruns add no duplicates. RunPatchReport pairs versions from the
' dictionary connection with their patch_history rows from the data connection as clsPatchReport
' objects, loads them into an ar3PatchReport and shows it in frmAR3Viewer.
Option Strict Off
Option Explicit On

Imports ADODB
Imports System.IO
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Collections

Module basModulePatch

    ''' <summary>
    ''' Builds one report item per patch row, under each version row. An empty locVersion selects
    ''' every version; any other value selects that version only.
    ''' </summary>
    Public Sub RunPatchReport(ByVal locVersion As String)
        On Error GoTo ERROR_HANDLER

        Dim I As Integer
        Dim X As Integer
        Dim p_oLoadRs As DataSet = Nothing
        Dim p_oPatchRs As DataSet = Nothing
        Dim p_oPatchReportData As clsPatchReport
        Dim p_oCollection As Collection = Nothing
        Dim sSQL As String
        Dim sPBPVersion As String = Nothing
        Dim sPBPVersionDate As String = Nothing
        Dim sIRFDictDate As String = Nothing
        Dim p_oRptForm As frmAR3Viewer
        Dim p_oRptDoc As ar3PatchReport
        Dim bAllFields As Boolean
        Dim sTitle As String

        If locVersion = vbNullString Then
            sSQL = "SELECT * FROM versions ORDER BY version"
        Else
            ' Doubling each apostrophe keeps the value inside the SQL literal, so 2.5's is sent as
            ' '2.5''s'.
            sSQL = "SELECT * FROM versions WHERE version = '" & Replace(locVersion, "'", "''") & "'"
        End If

        p_oLoadRs = Transaction.OpenRecordset(sSQL, basModuleShare.ModuleDictConn)

        ' When no version row matches, p_oCollection stays Nothing, and the report document is
        ' still created and loaded with it.
        If p_oLoadRs.Tables("BASE").Rows.Count > 0 Then

            p_oCollection = New Collection

            With p_oLoadRs
                For I = 0 To .Tables("BASE").Rows.Count - 1
                    ' Appending "" turns a DBNull column into an empty string instead of raising
                    ' an error that would jump to ERROR_HANDLER.
                    sPBPVersion = .Tables("BASE").Rows(I)("VERSION") & ""
                    sPBPVersionDate = .Tables("BASE").Rows(I)("VERDATE") & ""
                    sIRFDictDate = .Tables("BASE").Rows(I)("DICT_DATE") & ""

                    sSQL = "SELECT * FROM patch_history " & _
                           "WHERE version = '" & Replace(sPBPVersion, "'", "''") & "' " & _
                           "ORDER BY applystamp"

                    ' Patch rows come from the data connection, not the dictionary, ordered by
                    ' applystamp, so each version's entries reach the collection in the order they
                    ' were applied.
                    p_oPatchRs = Transaction.OpenRecordset(sSQL, basModuleShare.ModuleDataConn)

                    With p_oPatchRs
                        If .Tables("BASE").Rows.Count > 0 Then
                            For X = 0 To .Tables("BASE").Rows.Count - 1
                                ' Each item repeats its version's number and dates, so every item
                                ' carries the version fields next to its own patch fields.
                                p_oPatchReportData = New clsPatchReport

                                With p_oPatchReportData
                                    .PBPVersion = sPBPVersion
                                    .PBPVersionDate = sPBPVersionDate
                                    .PBPDictDate = sIRFDictDate

                                    .PatchAppDate = p_oPatchRs.Tables("BASE").Rows(X)("APPLYSTAMP").ToString
                                    .Target = Trim(p_oPatchRs.Tables("BASE").Rows(X)("TARGET") & "")
                                    .Action = Trim(p_oPatchRs.Tables("BASE").Rows(X)("ACTION") & "")
                                    .UserAction = Trim(p_oPatchRs.Tables("BASE").Rows(X)("USERACTION") & "")
                                    .Tag1 = Trim(p_oPatchRs.Tables("BASE").Rows(X)("TAG1") & "")
                                    .Tag2 = Trim(p_oPatchRs.Tables("BASE").Rows(X)("TAG2") & "")
                                    .Tag3 = Trim(p_oPatchRs.Tables("BASE").Rows(X)("TAG3") & "")
                                End With

                                p_oCollection.Add(p_oPatchReportData)

                                ' Only the local reference is released; the collection still holds
                                ' the item.
                                p_oPatchReportData = Nothing
                            Next
                        End If
                    End With
                Next
            End With
        End If

        p_oRptDoc = New ar3PatchReport

        p_oRptDoc.LoadReportData(p_oCollection)

        p_oRptForm = New frmAR3Viewer

        bAllFields = False

        ' With ModuleName "IRF" the title reads "IRF Patch History Report".
        sTitle = basModuleShare.ModuleName & " Patch History Report"

        p_oRptForm.RunModulePatchReport(p_oRptDoc, My.MySettings.Default.DataPath, vbNullString, bAllFields, sTitle)

        p_oRptForm = Nothing
        p_oRptDoc = Nothing
        p_oCollection = Nothing

        Exit Sub

ERROR_HANDLER:

        ' An error in any query or in building the report lands here, and the report is not shown
        ' if it happens before RunModulePatchReport.
        Call Share.MsgBox("Error in RunPatchReport:  " & Err.Description, MsgBoxStyle.Critical)

    End Sub

    ''' <summary>
    ''' Runs on every call, but the patch block itself runs only until the completion marker has
    ''' been written.
    ''' </summary>
    Public Sub ApplyPatches()

        On Error GoTo ERROR_HANDLER

        Dim sSQL As String
        Dim p_oEOYUploadData As DataSet
        Dim p_oBaseCleanupData As DataSet

        ' Runs on each call, before any check, and writes the same "2.5" that Version_ID holds.
        sSQL = "UPDATE [version] SET [pbpversion] = '2.5'"

        Call Transaction.TransactionExecute(basModuleShare.ModuleDataConn, sSQL)

        ' The marker row is written last, so finding it means the whole 2009.01 block already
        ' finished.
        sSQL = "SELECT * FROM patch_history WHERE pbpversion = '2009.01' AND pbptarget = 'PBP' and pbpaction = 'Patch processing completed'"

        p_oEOYUploadData = Transaction.OpenRecordset(sSQL, basModuleShare.ModuleDataConn)

        If p_oEOYUploadData.Tables("BASE").Rows.Count = 0 Then

            sSQL = "SELECT * FROM patch_history WHERE pbpversion = '2009.01' AND pbptarget = 'Table PBP in FENTAVEL.MDB' and pbpaction = 'Clear the VERIFIED, UPLOADED and UPLOAD_DT fields for all plans'"

            p_oBaseCleanupData = Transaction.OpenRecordset(sSQL, basModuleShare.ModuleDataConn)

            ' This separate check keeps the field clearing from repeating when an earlier run
            ' stopped after the clearing but before the marker.
            If p_oBaseCleanupData.Tables("BASE").Rows.Count = 0 Then

                sSQL = "UPDATE pbp SET [verified] = null, [uploaded] = null, [upload_dt] = null"

                Call Transaction.TransactionExecute(basModuleShare.ModuleDataConn, sSQL)

                ' Recorded right after the update so that the guard above finds the row on the
                ' next run.
                Call UpdatePatchHistory("2009.01", "Table PBP in FENTAVEL.MDB", _
                                        "Clear the VERIFIED, UPLOADED and UPLOAD_DT fields for all plans", _
                                        "Review and verify the Summary of Benefits for all plans in the Upload function")

            End If

            p_oBaseCleanupData.Dispose()

            ' Insert patch history records
            Call UpdatePatchHistory("2009.01", "PBP Reports", "NEW:  Added PBP Patch History Report", "N/A")
            ' Vertical bars stand in for quotation marks inside the texts. Each call checks for
            ' its own duplicate, so a rerun skips entries that are already stored.
            Call UpdatePatchHistory("2009.01", "SB Introduction", "REVISION:  For Dual Eligible SNPs, replaced the sentence |You must also receive medical assistance (Medicaid) from the state to join this plan.| with the sentence |You must also receive assistance from the state to join this plan|", "N/A")
            Call UpdatePatchHistory("2009.01", "SB Introduction", "REVISION:  Corrected typo in the sentence |Our customer service number is listed at theN end of this introduction.| under the Can I Choose My Doctors section", "N/A")
            Call UpdatePatchHistory("2009.01", "SB Introduction", "REVISION:  Created reworded sentence as follows |You can ask for a current Provider Directory or for an up-to-date list visit us at www.provider website.com.| under the Can I Choose My Doctors section", "N/A")
            Call UpdatePatchHistory("2009.01", "SB-5 Skilled Nursing Facility", "REVISION:  Revised the prior authorization sentence to |Authorization rules may apply|", "N/A")
            Call UpdatePatchHistory("2009.01", "SB-5 Skilled Nursing Facility", "NEW:  Added new cost share sentences based on the new SNF Out-of-Network data entry screens", "N/A")
            Call UpdatePatchHistory("2009.01", "SB-8 Doctor Office Visits", "REVISION:  Revised in-area, network urgent care sentence to specify |Medicare-covered| and replace |benefit| with |visit|, as follows: |$__ copay for each in-area, network urgent care Medicare-covered visit|", "N/A")
            Call UpdatePatchHistory("2009.01", "SB-26 Pap Smears/Pelvic Exams", "NEW:  Added placeholder to the <and> after the Medicare covered benefit and the plans extra benefit, similar to other preventive benefit sentences", "N/A")
            Call UpdatePatchHistory("2009.01", "SB-29 Prescription Drugs", "NEW:  Added CY 2009 Part D cost share and limit amounts to the Part D sentences", "N/A")
            Call UpdatePatchHistory("2009.01", "SB-29 Prescription Drugs", "NEW:  Added the following referenced-based pricing sentence: |You may have to pay more than your normal cost sharing amount if you choose to use a higher cost drug when a lower cost drug is available. This may also occur if a new, lower cost generic version of a brand name drug is added to the plans formulary after you enroll.|", "N/A")
            Call UpdatePatchHistory("2009.01", "SB-29 Prescription Drugs", "REVISION:  For EA plans that offer limited gap coverage, revised the following sentence under the Coverage Gap section: |For all other covered drugs, after your total yearly drug costs reach $___, you pay 100% until your yearly out-of-pocket drug costs reach $___.|", "N/A")
            Call UpdatePatchHistory("2009.01", "SB-32 Vision", "REVISION:  The following sentence will not be generated if the plan indicates it does not cover non-Medicare covered eyewear: |100% of the cost for up to 1 pair(s) of glasses every two years.|", "N/A")
            Call UpdatePatchHistory("2009.01", "SB Health/Wellness", "REVISION:  Revised the Original Medicare sentence to specify that the benefit being referenced is smoking cessation", "N/A")
            Call UpdatePatchHistory("2009.01", "SB Transportation", "NEW:  Added new sentences for Transportation services offered as |days| or |other|", "N/A")
            Call UpdatePatchHistory("2009.01", "SB-POS", "NEW:  Added new cost share sentences based on the new SNF Point-of Service data entry screens", "N/A")
            Call UpdatePatchHistory("2009.01", "SB Report", "BUG FIX:  SB report now uses the SB2009.MDB at the network location, when specified", "N/A")
            Call UpdatePatchHistory("2009.01", "PBP Paths", "BUG FIX:  After change of network location, PBP Management screen is now refreshed if databases were moved", "N/A")
            Call UpdatePatchHistory("2009.01", "PBP Paths", "BUG FIX:  After change of network location, the user is now forced to exit PBP if databases already exist at the new location", "N/A")
            Call UpdatePatchHistory("2009.01", "PBP Paths", "BUG FIX:  Network location of databases cannot be changed when other users are logged in", "N/A")
            Call UpdatePatchHistory("2009.01", "Upload", "BUG FIX:  During bid validation, the comparison of tier data between segments is now correct", "N/A")
            ' Must stay last: if the run stops before this point, the next call repeats the block
            ' and only the missing entries are added.
            Call UpdatePatchHistory("2009.01", "PBP", "Patch processing completed", "N/A")

        End If

        p_oEOYUploadData.Dispose()

        Exit Sub

ERROR_HANDLER:

        ' UpdatePatchHistory swallows its own errors, so only failures in the queries or the field
        ' clearing here reach this message.
        Call Share.MsgBox("Error in ApplyPatches:  " & Err.Description, MsgBoxStyle.Critical)

    End Sub

    ''' <summary>
    ''' Inserts one patch_history row unless a row with the same version, target, action and user
    ''' action already exists.
    ''' </summary>
    Private Sub UpdatePatchHistory(ByVal locVersionID As String, _
                                   ByVal locTarget As String, _
                                   ByVal locAction As String, _
                                   ByVal locUserAction As String)

        ' Errors stay inside this routine and never reach the caller's handler, so ApplyPatches
        ' carries on with its next entry.
        On Error Resume Next

        Dim sSQL As String
        Dim p_oCheckRs As DataSet
        Dim sSQL1 As String
        Dim sFixedSQL1 As String
        Dim sFixedSQL2 As String
        Dim sFixedSQL As String = Nothing

        ' Apostrophes are doubled before both the lookup and the insert, so for example plan's is
        ' matched and stored as plan's.
        locVersionID = Replace(locVersionID, "'", "''")
        locTarget = Replace(locTarget, "'", "''")
        locAction = Replace(locAction, "'", "''")
        locUserAction = Replace(locUserAction, "'", "''")

        sFixedSQL1 = "INSERT INTO patch_history (pbpversion,pbptarget,pbpaction,useraction) VALUES ("
        sFixedSQL2 = "')"

        sSQL = "SELECT * FROM patch_history WHERE pbpversion = '" & locVersionID & "' AND pbptarget = '" & locTarget & "' AND pbpaction = '" & locAction & "' AND useraction = '" & locUserAction & "'"

        p_oCheckRs = Transaction.OpenRecordset(sSQL, basModuleShare.ModuleDataConn)

        If p_oCheckRs.Tables("BASE").Rows.Count = 0 Then

            sSQL1 = "'" & locVersionID & "','"

            ' For "2009.01", "PBP", "Patch processing completed" and "N/A" this yields INSERT INTO
            ' patch_history (pbpversion,pbptarget,pbpaction,useraction) VALUES
            ' ('2009.01','PBP','Patch processing completed','N/A').
            sFixedSQL = sFixedSQL1 & sSQL1 & locTarget & "','" & locAction & "','" & locUserAction & sFixedSQL2

            Call Transaction.TransactionExecute(basModuleShare.ModuleDataConn, sFixedSQL)

        End If

        p_oCheckRs.Dispose()

    End Sub

End Module
