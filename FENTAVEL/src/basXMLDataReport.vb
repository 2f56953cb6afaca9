' Builds an XML data report of one plan's stored values, identified by a QID string, and writes it
' to a file. GenerateXMLDataReport reads the plan's row from the module table and adds three
' header records through GenerateAssessmentHeader. ProcessXMLSections then walks the data
' dictionary in screen-set and screen order, fetches each printable field's value from the module
' table or an external table, and hands it to GetModuleData, which formats it by edit type into
' clsXMLDataRpt records. Every record goes into one Collection keyed by a rising order number; the
' order counter, the screen-group counter and a pending-header flag are passed by reference
' through every step. GenerateXMLFile escapes the records, writes them as XML rows, and swaps the
' collection for a two-line save message that the caller receives.
Option Strict Off
Option Explicit On
Imports ActiveReports
Imports VB = Microsoft.VisualBasic
Imports System.Array
Imports System.IO

Module basXMLDataReport
    ''' <summary>
    ''' Wrap width for values: a trimmed value longer than 120 characters is passed through
    ''' PrintJustify, and a shorter one is kept as it is.
    ''' </summary>
    Private Const MAXRPTLEN As Integer = 120
    ''' <summary>
    ''' Titles longer than 300 characters are cut with Mid, not wrapped.
    ''' </summary>
    Private Const MAXTITLELEN As Integer = 300
    ''' <summary>
    ''' Wrap width used only for the memo-style edit types 30, 32, 34, 35 and 37.
    ''' </summary>
    Private Const MAXNOTELEN As Integer = 65

    Private gprn_qids() As String
    Dim gpubmod As String, gpubrpt As String
    Private pubWhichReportStr As String
    ''' <summary>
    ''' Holds the QID of the plan being reported. GenerateXMLFile reads it for the file name and the
    ''' save message. ProcessXMLSections and GetModuleData each have a parameter of the same name
    ''' that hides this field inside them.
    ''' </summary>
    Private CurrentCase As String
    ''' <summary>
    ''' Pending-header flag. ProcessXMLSections sets it when a printable screen starts, and the
    ''' first record GetModuleData adds after that clears it. Because it is module level, its value
    ''' carries over between calls.
    ''' </summary>
    Dim prnheadrflg As Boolean

    ''' <summary>
    ''' Uppercased heading of the current printable screen, attached to the record that clears
    ''' prnheadrflg.
    ''' </summary>
    Dim newHeadrStr As String


    ''' <summary>
    ''' Runs on a BackgroundWorker thread. When the run finishes normally, the returned Collection
    ''' is the two-string save message left by GenerateXMLFile, not the report records.
    ''' </summary>
    Public Function GenerateXMLDataReport(ByVal n As clsXMLReportArgs, ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs) As Collection
        Dim tempdyna As DataSet = Nothing
        Dim XMLRptColl As Collection = Nothing
        Dim i As Integer
        Dim SelectedQID As String = Nothing
        Dim RptXML As clsXMLDataRpt = Nothing
        Dim tmprecset As DataSet = Nothing
        ' Reset to 0 on every call, so order and screen numbers start fresh for each report; they
        ' are the counters passed ByRef to the other routines.
        Static locrptordr As Integer
        Static locgrporder As Integer

        On Error GoTo ModuleRptErr
        pubWhichReportStr = "XML DATA REPORT"
        XMLRptColl = New Collection


        locrptordr = 0
        locgrporder = 0
        ' Set before any work so GenerateXMLFile still has a QID for the file name when no row is
        ' found or the run is cancelled.
        CurrentCase = n.SelectedQID


        ' Cancellation is checked only once here. ProcessXMLSections checks again before each
        ' dictionary row.
        If (worker.CancellationPending) Then

            e.Cancel = True

        Else


            SelectedQID = n.SelectedQID
            ' Single quotes in the QID are doubled so the literal stays intact. Every query in
            ' this module reads its rows from the DataSet table named "BASE".
            tempdyna = Transaction.OpenRecordset("SELECT * FROM " & ModuleName & " WHERE QID = '" & Replace(SelectedQID, "'", "''") & "'", ModuleDataConn)

            ' Header and sections are produced once per row found for the QID.
            For i = 0 To tempdyna.Tables("BASE").Rows.Count - 1
                Dim currentRow As DataRow = tempdyna.Tables("BASE").Rows(i)
                ' The row's own qid column replaces CurrentCase, and GenerateXMLFile uses that
                ' value later.
                CurrentCase = currentRow.Item("qid") & Nothing

                ' The header has to come first. It takes the first screen-group number and the
                ' next three order numbers, so the header rows sort ahead of every section row.
                GenerateAssessmentHeader(tempdyna, SelectedQID, locrptordr, locgrporder, XMLRptColl, i)
                ' SelectedQID is received ByRef as CurrentCase. prnheadrflg and newHeadrStr are
                ' the module fields, so changes made inside land back here.
                ProcessXMLSections(SelectedQID, locrptordr, locgrporder, prnheadrflg, newHeadrStr, XMLRptColl, worker, e)
                currentRow = Nothing

            Next i


            tempdyna.Dispose()
        End If

        ' Also runs after a cancellation. With an empty collection, it still creates the file,
        ' leaves it empty, and swaps in the message collection.
        GenerateXMLFile(XMLRptColl)


        ' XMLRptColl was passed ByRef to GenerateXMLFile, so at this point it refers to the
        ' message collection built there.
        GenerateXMLDataReport = XMLRptColl
        Exit Function

ModuleRptErr:
        ' When ShowErrors is off, Resume Next continues with the statement after the one that
        ' failed. When it is on, the message is shown and the datasets are disposed, and the
        ' function returns Nothing because its result is assigned only on the normal path.
        If ShowErrors = True Then
            Share.MsgBox("An error has occurred in sub GenerateXMLDataReport.  Please see your System Administrator." & vbCrLf & "Error:" & Err.Description & " (" & Trim(Str(Err.Number)) & ")", MessageBoxIcon.Hand)
        Else
            Resume Next
        End If

        If Not (tmprecset Is Nothing) Then
            tmprecset.Dispose()
        End If

        If Not (tempdyna Is Nothing) Then
            tempdyna.Dispose()
        End If

    End Function


    ''' <summary>
    ''' Walks every dictionary field in report order. At each screen change it lets GetScreenName
    ''' decide whether that screen prints. For each printable field it loads the stored value and
    ''' calls GetModuleData. locrptorder, locgrporder, prnheadrflg, newHeadrStr and RptCollection
    ''' are shared by reference with the caller and with GetModuleData.
    ''' </summary>
    Private Sub ProcessXMLSections(ByRef CurrentCase As String, ByRef locrptorder As Integer, ByRef locgrporder As Integer, ByRef prnheadrflg As Boolean, ByRef newHeadrStr As String, ByRef RptCollection As Collection, ByVal worker As System.ComponentModel.BackgroundWorker, ByVal e As System.ComponentModel.DoWorkEventArgs)


        Dim prtwhenGrp As Boolean
        Dim WhenStr As String
        Dim NoWhenStr As String
        Dim tempdyna As DataSet
        Dim tempdyna1 As DataSet
        Dim locstr As String
        Dim tblName As String
        Dim i, j As Integer
        Dim prevmodkey, prev_recorded_screenname As String
        Dim locscreenname As String = Nothing
        Dim rptcounter As Integer

        tempdyna1 = Nothing
        rptcounter = 0


        On Error GoTo ProcessXMLSectionsErr
        prevmodkey = Nothing

        ' The first progress report is sent at 0 percent, together with the plan text.
        worker.ReportProgress(rptcounter, "Processing plan " & CurrentCase)

        ' tempdyna starts out holding the plan's module-table row. Later it holds whichever table
        ' the current field is stored in.
        tempdyna = Transaction.OpenRecordset("SELECT * FROM " & ModuleName & " WHERE QID = '" & Replace(CurrentCase, "'", "''") & "'", ModuleDataConn)

        NoWhenStr = Nothing
        locstr = Nothing

        prtwhenGrp = True

        If NoWhenStr <> Nothing Then
            NoWhenStr = " and a.fieldname NOT IN (" & NoWhenStr & ") "
        Else
            NoWhenStr = Nothing
        End If

        WhenStr = Nothing

        If WhenStr <> Nothing Then
            WhenStr = " and d.SCREENSETNAME not IN (" & WhenStr & ") "

        Else
            WhenStr = Nothing
        End If

        ' The ORDER BY sorts by screen set, screen, level and field order, so all fields of one
        ' screen come together; the screen-change test below depends on that. Edit types 4 and 21
        ' and screens with a group_screenname are left out. The dictionary is read over
        ' ModuleDictConn, while values come from ModuleDataConn.
        tempdyna1 = Transaction.OpenRecordset("SELECT a.fieldname,a.preventprint," & _
                                                "a.pcfile,a.edittype," & _
                                                "a.fieldtitle,a.fielddata," & _
                                                "a.fieldformat,a.fieldvalue,a.tag, " & _
                                                "b.fieldname,b.screenname," & _
                                                "c.screensetname,c.order,c.screenlevel," & _
                                                "c.screenname,c.title as screentitle,c.tag,c.fieldtitle," & _
                                                "d.screensetname,d.order " & _
                                                "FROM master a, views b, screenlevel_xwalktest c, screensets d " & _
                                                "WHERE a.fieldname = b.fieldname AND b.screenname = c.screenname " & _
                                                "AND c.screensetname =d.screensetname " & _
                                                " AND  a.edittype <> 4 AND a.edittype <> 21 " & NoWhenStr & _
                                                " AND  c.group_screenname is null " & WhenStr & _
                                                " ORDER BY d.order, c.order, c.screenlevel, b.order;", ModuleDictConn)

        prev_recorded_screenname = Nothing
        prevmodkey = Nothing

        ' i is 1-based so the progress figure reaches 100 on the last row.
        i = 1
        For j = 0 To tempdyna1.Tables("BASE").Rows.Count - 1
            ' Cancelling stops the walk. The records gathered so far stay in the collection and
            ' are still written.
            If (worker.CancellationPending) Then
                e.Cancel = True
                Exit For
            End If

            Dim currentRow As DataRow = tempdyna1.Tables("BASE").Rows(j)

            ' Fields whose PREVENTPRINT is set are skipped completely, including the screen-name
            ' bookkeeping below.
            If Not (ExcludeVarFromReport(VB.UCase(VB.Trim(currentRow.Item("b.fieldname") & Nothing)), False, tempdyna1, j)) Then

                ' A new screen begins when b.screenname differs from the last recorded one.
                ' GetScreenName returns whether the screen set prints, builds the heading, and
                ' advances locrptorder when it prints.
                If prev_recorded_screenname <> currentRow.Item("b.screenname") & Nothing Then
                    prtwhenGrp = GetScreenName(CurrentCase, locscreenname, tempdyna1, locrptorder, locgrporder, j)
                    If prtwhenGrp = True Then
                        prnheadrflg = True
                        newHeadrStr = VB.UCase(locscreenname)
                    End If
                    ' Advances for every new screen, printed or not, so ScreenID values in the
                    ' output can skip numbers. For example, if screen 3 is not printed, the
                    ' records jump from ScreenID 2 to 4.
                    locgrporder = locgrporder + 1
                    worker.ReportProgress(rptcounter, "Processing screen " & locscreenname & " of plan " & CurrentCase)
                End If

                ' prtwhenGrp keeps the result from the last screen change, so every field of a
                ' non-printing screen is passed over.
                If prtwhenGrp = True Then

                    tblName = currentRow.Item("pcfile") & Nothing
                    ' Only edit types other than 3, 5, 4 and 21 are formatted. Types 3 and 5
                    ' produce no record.
                    If (currentRow.Item("edittype") <> 3 And currentRow.Item("edittype") <> 5 And currentRow.Item("edittype") <> 4 And currentRow.Item("edittype") <> 21) Then

                        ' A pcfile value three characters long means the value is in the module
                        ' table. Any other length names an external table that holds a row for
                        ' this QID.
                        If Len(VB.Trim(tblName)) = 3 Then

                            ' After an external table was loaded, the module table row is loaded again.
                            If prevmodkey <> Nothing Then
                                tempdyna.Dispose()
                                tempdyna = Transaction.OpenRecordset("SELECT * FROM " & ModuleName & " WHERE QID = '" & Replace(CurrentCase, "'", "''") & "'", ModuleDataConn)
                                prevmodkey = Nothing
                            End If

                            locstr = VB.Trim((tempdyna.Tables("BASE").Rows(0).Item(currentRow.Item("b.fieldname") & Nothing) & Nothing))

                        Else  '--- External table


                            ' prevmodkey caches the loaded external table name, so consecutive
                            ' fields from the same table share one query and the table is reloaded
                            ' only when it changes.
                            If prevmodkey <> VB.Trim(tblName) Then
                                tempdyna.Dispose()
                                tempdyna = Transaction.OpenRecordset("SELECT * FROM " & VB.Trim(tblName) & " WHERE QID = '" & Replace(CurrentCase, "'", "''") & "'", ModuleDataConn)
                                prevmodkey = VB.Trim(tblName)
                            End If

                        End If

                        ' Only the first row is read, using the column named by b.fieldname. An
                        ' empty table gives Nothing, and the field is skipped.
                        If tempdyna.Tables("BASE").Rows.Count > 0 Then
                            '--- Jan. 2004 Added " & Nothing" to next line because of NULL rows from the table
                            locstr = VB.Trim((tempdyna.Tables("BASE").Rows(0).Item(currentRow.Item("b.fieldname") & Nothing) & Nothing))
                        Else
                            locstr = Nothing
                        End If


                        ' Fields whose stored value is empty produce no record.
                        If locstr <> Nothing Then

                            ' locstr is passed ByRef, and GetModuleData may rewrite it, for
                            ' example with the decoded label. indent is always 0 from here.
                            GetModuleData(tempdyna1, locstr, 0, currentRow.Item("a.fieldtitle") & Nothing, Nothing, CurrentCase, locrptorder, locgrporder, prnheadrflg, newHeadrStr, RptCollection, j)

                        End If
                    ElseIf (currentRow.Item("edittype") = 4 Or currentRow.Item("edittype") = 21) Then
                        GoTo nxtentrydict

                    End If  ' End fileno = 3 or external file

nxtentrydict:
                End If

                ' Recorded after processing, so the next row compares its screen against this one.
                prev_recorded_screenname = currentRow.Item("b.screenname") & Nothing

            End If

            ' Counted for every dictionary row, skipped or not. With 4 rows, progress reads 25,
            ' 50, 75 and 100.
            rptcounter = CType((i / tempdyna1.Tables("BASE").Rows.Count) * 100, Integer)
            worker.ReportProgress(rptcounter)
            i = i + 1
            currentRow = Nothing

        Next j

        ' Both datasets are released before leaving the routine normally.
        tempdyna1.Dispose()

        If Not (tempdyna Is Nothing) Then
            tempdyna.Dispose()
        End If

        Exit Sub

ProcessXMLSectionsErr:
        ' With ShowErrors on, the datasets are disposed after the message. With it off, processing
        ' resumes after the failing statement.
        If ShowErrors = True Then
            Share.MsgBox("An error occurred in basXMLDataReport.ProcessXMLSections.  Please see your System Administrator." & vbCrLf & vbCrLf & "Error is:  " & Err.Description, MessageBoxIcon.Hand)
        Else
            Resume Next
        End If

        If Not (tempdyna1 Is Nothing) Then
            tempdyna1.Dispose()
        End If
        If Not (tempdyna Is Nothing) Then
            tempdyna.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Looks up the PREVENTPRINT column of row CurrentRow in locrecset. It returns True when that
    ''' column is True and False otherwise.
    ''' </summary>
    Private Function ExcludeVarFromReport(ByVal locfld As String, ByVal inStepUpFlag As Boolean, ByRef locrecset As DataSet, ByVal CurrentRow As Integer) As Boolean

        On Error GoTo ErrorHandler
        ExcludeVarFromReport = False

        If locrecset.Tables("BASE").Rows(CurrentRow).Item("PREVENTPRINT") = True Then
            ExcludeVarFromReport = True
        End If

        Exit Function

ErrorHandler:

        Resume Next

    End Function

    ''' <summary>
    ''' Decides from c.screensetname whether a screen prints and builds its heading in tstr. WKSHTA,
    ''' WKSHTC, SCNSETD and MRXSS000 get fixed section prefixes. Names containing STEP get STEP-UP.
    ''' Names containing WKSHTB print only as WKSHTB1 to WKSHTB18 or WKSHTB20. Any other set prints
    ''' with no prefix.
    ''' </summary>
    Private Function GetScreenName(ByRef locQID As String, ByRef tstr As String, ByRef locRecSet As DataSet, ByRef locrptorder As Integer, ByRef locgrporder As Integer, ByVal CurrentRow As Integer, Optional ByVal GroupNum As Integer = Nothing) As Boolean
        'locrptorder and locgrporder can change inside this function.  The ByRef keyword is needed.


        On Error GoTo ErrorHandler
        Dim cnt As Integer
        Dim num1 As String = Nothing
        Dim secLetter As String = Nothing
        tstr = Nothing
        GetScreenName = False


        ' num1 is the screen set name of the current dictionary row.
        num1 = Trim(locRecSet.Tables("BASE").Rows(CurrentRow).Item("c.screensetname") & Nothing)

        Select Case num1

            Case "WKSHTA"
                secLetter = "SECTION A:  "
                GetScreenName = True

            Case "WKSHTC"
                secLetter = "SECTION C:  "
                GetScreenName = True

            Case "SCNSETD"
                secLetter = "SECTION D:  "
                GetScreenName = True

            Case "MRXSS000"
                secLetter = "SECTION RX:  "
                GetScreenName = True

            Case Else
                ' STEP is tested before WKSHTB, so a name containing both is treated as STEP-UP.
                If InStr(num1, "STEP") > 0 Then
                    secLetter = "STEP-UP:  "
                    GetScreenName = True
                ElseIf InStr(num1, "WKSHTB") > 0 Then
                    secLetter = "SECTION B:  "
                    cnt = 1
                    ' Compares num1 exactly against WKSHTB1 through WKSHTB18. Trim removes the
                    ' leading space that Str adds, and a name like WKSHTB07 does not match.
                    Do
                        If num1 = "WKSHTB" & Trim(Str(cnt)) Then GetScreenName = True : Exit Do
                        cnt = cnt + 1
                    Loop Until cnt > 18
                    ' WKSHTB20 is accepted separately. WKSHTB19, or any other WKSHTB name, returns
                    ' False with tstr Nothing and locrptorder unchanged.
                    If GetScreenName = False Then
                        If num1 = "WKSHTB20" Then GetScreenName = True
                    End If

                Else
                    ' Sets not named above print, and secLetter stays empty.
                    GetScreenName = True
                End If

        End Select

        If GetScreenName Then

            Dim locgrpname As String
            Dim locgrptitle As String
            locgrptitle = Trim(locRecSet.Tables("BASE").Rows(CurrentRow).Item("screentitle") & Nothing)
            locgrpname = Trim(locRecSet.Tables("BASE").Rows(CurrentRow).Item("c.fieldtitle") & Nothing)

            ' STEP screens use only c.fieldtitle after the prefix; the screen title is ignored.
            If InStr(num1, "STEP") > 0 Then
                tstr = secLetter & Trim(locgrpname)
            Else

                ' For example, "Drug Tier - Generic" becomes "Tier #0 - Generic": the text after
                ' the first "-" plus one character is kept. GroupNum is 0 because
                ' ProcessXMLSections never passes it.
                If InStr(locgrpname, " Tier") > 0 Then
                    locgrpname = "Tier #" & Trim(Str(GroupNum)) & " - " & Mid(locgrpname, InStr(locgrpname, "-") + 2)
                    locgrptitle = locgrpname
                ElseIf InStr(locgrpname, "- Groups -") > 0 Then
                    ' For example, "Cost - Groups - Dental" becomes "Cost - Group #0 - Dental".
                    ' The +11 skips the 10-character marker and the space that follows it.
                    locgrpname = Mid(locgrpname, 1, InStr(locgrpname, "- Groups -") - 1) & _
                                 "- Group #" & Trim(Str(GroupNum)) & " - " & _
                                 Mid(locgrpname, InStr(locgrpname, "- Groups -") + 11)
                    locgrptitle = locgrpname
                End If

                ' When the title is present and differs from the name, the heading is "prefix
                ' name: title". For example, "SECTION A:  Benefits: Details". Tier and group names
                ' set the title equal to the name, so only the name appears.
                If Trim(locgrptitle) <> Nothing And Trim(locgrpname) <> Trim(locgrptitle) Then
                    tstr = secLetter & Trim(locgrpname) & ": " & locgrptitle
                Else
                    tstr = secLetter & Trim(locgrpname)
                End If
            End If

            ' Each printed screen uses up one order number that gets no record. Collection keys
            ' stay unique because the counter only rises.
            locrptorder = locrptorder + 1

        End If

        Exit Function

ErrorHandler:
        ' With ShowErrors on, the function returns False with an empty heading, so the screen is
        ' not printed.
        If ShowErrors = True Then
            Share.MsgBox("An error has occurred in GetScreenName in PBPDataReport.  Please see your System Administrator." & vbCrLf & _
                            "Error: " & Err.Description & ", #" & Trim(Str(Err.Number)), MessageBoxIcon.Hand)

        Else
            Resume Next
        End If

        GetScreenName = False
        tstr = Nothing

        Exit Function

    End Function

    ' CurrentRow tells the Sub which row of locrecset to look at, so the routines
    ' can be for different tables
    Private Sub GetModuleData(ByRef dictionary As DataSet, ByRef fieldval As String, _
                        ByRef indent As Integer, ByRef loctitle As String, _
                        ByRef multtab As String, ByRef CurrentCase As String, _
                        ByRef locrptorder As Integer, ByRef locgrporder As Integer, _
                        ByRef prnheadrflg As Boolean, ByRef newHeadrStr As String, _
                        ByRef RptCollection As Collection, ByVal CurrentRow As Integer)

        '***********************************************
        'fieldval has datatype String because all data values are passed in as Strings

        Dim i As Integer
        Dim fielddata As String
        Dim locentry As String
        Dim rowcnt As Integer
        Dim fieldformat, fieldvalue, fieldname As String
        Dim varvalue As String = Nothing
        Dim loc_pcfile As String = Nothing
        Dim tblName As String = Nothing
        Dim temptable As String = Nothing
        Dim locitemcd As String = Nothing
        Dim localMultstr As String
        Dim locdisplaystring, tcmt As String
        Dim IRFpathstr, parseditem As String
        Dim lookupRows As DataSet
        Dim RptXML As clsXMLDataRpt

        On Error GoTo GetModuleDataErr

        locdisplaystring = Nothing
        locentry = Nothing
        localMultstr = Nothing
        ' fielddata holds ';'-separated labels, or for type 39 the external list spec. fieldvalue
        ' holds the matching ';'-separated codes. Both are read for this dictionary row.
        fielddata = VB.Trim(dictionary.Tables("BASE").Rows(CurrentRow).Item("fielddata") & Nothing)
        fieldvalue = VB.Trim(dictionary.Tables("BASE").Rows(CurrentRow).Item("fieldvalue") & Nothing)
        fieldname = VB.Trim(dictionary.Tables("BASE").Rows(CurrentRow).Item("a.fieldname") & Nothing)
        fieldformat = VB.Trim(dictionary.Tables("BASE").Rows(CurrentRow).Item("fieldformat") & Nothing)

        ' Edit types without a Case below add no record.
        Select Case dictionary.Tables("BASE").Rows(CurrentRow).Item("edittype")

            Case "1"  '--- Discrete
                locdisplaystring = Nothing
                locentry = Nothing

                ' fieldvalue and fielddata are parallel lists. With codes "1;2", labels "Yes;No"
                ' and a stored "2", fieldval becomes "No" and FieldValues becomes "1=Yes", LF,
                ' "2=No", LF.
                rowcnt = CountFor(fielddata & Nothing, ";")
                ' The raw stored code is kept for ReptRawData before fieldval is replaced by its
                ' label.
                parseditem = fieldval

                For i = 0 To rowcnt - 1
                    localMultstr = localMultstr & VB.UCase(VB.Trim(ParseChar(fieldvalue & Nothing, i, ";"))) & "=" & ParseChar(fielddata & Nothing, i, ";") & vbLf
                    ' The match ignores case and surrounding spaces. If no code matches, fieldval
                    ' stays as stored. Because fieldval is ByRef, the caller's locstr changes as
                    ' well.
                    If VB.UCase(VB.Trim(ParseChar(fieldvalue & Nothing, i, ";"))) = VB.UCase(VB.Trim(fieldval)) Then
                        fieldval = ParseChar(fielddata & Nothing, i, ";")
                    End If
                Next i

                ' Four cases: a title over 300 is cut and a value over 120 is wrapped by
                ' PrintJustify, each independently of the other.
                If (Len(VB.Trim(loctitle)) <= MAXTITLELEN And Len(VB.Trim(fieldval)) <= MAXRPTLEN) Then
                    locdisplaystring = VB.Trim(loctitle) & Nothing
                    locentry = VB.Trim(fieldval) & Nothing
                ElseIf (Len(VB.Trim(loctitle)) > MAXTITLELEN And Len(VB.Trim(fieldval)) <= MAXRPTLEN) Then
                    locdisplaystring = Mid(loctitle & Nothing, 1, MAXTITLELEN)
                    locentry = VB.Trim(fieldval) & Nothing
                ElseIf (Len(VB.Trim(loctitle)) <= MAXTITLELEN And Len(VB.Trim(fieldval)) > MAXRPTLEN) Then
                    locdisplaystring = VB.Trim(loctitle) & Nothing
                    locentry = PrintJustify(fieldval & Nothing, MAXRPTLEN)
                Else
                    locdisplaystring = Mid(loctitle & Nothing, 1, MAXTITLELEN)
                    locentry = PrintJustify(fieldval & Nothing, MAXRPTLEN)
                End If

                ' A record is added only when the display entry is not blank after trimming.
                If (VB.Trim(locentry) & Nothing <> Nothing) Then

                    ' OrderID is also the Collection key. It is raised before each add, so keys
                    ' never repeat within a run; a repeated key would make Add fail.
                    locrptorder = locrptorder + 1

                    RptXML = New clsXMLDataRpt

                    ' The QID is split into characters 1-5, 6-8 and 9 onward. For example,
                    ' "ABCDE123004" gives "ABCDE", "123" and " 4", because Str adds a leading
                    ' space to a non-negative number.
                    RptXML.Hnumber = Mid(CurrentCase, 1, 5)
                    RptXML.PlanID = Mid(CurrentCase, 6, 3)
                    RptXML.SegmentID = Str(Val(Mid(CurrentCase, 9)))
                    RptXML.ScreenID = locgrporder
                    RptXML.OrderID = locrptorder

                    ' The pending screen heading goes on the first record added after the screen
                    ' starts, and clearing the flag keeps it off later records.
                    If prnheadrflg = True Then
                        prnheadrflg = False

                        RptXML.ReptHeadr = newHeadrStr
                    Else
                        RptXML.ReptHeadr = Nothing
                    End If

                    RptXML.ReptTitle = locdisplaystring
                    RptXML.ReptDisplayData = locentry
                    RptXML.ReptRawData = parseditem

                    RptXML.FieldName = fieldname
                    RptXML.FieldValues = localMultstr
                    ' When there are no labels, FieldData falls back to the field's format string.
                    If fielddata = Nothing And fieldformat <> Nothing Then
                        RptXML.FieldData = fieldformat
                    Else
                        RptXML.FieldData = fielddata

                    End If

                    RptCollection.Add(RptXML, CStr(RptXML.OrderID) & Nothing)
                    RptXML = Nothing


                End If

            ' fieldval is a string of flags, one character per option, and each "1" adds the
            ' matching label to the entry.
            Case "2"  '--- Multi-discrete

                Dim orderno As Integer = 0
                Dim stringend As String = Nothing

                parseditem = fieldval
                locdisplaystring = Nothing
                locentry = Nothing

                ' Only the title is cut here; each chosen label is wrapped on its own below.
                If Len(VB.Trim(loctitle)) > MAXTITLELEN Then
                    locdisplaystring = Mid(VB.Trim(loctitle) & Nothing, 1, MAXTITLELEN)
                Else
                    locdisplaystring = VB.Trim(loctitle) & Nothing
                End If

                For i = 1 To Len(fieldval)

                    varvalue = Nothing

                    ' Adds one "label=code" line per flag position i. The order is reversed
                    ' compared with the discrete case.
                    localMultstr = localMultstr & ParseChar(fielddata & Nothing, i, ";") & "=" & VB.UCase(VB.Trim(ParseChar(fieldvalue & Nothing, i, ";"))) & vbLf

                    If Mid(fieldval, i, 1) = "1" Then
                        '--- Jan. 2005 add "None" check into display string - start
                        If InStr(dictionary.Tables("BASE").Rows(CurrentRow).Item("a.tag") & Nothing, "NOLSBF") > 0 Then


                            ' With the NOLSBF tag, flag i maps to the label found at ParseChar
                            ' index i-1.
                            varvalue = varvalue & ParseChar(fielddata & Nothing, i - 1, ";") & vbCrLf
                            '--- Jan. 2005 add "None" check into display string - end

                        Else
                            ' Without the tag, flag 1 maps to the label at index CountFor-1, which
                            ' is held in stringend and appended after the loop, and flag i maps to
                            ' index i-2. If labels "A;B;C" have index 2 as the CountFor-1 index,
                            ' flags "110" give ": A" CRLF ": C" CRLF.
                            If i = 1 Then
                                orderno = CountFor(fielddata & Nothing, ";")
                                stringend = ParseChar(fielddata & Nothing, orderno - 1, ";") & vbCrLf
                                varvalue = Nothing
                            Else
                                varvalue = varvalue & ParseChar(fielddata & Nothing, i - 2, ";") & vbCrLf
                            End If


                        End If

                        ' Trim removes only spaces, so each label keeps its CRLF and every entry
                        ' ends on its own line.
                        If varvalue <> Nothing Then

                            If Len(VB.Trim(varvalue)) > MAXRPTLEN Then
                                locentry = locentry & PrintJustify(": " & VB.Trim(varvalue) & Nothing, MAXRPTLEN)
                            Else
                                locentry = locentry & ": " & VB.Trim(varvalue) & Nothing
                            End If

                        End If

                    End If

                Next i

                '--- Jan. 2005 add "None" check into display string - start
                If InStr(dictionary.Tables("BASE").Rows(CurrentRow).Item("a.tag") & Nothing, "NOLSBF") > 0 Then
                ElseIf (stringend <> Nothing) Then
                    ' stringend is appended last, after all other chosen labels. The empty NOLSBF
                    ' branch above prevents this for tagged fields.
                    varvalue = stringend
                    If Len(VB.Trim(varvalue)) > MAXRPTLEN Then
                        locentry = locentry & PrintJustify(": " & VB.Trim(varvalue) & Nothing, MAXRPTLEN)
                    Else
                        locentry = locentry & ": " & VB.Trim(varvalue) & Nothing
                    End If
                End If

                '--- Jan. 2005 add "None" check into display string - end

                If (VB.Trim(locentry) & Nothing <> Nothing) Then

                    locrptorder = locrptorder + 1

                    RptXML = New clsXMLDataRpt

                    RptXML.Hnumber = Mid(CurrentCase, 1, 5)
                    RptXML.PlanID = Mid(CurrentCase, 6, 3)
                    RptXML.SegmentID = Str(Val(Mid(CurrentCase, 9)))
                    RptXML.ScreenID = locgrporder
                    RptXML.OrderID = locrptorder

                    If prnheadrflg = True Then
                        prnheadrflg = False
                        RptXML.ReptHeadr = newHeadrStr
                    Else
                        RptXML.ReptHeadr = Nothing
                    End If

                    RptXML.ReptTitle = locdisplaystring
                    RptXML.ReptDisplayData = locentry
                    RptXML.ReptRawData = parseditem

                    RptXML.FieldName = fieldname
                    RptXML.FieldValues = localMultstr
                    If fielddata = Nothing And fieldformat <> Nothing Then
                        RptXML.FieldData = fieldformat
                    Else
                        RptXML.FieldData = fielddata

                    End If

                    RptCollection.Add(RptXML, CStr(RptXML.OrderID) & Nothing)
                    RptXML = Nothing


                End If

            ' Pairs label i with stored piece i.
            Case "31" ' Multiple Text Element No Scroll Disp and Entry on Same Line, Saved with ";"

                rowcnt = CountFor(fielddata & Nothing, ";")
                locdisplaystring = Nothing
                locentry = Nothing
                parseditem = fieldval

                If Len(VB.Trim(loctitle)) > MAXTITLELEN Then

                    locdisplaystring = Mid(loctitle & Nothing, 1, MAXTITLELEN)

                Else

                    locdisplaystring = VB.Trim(loctitle) & Nothing

                End If

                ' indent is 0 from ProcessXMLSections, and LJust returns the single space
                ' unchanged, so each piece starts " : ". Labels "Min;Max" with value "5;10" give "
                ' : Min=5 : Max=10", with no line break between pieces.
                For i = 0 To rowcnt - 1

                    varvalue = ParseChar(fielddata & Nothing, i, ";") & "=" & ParseChar(fieldval & Nothing, i, ";")

                    If Len(VB.Trim(varvalue)) > MAXRPTLEN Then
                        locentry = locentry & PrintJustify(LJust(VB.Space(1), indent) & ": " & VB.Trim(varvalue) & Nothing, MAXRPTLEN)
                    Else
                        locentry = locentry & LJust(VB.Space(1), indent) & ": " & VB.Trim(varvalue) & Nothing
                    End If

                Next i

                If (VB.Trim(locentry) & Nothing <> Nothing) Then

                    locrptorder = locrptorder + 1

                    RptXML = New clsXMLDataRpt

                    RptXML.Hnumber = Mid(CurrentCase, 1, 5)
                    RptXML.PlanID = Mid(CurrentCase, 6, 3)
                    RptXML.SegmentID = Str(Val(Mid(CurrentCase, 9)))
                    RptXML.ScreenID = locgrporder
                    RptXML.OrderID = locrptorder

                    If prnheadrflg = True Then
                        prnheadrflg = False
                        RptXML.ReptHeadr = newHeadrStr
                    Else
                        RptXML.ReptHeadr = Nothing
                    End If

                    RptXML.ReptTitle = locdisplaystring
                    RptXML.ReptDisplayData = locentry
                    RptXML.ReptRawData = parseditem

                    RptXML.FieldName = fieldname
                    ' Unlike types 1 and 2, FieldValues here is the raw fieldvalue column.
                    RptXML.FieldValues = fieldvalue
                    If fielddata = Nothing And fieldformat <> Nothing Then
                        RptXML.FieldData = fieldformat
                    Else
                        RptXML.FieldData = fielddata

                    End If


                    RptCollection.Add(RptXML, CStr(RptXML.OrderID) & Nothing)
                    RptXML = Nothing
                End If


            ' Each ';'-separated code in the stored value is looked up in an external table and
            ' replaced by its description.
            Case "39"   ' External table with - pcfile structure

                ' The count comes from the stored value, not from the labels.
                rowcnt = CountFor(fieldval & Nothing, ";")


                parseditem = fieldval

                If Len(VB.Trim(loctitle)) > MAXTITLELEN Then
                    locdisplaystring = Mid(loctitle & Nothing, 1, MAXTITLELEN)
                Else
                    locdisplaystring = VB.Trim(loctitle) & Nothing
                End If

                ' IRFpathstr is the parent of the startup folder. InitializeExternalList may
                ' switch it to the startup folder itself.
                IRFpathstr = QualifyPath(System.IO.Path.GetDirectoryName(Application.StartupPath))
                ' If the list file is found in neither folder, the field adds no record.
                If Not (InitializeExternalList(fielddata, loc_pcfile, tblName, temptable, locitemcd, IRFpathstr, QualifyPath(Application.StartupPath))) Then
                    Exit Sub
                End If

                For i = 0 To rowcnt - 1
                    varvalue = ParseChar(fieldval & Nothing, i, ";")
                    ' The first row whose code column equals the piece supplies the description
                    ' column. When no row matches, the code itself is shown.
                    lookupRows = Transaction.OpenRecordset("SELECT * FROM " & tblName & " WHERE " & locitemcd & " = '" & _
                                                          Replace(varvalue, "'", "''") & "'", ModuleDataConn)
                    If lookupRows.Tables("BASE").Rows.Count > 0 Then
                        varvalue = lookupRows.Tables("BASE").Rows(0).Item(temptable)
                    End If
                    lookupRows.Dispose()

                    If Len(VB.Trim((varvalue))) > MAXRPTLEN Then
                        ' Each looked-up value ends with CRLF, so the values appear one per line.
                        locentry = locentry & PrintJustify(LJust(VB.Space(1), indent) & ": " & VB.Trim(varvalue) & Nothing, MAXRPTLEN) & vbCrLf
                    Else
                        locentry = locentry & LJust(VB.Space(1), indent) & ": " & VB.Trim(varvalue) & Nothing & vbCrLf
                    End If

                Next i

                If (VB.Trim(locentry) & Nothing <> Nothing) Then

                    locrptorder = locrptorder + 1

                    RptXML = New clsXMLDataRpt

                    RptXML.Hnumber = Mid(CurrentCase, 1, 5)
                    RptXML.PlanID = Mid(CurrentCase, 6, 3)
                    RptXML.SegmentID = Str(Val(Mid(CurrentCase, 9)))
                    RptXML.ScreenID = locgrporder
                    RptXML.OrderID = locrptorder

                    If prnheadrflg = True Then
                        prnheadrflg = False
                        RptXML.ReptHeadr = newHeadrStr
                    Else
                        RptXML.ReptHeadr = Nothing
                    End If

                    RptXML.ReptTitle = locdisplaystring
                    RptXML.ReptDisplayData = locentry
                    RptXML.ReptRawData = parseditem

                    RptXML.FieldName = fieldname
                    RptXML.FieldValues = fieldvalue

                    If fielddata = Nothing And fieldformat <> Nothing Then
                        RptXML.FieldData = fieldformat
                    Else
                        RptXML.FieldData = fielddata

                    End If


                    RptCollection.Add(RptXML, CStr(RptXML.OrderID) & Nothing)
                    RptXML = Nothing

                End If

            ' Free-text style types. A field titled EXPORT adds nothing.
            Case "30", "32", "34", "35", "37"

                locdisplaystring = Nothing
                locentry = Nothing
                parseditem = fieldval

                If VB.Trim(loctitle) <> "EXPORT" Then

                    tcmt = VB.Trim(fieldval & Nothing)

                    If Len(VB.Trim(loctitle)) > MAXTITLELEN Then
                        locdisplaystring = Mid(loctitle & Nothing, 1, MAXTITLELEN)
                    Else
                        locdisplaystring = VB.Trim(loctitle) & Nothing
                    End If

                    ' These are wrapped at 65 characters, not at 120.
                    If Len(VB.Trim(tcmt)) > MAXNOTELEN Then
                        locentry = PrintJustify(tcmt & Nothing, MAXNOTELEN)
                    Else
                        locentry = VB.Trim(tcmt) & Nothing
                    End If

                    If (VB.Trim(locentry) & Nothing <> Nothing) Then

                        locrptorder = locrptorder + 1

                        RptXML = New clsXMLDataRpt

                        RptXML.Hnumber = Mid(CurrentCase, 1, 5)
                        RptXML.PlanID = Mid(CurrentCase, 6, 3)
                        RptXML.SegmentID = Str(Val(Mid(CurrentCase, 9)))
                        RptXML.ScreenID = locgrporder
                        RptXML.OrderID = locrptorder

                        If prnheadrflg = True Then
                            prnheadrflg = False
                            RptXML.ReptHeadr = newHeadrStr
                        Else
                            RptXML.ReptHeadr = Nothing
                        End If

                        RptXML.ReptTitle = locdisplaystring
                        RptXML.ReptDisplayData = locentry
                        RptXML.ReptRawData = parseditem

                        RptXML.FieldName = fieldname
                        RptXML.FieldValues = fieldvalue

                        If fielddata = Nothing And fieldformat <> Nothing Then
                            ' When there are no labels, FieldData is "Memo field " followed by the
                            ' format.
                            RptXML.FieldData = "Memo field " & fieldformat
                        Else
                            RptXML.FieldData = fielddata
                        End If


                        RptCollection.Add(RptXML, CStr(RptXML.OrderID) & Nothing)
                        RptXML = Nothing
                    End If

                End If

            ' Numeric entry: the title is padded to 41 characters with the first fielddata piece
            ' in parentheses, then ": ". For example, title "Copay" and fielddata "$" give "
            ' Copay($)" padded to 41, followed by ": ".
            Case "16"  '--- Numeric Entry Boxes

                parseditem = fieldval

                varvalue = ParseChar(fielddata & Nothing, 0, ";")

                locdisplaystring = LJust(Space(1) & loctitle & Nothing & "(" & varvalue & ")", 41) & ": "


                If Len(VB.Trim(fieldval)) <= MAXRPTLEN Then
                    ' LJust returns "  " unchanged when indent is 0, so short values get two
                    ' leading spaces. Values over 120 characters are wrapped without them.
                    locentry = LJust("  ", indent) & fieldval
                Else
                    locentry = PrintJustify(fieldval & Nothing, MAXRPTLEN)
                End If

                If (VB.Trim(locentry) & Nothing <> Nothing) Then

                    locrptorder = locrptorder + 1

                    RptXML = New clsXMLDataRpt

                    RptXML.Hnumber = Mid(CurrentCase, 1, 5)
                    RptXML.PlanID = Mid(CurrentCase, 6, 3)
                    RptXML.SegmentID = Str(Val(Mid(CurrentCase, 9)))
                    RptXML.ScreenID = locgrporder
                    RptXML.OrderID = locrptorder

                    If prnheadrflg = True Then
                        prnheadrflg = False
                        RptXML.ReptHeadr = newHeadrStr
                    Else
                        RptXML.ReptHeadr = Nothing
                    End If

                    RptXML.ReptTitle = locdisplaystring
                    RptXML.ReptDisplayData = locentry
                    RptXML.ReptRawData = parseditem

                    RptXML.FieldName = fieldname
                    RptXML.FieldValues = fieldvalue

                    If fielddata = Nothing And fieldformat <> Nothing Then
                        ' When there are no labels, FieldData is "Number, Format " followed by the
                        ' format.
                        RptXML.FieldData = "Number, Format " & fieldformat
                    Else
                        RptXML.FieldData = fielddata
                    End If


                    RptCollection.Add(RptXML, CStr(RptXML.OrderID) & Nothing)
                    RptXML = Nothing
                End If


            ' Short text entries use the same title and value limits as the discrete case.
            Case "4", "21"

                locdisplaystring = Nothing
                locentry = Nothing
                parseditem = fieldval

                If Len(VB.Trim(loctitle)) <= MAXTITLELEN And Len(VB.Trim(fieldval)) <= MAXRPTLEN Then
                    locdisplaystring = VB.Trim(loctitle) & Nothing
                    locentry = VB.Trim(fieldval)
                ElseIf Len(VB.Trim(loctitle)) > MAXTITLELEN And Len(VB.Trim(fieldval)) <= MAXRPTLEN Then
                    locdisplaystring = Mid(loctitle & Nothing, 1, MAXTITLELEN)
                    locentry = VB.Trim(fieldval)
                ElseIf Len(VB.Trim(loctitle)) <= MAXTITLELEN And Len(VB.Trim(fieldval)) > MAXRPTLEN Then
                    locdisplaystring = VB.Trim(loctitle) & Nothing
                    locentry = PrintJustify(VB.Trim(fieldval) & Nothing, MAXRPTLEN)
                Else
                    locdisplaystring = Mid(loctitle & Nothing, 1, MAXTITLELEN)
                    locentry = PrintJustify(VB.Trim(fieldval) & Nothing, MAXRPTLEN)
                End If

                If dictionary.Tables("BASE").Rows(CurrentRow).Item("edittype") = "18" And VB.Trim(dictionary.Tables("BASE").Rows(CurrentRow).Item("a.fieldname")) & Nothing = "ACR_VALIDATE" And locentry = "3" Then
                    locentry = "Yes"
                End If

                If (VB.Trim(locentry) & Nothing <> Nothing) Then

                    locrptorder = locrptorder + 1

                    RptXML = New clsXMLDataRpt

                    RptXML.Hnumber = Mid(CurrentCase, 1, 5)
                    RptXML.PlanID = Mid(CurrentCase, 6, 3)
                    RptXML.SegmentID = Str(Val(Mid(CurrentCase, 9)))
                    RptXML.ScreenID = locgrporder
                    RptXML.OrderID = locrptorder

                    If prnheadrflg = True Then
                        prnheadrflg = False
                        RptXML.ReptHeadr = newHeadrStr
                    Else
                        RptXML.ReptHeadr = Nothing
                    End If

                    RptXML.ReptTitle = locdisplaystring
                    RptXML.ReptDisplayData = locentry
                    RptXML.ReptRawData = parseditem

                    RptXML.FieldName = fieldname
                    RptXML.FieldValues = fieldvalue

                    If fielddata = Nothing And fieldformat <> Nothing Then
                        ' The checks run in this order. "999.99" gives "Numeric, Format 999.99"
                        ' and "AAAA" gives "Alpha Numeric, Format AAAA". A format containing both
                        ' 9 and A is reported as Numeric.
                        If InStr(fieldformat, "9") > 0 Then
                            RptXML.FieldData = "Numeric, Format " & fieldformat
                        ElseIf InStr(fieldformat, "A") > 0 Then
                            RptXML.FieldData = "Alpha Numeric, Format " & fieldformat
                        ElseIf InStr(fieldformat, "MM/dd/yyyy") > 0 Then
                            RptXML.FieldData = "Date, Format " & fieldformat
                        Else
                            RptXML.FieldData = "Format " & fieldformat
                        End If
                    Else
                        RptXML.FieldData = fielddata
                    End If


                    RptCollection.Add(RptXML, CStr(RptXML.OrderID) & Nothing)
                    RptXML = Nothing

                End If

        End Select
        Exit Sub

GetModuleDataErr:
        ' On error the caller's value is cleared through the ByRef fieldval. With ShowErrors off,
        ' execution resumes after the failing statement.
        fieldval = Nothing
        If ShowErrors = True Then
            Share.MsgBox("Error in GetModuleData:  " & Err.Description, MsgBoxStyle.OkOnly)
        Else
            Resume Next
        End If

    End Sub


    ''' <summary>
    ''' Adds three records from the plan row: ABSTDATE, revtime and SFT_VER. Only the first carries
    ''' the heading. locgrporder is raised once, so all three share a ScreenID. From counters 0,
    ''' they get ScreenID 1 and OrderIDs 1, 2 and 3. The first printed screen then takes order 4 in
    ''' GetScreenName, and its first record gets OrderID 5 with ScreenID 2.
    ''' </summary>
    Private Function GenerateAssessmentHeader(ByRef tempdyna As DataSet, ByRef locQID As String, ByRef locrptorder As Integer, ByRef locgrporder As Integer, ByRef RptCollection As Collection, ByVal CurrentRow As Integer) As Boolean

        On Error GoTo ErrorHandler

        Dim RptXML As clsXMLDataRpt


        GenerateAssessmentHeader = False

        locrptorder = locrptorder + 1
        locgrporder = locgrporder + 1

        RptXML = New clsXMLDataRpt

        RptXML.Hnumber = Mid(locQID, 1, 5)
        RptXML.PlanID = Mid(locQID, 6, 3)
        RptXML.SegmentID = Str(Val(Mid(locQID, 9)))
        RptXML.ScreenID = locgrporder
        RptXML.OrderID = locrptorder
        RptXML.ReptHeadr = "PLAN SYSTEM INFORMATION "
        ' Titles are padded to 20 characters and values to 13, or 9 for the version. LJust leaves
        ' longer values whole.
        RptXML.ReptTitle = LJust("Last entry Date:", 20)
        RptXML.ReptDisplayData = LJust(CStr(tempdyna.Tables("BASE").Rows(CurrentRow).Item("ABSTDATE") & Nothing), 13)
        RptXML.ReptRawData = LJust(CStr(tempdyna.Tables("BASE").Rows(CurrentRow).Item("ABSTDATE") & Nothing), 13)
        RptXML.FieldName = "ABSTDATE"
        RptXML.FieldValues = Nothing
        RptXML.FieldData = Nothing

        RptCollection.Add(RptXML, CStr(RptXML.OrderID) & Nothing)
        RptXML = Nothing
        locrptorder = locrptorder + 1
        RptXML = New clsXMLDataRpt

        RptXML.Hnumber = Mid(locQID, 1, 5)
        RptXML.PlanID = Mid(locQID, 6, 3)
        RptXML.SegmentID = Str(Val(Mid(locQID, 9)))
        RptXML.ScreenID = locgrporder
        RptXML.OrderID = locrptorder
        RptXML.ReptHeadr = Nothing
        RptXML.ReptTitle = LJust("Data entry Time:", 20)
        RptXML.ReptDisplayData = LJust(CStr(tempdyna.Tables("BASE").Rows(CurrentRow).Item("revtime") & Nothing), 13)
        RptXML.ReptRawData = LJust(CStr(tempdyna.Tables("BASE").Rows(CurrentRow).Item("revtime") & Nothing), 13)
        RptXML.FieldName = "revtime"
        RptXML.FieldValues = Nothing
        RptXML.FieldData = Nothing

        RptCollection.Add(RptXML, CStr(RptXML.OrderID) & Nothing)
        RptXML = Nothing
        locrptorder = locrptorder + 1
        RptXML = New clsXMLDataRpt

        RptXML.Hnumber = Mid(locQID, 1, 5)
        RptXML.PlanID = Mid(locQID, 6, 3)
        RptXML.SegmentID = Str(Val(Mid(locQID, 9)))
        RptXML.ScreenID = locgrporder
        RptXML.OrderID = locrptorder
        RptXML.ReptHeadr = Nothing
        RptXML.ReptTitle = LJust("Software Version:", 20)
        RptXML.ReptDisplayData = LJust(CStr(tempdyna.Tables("BASE").Rows(CurrentRow).Item("SFT_VER") & Nothing), 9)
        RptXML.ReptRawData = LJust(CStr(tempdyna.Tables("BASE").Rows(CurrentRow).Item("SFT_VER") & Nothing), 9)
        ' The record's field name is pbpver, while the value comes from column SFT_VER.
        RptXML.FieldName = "pbpver"
        RptXML.FieldValues = Nothing
        RptXML.FieldData = Nothing

        RptCollection.Add(RptXML, CStr(RptXML.OrderID) & Nothing)
        RptXML = Nothing


        GenerateAssessmentHeader = True

        Exit Function

ErrorHandler:
        ' With ShowErrors on, the function returns False after the message. Records already added
        ' stay in the collection.
        If ShowErrors = True Then
            Share.MsgBox("An error has occurred in GenerateAssessmentHeader.  Please see your System Administrator." & vbCrLf & "Error:" & Err.Description & " (" & Trim(Str(Err.Number)) & ")", MessageBoxIcon.Hand)
        Else
            Resume Next
        End If

        GenerateAssessmentHeader = False


    End Function

    Private Function FindStringCutoff(ByVal word As String, ByRef num As Integer, ByRef locChar As String) As Integer

        'This function is used to find where to cut off a portion of a string that has a length
        'greater than maxlen.  It finds the last space within the maxlen length and cuts a part
        'of the string off from the beginning to the space found.

        On Error GoTo ErrorHandler
        ' For example, "hello world foo" with num 8 walks back from position 8 to the space at 6
        ' and returns 6. If no separator is found after position 1, num is returned and the text
        ' is cut hard at num.
        Dim i As Integer = num
        Dim cTemp As String = Mid(word, i, 1)

        While (cTemp <> locChar) And (i > 1)

            i = i - 1
            cTemp = Mid(word, i, 1)

        End While

        If (i <= 1) Then
            FindStringCutoff = num
        Else
            FindStringCutoff = i
        End If

        Exit Function

ErrorHandler:

    End Function

    ''' <summary>
    ''' Pads a with spaces to width b and returns longer strings unchanged. LJust("Last entry
    ''' Date:", 20) adds 4 spaces, and LJust(" ", 0) returns " ".
    ''' </summary>
    Private Function LJust(ByVal a As String, ByVal b As Integer) As String


        On Error GoTo ErrorHandler

        If b - Len(a) < 0 Then
            LJust = a
            Exit Function
        End If

        LJust = a & Space(b - Len(a))
        Exit Function

ErrorHandler:

    End Function

    ''' <summary>
    ''' Wraps rptstr into lines of at most num characters. It breaks at existing CRLF pairs or at
    ''' the last space, pads each line to num, and ends each line except the last with CRLF. "hello
    ''' world foo" with num 8 becomes "hello   " CRLF "world   " CRLF "foo".
    ''' </summary>
    Private Function PrintJustify(ByRef rptstr As String, ByRef num As Integer) As String

        Dim i As Integer
        Dim Word, tstr As String
        Dim lastChar, nextChar As String
        Dim tmprptstr As String = Nothing

        On Error GoTo ErrorHandler

        ' lastChar and nextChar first hold the positions of the first CR and LF. Inside the loop
        ' they are reused for the last two characters of a line.
        lastChar = InStr(rptstr, Chr(13))
        nextChar = InStr(rptstr, Chr(10))


        tstr = Nothing

        'Populate string tstr with the string if it's less than maxlen length
        Word = Trim(rptstr)

        ' Loops while the remaining text is too long or still contains a CR.
        While (Len(Word) > num) Or (lastChar > 0)

            ' When a CR is immediately followed by an LF that lies within the width, the line ends
            ' right after the LF, so existing line breaks are kept.
            If ((nextChar = lastChar + 1) And nextChar <= num) Then
                i = nextChar
            Else
                i = FindStringCutoff(Word, num, Space(1))
            End If
            tstr = Mid(Word, 1, i)
            lastChar = Mid(tstr, Len(tstr) - 1, 1)
            nextChar = Mid(tstr, Len(tstr), 1)

            ' A line that ends in CRLF loses it before padding, because a CRLF is appended below
            ' anyway.
            If ((lastChar = Chr(13)) And (nextChar = Chr(10))) Then

                If Len(tstr) > 2 Then
                    tstr = Mid(tstr, 1, Len(tstr) - 2)
                Else
                    tstr = Mid(tstr, 1, Len(tstr))
                End If

            End If
            tmprptstr = tmprptstr & LJust(Trim(tstr), num) & Chr(13) & Chr(10)
            ' The rest of the text after the cut, up to 9999 characters.
            Word = Mid(Word, (i + 1), 9999)

            lastChar = InStr(Word, Chr(13))
            nextChar = InStr(Word, Chr(10))
        End While


        ' What is left fits on one line. A trailing CRLF is removed when the tail is longer than
        ' two characters.
        tstr = Word
        If tstr <> Nothing Then

            If Len(tstr) > 2 Then

                lastChar = Mid(tstr, Len(tstr) - 1, 1)
                nextChar = Mid(tstr, Len(tstr), 1)

                If (lastChar = Chr(13)) And (nextChar = Chr(10)) Then
                    tstr = Mid(tstr, 1, Len(tstr) - 2)
                Else
                    tstr = Mid(tstr, 1, Len(tstr))
                End If

            End If

        End If

        ' Trim removes only spaces, so the embedded CRLFs stay. The last line loses its padding.
        PrintJustify = Trim(tmprptstr) & Trim(LJust(Trim(tstr), num))

        Exit Function

ErrorHandler:
        ' On error a message is shown and Nothing is returned.
        tmprptstr = Nothing
        Share.MsgBox("An error occurred in PrintJustify.  Please see your System Administrator." & vbCrLf & "Error:" & Err.Description & " (" & Trim(Str(Err.Number)) & ")", MessageBoxIcon.Hand)
        PrintJustify = tmprptstr

    End Function

    ''' <summary>
    ''' Splits the ';'-separated spec into file, table, description column and code column, in that
    ''' order. It then checks that the file exists in locdir, or failing that in locapppath, which
    ''' then replaces locdir through ByRef. It returns True only when one of them exists.
    ''' </summary>
    Private Function InitializeExternalList(ByRef loceditdata As String, ByRef lfile As String, ByRef ltable As String, ByRef lstr As String, ByRef lcode As String, ByRef locdir As String, ByRef locapppath As String) As Boolean

        ' Parses information from the editdata field of MASTER into 4 different variables

        On Error GoTo ErrorHandler
        lfile = ParseChar(loceditdata & Nothing, 0, ";")
        ltable = ParseChar(loceditdata & Nothing, 1, ";")
        lstr = ParseChar(loceditdata & Nothing, 2, ";")
        lcode = ParseChar(loceditdata & Nothing, 3, ";")

        If My.Computer.FileSystem.FileExists((locdir & lfile)) = False Then
            If My.Computer.FileSystem.FileExists((locapppath & Nothing & lfile)) = True Then
                locdir = locapppath & Nothing
            Else
                ' Both locations are checked again so that each missing one gets its own message
                ' before False is returned.
                If My.Computer.FileSystem.FileExists((locdir & lfile)) = False Then
                    Share.MsgBox("Option (External) file " & locdir & lfile & " does not exist.", MessageBoxIcon.Hand)
                End If
                If My.Computer.FileSystem.FileExists((locapppath & Nothing & lfile)) = False Then
                    Share.MsgBox("Option (External) file " & locapppath & Nothing & lfile & " does not exist.", MessageBoxIcon.Hand)
                End If
                Exit Function
            End If
        End If

        InitializeExternalList = True
        Exit Function

' Any error returns False, so the field is skipped.
ErrorHandler:

        Exit Function

    End Function

    Private Sub GenerateXMLFile(ByRef inRptcollection As Collection)

        'This procedure takes a collection containing the report data and writes the contents
        'to a XML data file

        On Error GoTo ErrorHandler

        Dim fileStreamObj As FileStream
        Dim streamWrObj As StreamWriter
        Dim indentstr, valstr As String
        Dim oldrptheadrIDnum As Integer = -1
        Dim headrstr As String = Nothing
        Dim rptheadrIDnum As Integer = -1
        Dim rptheadr As String = Nothing
        Dim numrpts As Integer
        Dim repttitle As String = Nothing
        Dim rpterstr As String = Nothing
        Dim rowcnt As Integer
        Dim rptpath As String


        ' An empty ReportPath setting means the file goes to the startup folder.
        If Trim(My.Settings.ReportPath & Nothing) = Nothing Then
            rptpath = Application.StartupPath
        Else
            rptpath = QualifyPath(My.Settings.ReportPath)
        End If
        If Len(rptpath) = 0 Then
            rptpath = ".\"
        End If
        ' A trailing backslash is added so the file name can be appended directly.
        If (Mid(rptpath, Len(rptpath)) <> "\") Then
            rptpath = rptpath & "\"
        End If

        ' Uses the module field CurrentCase, the QID of the last plan row processed, or the
        ' selected QID when no row was processed. QID
        ' "AAAAABBBCCC" gives "PBPXMLData_AAAAABBBCCC.xml".
        rptpath = rptpath & "PBPXMLData_" & Mid(CurrentCase, 1, 5) & Mid(CurrentCase, 6, 3) & Mid(CurrentCase, 9, 3) & ".xml"


        If (Not IsNothing(inRptcollection)) Then

            numrpts = inRptcollection.Count


            ' FileMode.Create replaces any existing file for the same plan.
            fileStreamObj = New FileStream(rptpath, FileMode.Create)
            streamWrObj = New StreamWriter(fileStreamObj)

            ' With no records, the file is created but left empty, and the message collection is
            ' still built below.
            If numrpts > 0 Then

                'Writes the Header information to the XML file
                indentstr = "<?xml version=""1.0""?>"
                streamWrObj.WriteLine(indentstr)
                indentstr = "<!DOCTYPE PBPReportData SYSTEM ""PBPXMLDataReport.dtd"">"
                streamWrObj.WriteLine(indentstr)
                indentstr = vbTab & "<PBPReportData>"
                streamWrObj.WriteLine(indentstr)

                'Write the rowcnt information
                For rowcnt = 1 To numrpts
                    indentstr = vbTab & "<PBPReptRow>"
                    streamWrObj.WriteLine(indentstr)

                    ' Collection items are late bound under Option Strict Off, so member names
                    ' such as reptHeadr resolve at run time regardless of case.
                    If Not (IsNothing(inRptcollection.Item(rowcnt).reptHeadr)) Then
                        rptheadrIDnum = inRptcollection.Item(rowcnt).ScreenID.ToString
                        rptheadr = inRptcollection.Item(rowcnt).reptHeadr.ToString
                    Else
                        rptheadrIDnum = inRptcollection.Item(rowcnt).ScreenID.ToString
                        rptheadr = Nothing
                    End If

                    'Checks if the current header using ScreenID is the same as the previous one
                    'If it is the same, do nothing (to avoid duplicate headers), otherwise,
                    'Change the previous header to be the current header being written to the file
                    'And set the header ID value the same as the current one
                    If (rptheadrIDnum <> oldrptheadrIDnum) Then
                        ' Every row of a screen repeats the heading taken from that screen's first
                        ' row. If records with ScreenID 2 start with "SECTION A:  X", all ScreenID
                        ' 2 rows carry it; if the first row of a ScreenID has no heading, the rows
                        ' of that screen get an empty element.
                        headrstr = rptheadr
                        oldrptheadrIDnum = rptheadrIDnum
                    End If

                    repttitle = ReplaceXMLCharacters(headrstr)
                    ' ReptHeadrID is the ScreenID of the heading in effect.
                    indentstr = vbTab & vbTab & "<ReptHeadrID>" & CStr(oldrptheadrIDnum) & "</ReptHeadrID>" & vbLf
                    indentstr = indentstr & vbTab & vbTab & "<ReptHeadr>" & repttitle & "</ReptHeadr>" & vbLf

                    ' FieldName is written unescaped, and a missing name is written as "/".
                    If (IsNothing(inRptcollection.Item(rowcnt).FieldName)) Then
                        indentstr = indentstr & vbTab & vbTab & "<FieldName>/</FieldName>" & vbLf
                    Else
                        indentstr = indentstr & vbTab & vbTab & "<FieldName>" & inRptcollection.Item(rowcnt).FieldName.ToString & "</FieldName>" & vbLf
                    End If
                    If (IsNothing(inRptcollection.Item(rowcnt).FieldValues)) Then
                        indentstr = indentstr & vbTab & vbTab & "<FieldValues></FieldValues>" & vbLf
                    Else
                        valstr = inRptcollection.Item(rowcnt).FieldValues.ToString
                        rpterstr = ReplaceXMLCharacters(valstr)
                        indentstr = indentstr & vbTab & vbTab & "<FieldValues>" & rpterstr & "</FieldValues>" & vbLf
                    End If
                    If (IsNothing(inRptcollection.Item(rowcnt).FieldData)) Then
                        indentstr = indentstr & vbTab & vbTab & "<FieldData></FieldData>" & vbLf
                    Else
                        valstr = inRptcollection.Item(rowcnt).FieldData.ToString
                        rpterstr = ReplaceXMLCharacters(valstr)
                        indentstr = indentstr & vbTab & vbTab & "<FieldData>" & rpterstr & "</FieldData>" & vbLf
                    End If
                    If (IsNothing(inRptcollection.Item(rowcnt).ReptTitle)) Then
                        indentstr = indentstr & vbTab & vbTab & "<ReptTitle></ReptTitle>" & vbLf
                    Else
                        valstr = inRptcollection.Item(rowcnt).ReptTitle.ToString
                        rpterstr = ReplaceXMLCharacters(valstr)
                        indentstr = indentstr & vbTab & vbTab & "<ReptTitle>" & rpterstr & "</ReptTitle>" & vbLf
                    End If
                    If (IsNothing(inRptcollection.Item(rowcnt).ReptdisplayData)) Then
                        indentstr = indentstr & vbTab & vbTab & "<ReptDisplayData></ReptDisplayData>" & vbLf
                    Else
                        valstr = inRptcollection.Item(rowcnt).ReptDisplayData.ToString
                        rpterstr = ReplaceXMLCharacters(valstr)
                        indentstr = indentstr & vbTab & vbTab & "<ReptDisplayData>" & rpterstr & "</ReptDisplayData>" & vbLf
                    End If
                    If (IsNothing(inRptcollection.Item(rowcnt).ReptRawData)) Then
                        ' The last element has no trailing LF because WriteLine ends the line.
                        indentstr = indentstr & vbTab & vbTab & "<ReptRawData></ReptRawData>"
                    Else
                        valstr = inRptcollection.Item(rowcnt).ReptRawData.ToString
                        rpterstr = ReplaceXMLCharacters(valstr)
                        indentstr = indentstr & vbTab & vbTab & "<ReptRawData>" & rpterstr & "</ReptRawData>"
                    End If
                    streamWrObj.WriteLine(indentstr)
                    indentstr = vbTab & "</PBPReptRow>"
                    streamWrObj.WriteLine(indentstr)
                Next
                indentstr = "</PBPReportData>"
                streamWrObj.WriteLine(indentstr)

            End If

            ' The writer is closed before the stream it wraps.
            streamWrObj.Close()
            fileStreamObj.Close()

            ' inRptcollection is ByRef, so the caller's collection becomes the message text and
            ' the path, both added without keys.
            inRptcollection = Nothing
            inRptcollection = New Collection
            inRptcollection.Add("The XML PBP Data Report for " & CurrentCase & " has been saved to ", Nothing)
            inRptcollection.Add(rptpath, Nothing)


            streamWrObj = Nothing
            fileStreamObj = Nothing

        End If
        Exit Sub

ErrorHandler:
        ' Shows the error and closes the stream. The caller's collection keeps the records because
        ' the swap never happened.
        Share.MsgBox("An error has occurred while writing the XML PBP Data Report File.  Error = " & Err.Description & " (" & Err.Number & ")", MessageBoxIcon.Hand)
        streamWrObj = Nothing
        If Not (fileStreamObj Is Nothing) Then
            fileStreamObj.Close()
        End If
        fileStreamObj = Nothing

    End Sub

    ''' <summary>
    ''' Escapes the five XML special characters. For example, a&lt;b &amp; "c" becomes a&amp;lt;b
    ''' &amp;amp; &amp;quot;c&amp;quot;.
    ''' </summary>
    Private Function ReplaceXMLCharacters(ByRef locValue As String) As String

        'This procedure ensures the string being passed in does not contain XML characters that
        'negatively affect the XML Data Report.  This function replaces the following XML
        'chars with their XML character code equivalents:
        '
        '   < >     &   "   '       [ less than, greater than, ampersand, quotation mark, apostrophe/single quote]
        '
        ' Input Param:  locvalue as String
        ' Ret Value:    ReplaceXMLCharacters as String

        Dim inVal As String = Nothing
        Dim reptVal As String = Nothing

        inVal = locValue
        On Error GoTo ErrorHandler
        ReplaceXMLCharacters = Nothing

        ' Nothing or an empty string is returned unchanged.
        If (IsNothing(inVal) Or inVal = Nothing) Then
            ReplaceXMLCharacters = inVal
            Exit Function
        Else
            reptVal = inVal
        End If

        ' The ampersand must be replaced first. Done later, it would also escape the "&" of the
        ' entities added below, so "<" would end up as "&amp;lt;".
        If InStr(inVal, "&") > 0 Then
            reptVal = Replace(reptVal, "&", "&amp;")
        End If

        ' Each test looks at the original inVal, while the replacements build up in reptVal.
        If InStr(inVal, "'") > 0 Then
            reptVal = Replace(reptVal, "'", "&apos;")
        End If

        If InStr(inVal, "<") > 0 Then
            reptVal = Replace(reptVal, "<", "&lt;")
        End If

        If InStr(inVal, ">") > 0 Then
            reptVal = Replace(reptVal, ">", "&gt;")
        End If

        If InStr(inVal, """") > 0 Then
            reptVal = Replace(reptVal, """", "&quot;")
        End If

        ReplaceXMLCharacters = reptVal

        Exit Function

ErrorHandler:
        ' On error the original, unescaped value is returned.
        ReplaceXMLCharacters = locValue

    End Function

End Module
