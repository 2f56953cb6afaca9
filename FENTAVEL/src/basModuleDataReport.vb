' Builds an ordered Collection of clsDataRpt rows that form a data report for each assessment ID
' passed in, running on a BackgroundWorker that can cancel it. GenerateModuleDataReports writes
' header rows for each ID, then hands each module-table row to GenerateAssessmentHeader and
' ProcessSections. ProcessSections walks the dictionary fields screen by screen, loads each stored
' value and passes it to GetModuleData, which formats it by edit type with LJust and PrintJustify.
' The row counter, screen counter, pending-header flag and header text travel ByRef through every
' call, so OrderID keeps rising across all IDs and stays a unique collection key.
Imports System.ComponentModel


Module basModuleDataReport

    ''' <summary>
    ''' Width in characters at which PrintJustify wraps data text for most edit types.
    ''' </summary>
    Const MAXRPTLEN As Integer = 120
    ''' <summary>
    ''' Titles longer than this are cut to this many characters; they are never wrapped.
    ''' </summary>
    Const MAXTITLELEN As Integer = 300
    ''' <summary>
    ''' Narrower wrap width, used only for edit types 30, 32, 34, 35 and 37.
    ''' </summary>
    Const MAXNOTELEN As Integer = 65

    Dim gprn_qids() As String

    Dim gpubmod As String
    Dim gpubrpt As String
    ''' <summary>
    ''' Set to "DATA REPORT" at the start of each run and used as the first words of each
    ''' assessment's header row.
    ''' </summary>
    Dim pubWhichReportStr As String

    ''' <summary>
    ''' Holds the qid read from the current module-table row. ProcessSections and GetModuleData each
    ''' take a parameter of the same name, which hides this field inside them.
    ''' </summary>
    Dim CurrentCase As String

    ''' <summary>
    ''' When True, the next row GetModuleData adds takes newHeadrStr as its header and clears the
    ''' flag. A screen title therefore appears once, on the first row printed for that screen.
    ''' </summary>
    Dim prnheadrflg As Boolean

    Dim newHeadrStr As String

    ''' <summary>
    ''' Running row number. Each row uses it both as OrderID and as its collection key, so it only
    ''' moves upward within a run.
    ''' </summary>
    Dim locrptorder As Integer
    ''' <summary>
    ''' Running screen number written to ScreenID, so rows from the same screen share one value.
    ''' </summary>
    Dim locgrporder As Integer

    ''' <summary>
    ''' Returns the filled collection when the loop finishes. A cancelled run returns the rows built
    ''' so far, with e.Cancel set.
    ''' </summary>
    Function GenerateModuleDataReports(ByVal n As clsDataReportArgs, ByVal worker As BackgroundWorker, e As DoWorkEventArgs) As Collection

        Dim i As Integer
        Dim r As clsDataRpt
        Dim RptCollection As Collection

        r = Nothing

        Dim xwalkrecset As DataSet = Nothing

        Dim QID As String = Nothing
        Dim pt_name As String = Nothing
        Dim dt As String = Nothing


        On Error GoTo errorhandler

        pubWhichReportStr = "DATA REPORT"

        ' Both counters are reset here once per run, not per ID, so numbering continues from one
        ' assessment to the next.
        RptCollection = New Collection

        'Initialize a variable to assign report row order
        locrptorder = 0
        'Initialize a variable to assign screenid to group same screenname together
        locgrporder = 0

        ' IDs are processed in array order, and each ID's rows follow the previous ID's rows in
        ' the collection.
        For i = LBound(n.prn_qids) To UBound(n.prn_qids)
            If worker.CancellationPending Then
                e.Cancel = True
                Exit For
            End If

            QID = n.prn_qids(i)

            ' Single quotes in the ID are doubled so the value stays one SQL string literal. Only
            ' the first matching row supplies the patient name and the reference date.
            xwalkrecset = Transaction.OpenRecordset("SELECT * FROM " & ModuleName & " WHERE qid = '" & Replace(QID, "'", "''") & "'", ModuleDataConn)

            pt_name = Nothing
            dt = Nothing
            If xwalkrecset.Tables("BASE").Rows.Count > 0 Then
                With xwalkrecset.Tables("BASE").Rows(0)
                    ' Appending "" turns a DBNull column into an empty string instead of failing
                    ' on the string assignment.
                    pt_name = .Item("IRF5A") & ""
                    dt = .Item("IRFSYSDT") & ""
                End With
            End If
            ' Disposed before the same table is opened again below for the per-row pass.
            xwalkrecset.Dispose()

            'Assign assessment header row
            locrptorder = locrptorder + 1
            r = New clsDataRpt
            r.AssessID = QID
            r.ScreenID = locgrporder
            r.OrderID = locrptorder
            ' Chr(13) & Chr(10) splits the header into two lines: "DATA REPORT FOR Patient " plus
            ' the name, then "Assessment Reference Date " plus the date. With no module row, both
            ' values are blank.
            r.ReptHeadr = Trim$(pubWhichReportStr) & " FOR Patient " & pt_name & Chr(13) & Chr(10) & "Assessment Reference Date " & dt
            r.ReptTitle = "Module:  "
            r.ReptData = ModuleName
            ' The Integer OrderID is converted to the string key. A repeated key would make Add
            ' raise an error, which the ascending counter prevents.
            RptCollection.Add(r, r.OrderID)
            r = Nothing

            '''''''''''''''''''''''''''
            locrptorder = locrptorder + 1
            r = New clsDataRpt
            r.AssessID = QID
            r.ScreenID = locgrporder
            r.OrderID = locrptorder
            r.ReptHeadr = Nothing
            ' The second fixed row names the current user and carries no header text.
            r.ReptTitle = "Requested By:  "
            r.ReptData = CurrentUserName
            RptCollection.Add(r, r.OrderID)
            r = Nothing

            '''''''''''''''''''''''''''

            xwalkrecset = Transaction.OpenRecordset("SELECT * FROM " & ModuleName & " WHERE QID = '" & Replace(QID, "'", "''") & "'", ModuleDataConn)

            ' Every module-table row for the ID gets its own date and time rows and a full pass of
            ' ProcessSections. ProcessSections reads values by qid from the first matching row,
            ' not from row j.
            For j As Integer = 0 To xwalkrecset.Tables("BASE").Rows.Count - 1
                CurrentCase = xwalkrecset.Tables("BASE").Rows(j).Item("qid") & ""


                GenerateAssessmentHeader(xwalkrecset, QID, locrptorder, locgrporder, RptCollection, j)
                ' QID arrives as ProcessSections' CurrentCase. The counters, the header flag and
                ' the header text are module fields passed ByRef, so their values after the call
                ' carry into the next ID.
                ProcessSections(QID, locrptorder, locgrporder, prnheadrflg, newHeadrStr, RptCollection, worker, e)
            Next

            ' One dataset is opened and disposed per ID.
            xwalkrecset.Dispose()
        Next

        GenerateModuleDataReports = RptCollection

        Exit Function
' With ShowErrors set, the message is shown, the dataset is disposed and the function exits
' without assigning a result, so the caller gets Nothing. Otherwise execution resumes at the
' statement after the one that failed.
errorhandler:
        If ShowErrors Then
            MsgBox("An error has occurred in sub GenerateDataReports.  Please see your System Administrator." & vbNewLine & "Error:" & Err.Description & " (" & Trim$(Str(Err.Number)) & ")", MessageBoxIcon.Error)
        Else
            Resume Next
        End If
        If Not xwalkrecset Is Nothing Then
            xwalkrecset.Dispose()
        End If
        Exit Function

    End Function

    ''' <summary>
    ''' Emits the report rows for one assessment. It walks every dictionary field in screen order,
    ''' skips fields marked not to print, opens a new screen group when the screen name changes, and
    ''' loads each value from the module table or from the table named in pcfile. Progress is
    ''' reported once per dictionary row.
    ''' </summary>
    Private Sub ProcessSections(ByRef CurrentCase As String,
                               ByRef locrptorder As Integer,
                               ByRef locgrporder As Integer,
                               ByRef prnheadrflg As Boolean,
                               ByRef newHeadrStr As String,
                               ByRef RptCollection As Collection,
                               ByVal worker As System.ComponentModel.BackgroundWorker,
                               e As DoWorkEventArgs)

        Dim i As Integer
        Dim dispflag As Boolean
        Dim scrnflag As Boolean
        Dim strsql As String
        Dim sqlstr As String
        Dim KCardTitles As String

        Dim xwalkrecset As DataSet = Nothing
        Dim tdict1 As DataSet = Nothing
        Dim displaystr As String

        Dim PrevScreenName As String = Nothing
        Dim tstr As String = Nothing
        Dim CurrVar As String = Nothing

        Dim percentage As Integer = 0
        Dim ProgressCount = 1

        On Error GoTo errorhandler

        dispflag = False

        CurrVar = Nothing

        ' The first report carries percentage 0 and only the status text.
        worker.ReportProgress(percentage, "Processing assessment " & CurrentCase)

        xwalkrecset = Transaction.OpenRecordset("SELECT * FROM " & ModuleName & " WHERE qid = '" & Replace(CurrentCase, "'", "''") & "'", ModuleDataConn)

        KCardTitles = Nothing
        displaystr = Nothing

        scrnflag = True

        'Assign code sql for certain items
        strsql = " AND c.screensetname <> "
        ' Requires at least one module row for the qid; with none, Rows(0) raises and the error
        ' handler takes over. The CORR_NUM value decides which of the two screen sets is left out
        ' of the dictionary query.
        If xwalkrecset.Tables("BASE").Rows(0).Item("CORR_NUM") = "00" Then
            strsql = strsql & "'IRFSS001' "
        Else
            strsql = strsql & "'IRFSS000' "
        End If


        ' Joins field definitions (master) to screens (views), screens to screen sets, and screen
        ' sets to their order. It drops edit types 4 and 21, grouped screens and the screen set
        ' chosen above, and its ORDER BY fixes the order in which rows are emitted. KCardTitles is
        ' Nothing and adds nothing to the text. Columns that occur in several tables are later
        ' read by prefixed names such as b.fieldname and c.fieldtitle; aliased ones are read by
        ' alias.
        sqlstr = "SELECT a.fieldname,a.preventprint,a.pcfile,a.edittype,a.fieldtitle,a.title as thetitle,a.fielddata,a.fieldvalue,a.tag, b.fieldname,b.screenname,c.screensetname,c.order,c.screenlevel,c.screenname,c.title as screentitle,c.tag,c.fieldtitle,d.screensetname,d.order FROM master a, views b, screenlevel_xwalktest c, screensets d WHERE a.fieldname = b.fieldname AND b.screenname = c.screenname AND c.screensetname =d.screensetname " & " AND " & " a.edittype <> 4 AND a.edittype <> 21 " & KCardTitles & " AND " & " c.group_screenname is null " & strsql & " ORDER BY d.order, c.order, c.screenlevel, b.order;"

        tdict1 = Transaction.OpenRecordset(sqlstr, ModuleDictConn)

        PrevScreenName = Nothing
        CurrVar = Nothing
        ProgressCount = 1
        For i = 0 To tdict1.Tables("BASE").Rows.Count - 1

            If worker.CancellationPending Then
                e.Cancel = True
                Exit For
            End If

            With tdict1.Tables("BASE").Rows(i)

                ' Excluded fields produce nothing and do not update PrevScreenName.
                If ExcludeVarFromReport(UCase(Trim$(.Item("b.fieldname") & "")), False, tdict1, i) Then

                Else

                    ' PrevScreenName starts as Nothing, so the first printable field with a
                    ' non-empty screen name always opens a screen. After that, any change of
                    ' screen name between consecutive printable fields opens the next one.
                    If PrevScreenName <> .Item("b.screenname") & "" Then
                        ' GetScreenName also adds one to locrptorder, which leaves an unused
                        ' OrderID at each screen change.
                        scrnflag = GetScreenName(CurrentCase, tstr, tdict1, locrptorder, locgrporder, i)

                        If scrnflag Then ' Only when the screen is shown, replace the old header string with the new tstr
                            prnheadrflg = True
                            ' The title is upper-cased, so "Self Care: Eating" becomes "SELF CARE:
                            ' EATING". If none of the screen's fields produce a row, the next
                            ' screen's title replaces this one and it never prints.
                            newHeadrStr = UCase(tstr)
                        End If
                        ' Incremented on every screen change, even when scrnflag is False, so
                        ' ScreenID always tells screens apart.
                        locgrporder = locgrporder + 1
                        worker.ReportProgress(percentage, "Processing screen " & tstr & " of assessment " & CurrentCase)
                    End If

                    If scrnflag Then
                        Dim pcfile As String = .Item("pcfile") & ""
                        ' Edit types 3 and 5 are never formatted; 4 and 21 were already removed by
                        ' the query.
                        If .Item("edittype") <> 3 And .Item("edittype") <> 5 And
                            .Item("edittype") <> 4 And .Item("edittype") <> 21 Then


                            ' A three-character pcfile means the value lives in the module table
                            ' itself. If an option table was loaded for an earlier field (CurrVar
                            ' set), the module table is reopened first.
                            If Len(Trim(pcfile)) = 3 Then
                                If CurrVar <> Nothing Then
                                    xwalkrecset.Dispose()
                                    xwalkrecset = Transaction.OpenRecordset("SELECT * FROM " & ModuleName & " WHERE qid = '" & Replace(CurrentCase, "'", "''") & "'", ModuleDataConn)
                                    CurrVar = Nothing
                                End If
                                displaystr = Trim(xwalkrecset.Tables("BASE").Rows(0).Item(.Item("b.fieldname") & "") & "")
                            Else
                                If Len(Trim(pcfile)) >= 5 Then


                                    'If Option File name (pcfile) is different from last time,
                                    'advance the recordset to View this option file 
                                    If CurrVar <> Trim(pcfile) Then
                                        ' CurrVar caches the name of the open option table, so
                                        ' consecutive fields from the same table reuse one query.
                                        ' A pcfile of length other than 3 or at least 5 leaves
                                        ' whichever table is loaded in place.
                                        xwalkrecset.Dispose()

                                        xwalkrecset = Transaction.OpenRecordset("SELECT * FROM " & Trim(pcfile) & " WHERE QID = '" & Replace(CurrentCase, "'", "''") & "'", ModuleDataConn)
                                        CurrVar = Trim(pcfile)
                                    End If

                                End If
                            End If

                            ' The value is read by field name from the first row of whichever
                            ' table is loaded; with no row, displaystr becomes Nothing.
                            If xwalkrecset.Tables("BASE").Rows.Count > 0 Then
                                displaystr = Trim(xwalkrecset.Tables("BASE").Rows(0).Item(.Item("b.fieldname") & "") & "")
                            Else
                                displaystr = Nothing

                            End If

                            ' In VB an empty string compares equal to Nothing, so both missing and
                            ' blank values are skipped.
                            If displaystr <> Nothing Then
                                Dim indent As Integer = 0
                                ' The field title goes into the fourth argument, which
                                ' GetModuleData names loctitle; the still-empty loctitle variable
                                ' fills its fifth parameter, multtab.
                                Dim multtab As String = .Item("thetitle") & ""
                                Dim loctitle As String = Nothing
                                'call procedure:
                                GetModuleData(tdict1, displaystr, indent, multtab, loctitle,
                                              CurrentCase, locrptorder, locgrporder,
                                              prnheadrflg, newHeadrStr, RptCollection, i)
                            End If

                        End If

                    End If

                    ' Updated after every printable field, whether or not its value produced a
                    ' row.
                    PrevScreenName = .Item("b.screenname") & ""

                    dispflag = False

                End If
            End With
            ' Skipped and excluded rows count too, so the value reaches 100 on the last row. The
            ' result is rounded to Integer: row 3 of 8 gives 37.5, stored as 38.
            percentage = ProgressCount / tdict1.Tables("BASE").Rows.Count * 100 'Find percentage for displaying progress bar
            worker.ReportProgress(percentage) 'Report progress value
            ProgressCount = ProgressCount + 1

        Next

        tdict1.Dispose()

        If Not xwalkrecset Is Nothing Then
            xwalkrecset.Dispose()
        End If
        Exit Sub
' Both branches resume at the statement after the one that failed, so a failing dictionary row is
' passed over and the loop carries on.
errorhandler:
        If ShowErrors Then
            Resume Next
            MsgBox("An error occurred in basModuleDataReport.ProcessSections.  Please see your System Administrator." & vbCrLf & vbCrLf & _
            "Error is:  " & Err.Description, MessageBoxIcon.Error)
        Else
            Resume Next
        End If

        tdict1.Dispose()

        If Not xwalkrecset Is Nothing Then
            xwalkrecset.Dispose()
        End If
    End Sub


    ''' <summary>
    ''' Returns True only when the row's PREVENTPRINT column equals True. Such fields never appear
    ''' in the report.
    ''' </summary>
    Private Function ExcludeVarFromReport(ByVal locfld As String, inStepUpFlag As Boolean, ByRef locrecset As DataSet, currentRow As Integer) As Boolean
        Dim rptFlg As Boolean = False

        'Code row- [preventprint]- IF value="TRUE" | Data report will not be generated or seen.
        'This marker indicates -- Do not ever allow this field for any report or in EHR print.
        On Error GoTo errexit

        If locrecset.Tables("BASE").Rows(currentRow).Item("PREVENTPRINT") = True Then
            rptFlg = True
        End If


        Return rptFlg
errexit:
        Resume Next
        Return rptFlg
    End Function

    ''' <summary>
    ''' Builds the screen header text in tstr and returns whether the screen is shown. The single
    ''' Case Else marks every screen set as shown unless an error occurs, and on success one is
    ''' added to locrptorder.
    ''' </summary>
    Private Function GetScreenName(ByRef locQID As String, ByRef tstr As String,
                                   ByRef locRecSet As DataSet, ByRef locrptorder As Integer,
                                   ByRef locgrporder As Integer, currentRow As Integer, Optional GroupNum As Integer = 0) As Boolean

        On Error GoTo errorexit

        Dim codeget As String = Nothing
        tstr = Nothing
        GetScreenName = False
        Dim screenset = Trim$(locRecSet.Tables("BASE").Rows(currentRow).Item("c.screensetname") & "")

        Select Case screenset
            Case Else
                GetScreenName = True
                If GetScreenName Then
                    Dim screentitle As String = Trim$(locRecSet.Tables("BASE").Rows(currentRow).Item("screentitle") & "")
                    Dim sectiontitle As String = Trim$(locRecSet.Tables("BASE").Rows(currentRow).Item("c.fieldtitle") & "")
                    ' Section title "Mobility" with screen title "Walk" gives "Mobility: Walk". An
                    ' empty screen title, or one equal to the section title, gives just
                    ' "Mobility". codeget is Nothing and adds nothing.
                    If (Trim(screentitle) <> Nothing) And
                       (Trim(sectiontitle) <> Trim(screentitle)) Then
                        tstr = codeget + Trim(sectiontitle) + ": " + screentitle
                    Else
                        tstr = codeget + Trim(sectiontitle)
                    End If
                End If
        End Select

        locrptorder = locrptorder + 1

        Exit Function
errorexit:
        ' With ShowErrors on, the function returns False and an empty header. Otherwise execution
        ' resumes after the failing statement, so the result depends on how far the code got.
        If ShowErrors Then
            MsgBox("An error has occurred in GetScreenName in ModuleDataReport.  Please see your System Administrator." & vbNewLine & "Error: " & Err.Description & ", #" & Trim$(Str(Err.Number)), MessageBoxIcon.Error)
        Else
            Resume Next
        End If
        GetScreenName = False
        tstr = Nothing

    End Function


    ''' <summary>
    ''' Formats one field value by the dictionary row's edit type and appends at most one report
    ''' row. A row is added only when the formatted text is not blank, and it takes the pending
    ''' screen header if prnheadrflg is set. fielddata (tempdict) holds display texts and fieldvalue
    ''' (tempval) stored codes, both as semicolon lists. Because fieldval is ByRef, replacing it
    ''' also changes the caller's variable.
    ''' </summary>
    Private Sub GetModuleData(ByRef dictionary As DataSet, ByRef fieldval As String, ByRef indent As Integer,
                    ByRef loctitle As String, ByRef multtab As String, ByRef CurrentCase As String,
                    ByRef locrptorder As Integer, ByRef locgrporder As Integer,
                    ByRef prnheadrflg As Boolean, ByRef newHeadrStr As String,
                    ByRef RptCollection As Collection, currentRow As Integer)

        Dim F As Integer
        Dim tstr As String = Nothing
        Dim tstr3 As String
        Dim r As clsDataRpt = Nothing
        Dim K As Integer
        Dim entryCount As Integer

        On Error GoTo errexit

        Dim optionTitle As String = Nothing
        Dim optionText As String = Nothing
        Dim tempdict As String = Trim(dictionary.Tables("BASE").Rows(currentRow).Item("fielddata") & "")
        Dim tempval As String = Trim(dictionary.Tables("BASE").Rows(currentRow).Item("fieldvalue") & "")
        Select Case dictionary.Tables("BASE").Rows(currentRow).Item("edittype")
            ' Option field: the stored value is matched case-insensitively against each code in
            ' fieldvalue and replaced by the text at the same position in fielddata. With
            ' fieldvalue "1;2;" and fielddata "Yes;No;", a value of "2" becomes "No". With no
            ' match, the raw value is printed. The loop runs once per semicolon in fielddata.
            Case "1" 'option field replace data with text
                optionText = Nothing
                optionTitle = Nothing
                Dim ncount As Integer = CountFor(tempdict & vbNullString, ";")
                For F = 0 To ncount - 1
                    If UCase(Trim(ParseChar(tempval & vbNullString, F, ";"))) = UCase(Trim(fieldval)) Then
                        fieldval = ParseChar(tempdict & vbNullString, F, ";")
                        Exit For
                    End If
                Next

                ' Titles over MAXTITLELEN are cut and values over MAXRPTLEN are wrapped with
                ' PrintJustify; the four branches cover each combination.
                If Len(Trim(loctitle)) <= MAXTITLELEN And Len(Trim(fieldval)) <= MAXRPTLEN Then
                    optionTitle = Trim$(loctitle) & vbNullString
                    optionText = Trim$(fieldval) & vbNullString
                ElseIf (Len(Trim(loctitle)) > MAXTITLELEN) And (Len(Trim(fieldval)) <= MAXRPTLEN) Then
                    optionTitle = Mid$(loctitle & vbNullString, 1, MAXTITLELEN)
                    optionText = Trim$(fieldval) & vbNullString
                ElseIf (Len(Trim(loctitle)) <= MAXTITLELEN) And (Len(Trim(fieldval)) > MAXRPTLEN) Then
                    optionTitle = Trim$(loctitle) & vbNullString
                    optionText = PrintJustify(fieldval & vbNullString, MAXRPTLEN)
                Else
                    optionTitle = Mid$(loctitle & vbNullString, 1, MAXTITLELEN)
                    optionText = PrintJustify(fieldval & vbNullString, MAXRPTLEN)
                End If


                If Trim$(optionText) & vbNullString <> vbNullString Then
                    locrptorder = locrptorder + 1
                    r = New clsDataRpt
                    r.AssessID = CurrentCase
                    r.ScreenID = locgrporder
                    r.OrderID = locrptorder

                    ' On one line, both colon-joined statements belong to the Then part, so only
                    ' the row that receives the header clears the flag.
                    If prnheadrflg Then prnheadrflg = False : r.ReptHeadr = newHeadrStr Else r.ReptHeadr = Nothing
                    r.ReptTitle = optionTitle
                    r.ReptData = optionText
                    RptCollection.Add(r, r.OrderID & vbNullString)
                    r = Nothing
                End If

            ' Each character of the value is a flag, and a "1" at position K selects an entry of
            ' fielddata. With the NOLSBF tag, position K selects entry K-1. Without it, position 1
            ' selects the last entry, held in TITLE0 and appended after all others, and position K
            ' selects entry K-2. So fielddata "A;B;Other;" with value "101" gives ": B" then ":
            ' Other".
            Case "2" 'step-up,step-down questions and step-up questions
                entryCount = 0
                Dim TITLE0 As String = Nothing
                optionTitle = Nothing
                optionText = Nothing
                If Len(Trim(loctitle)) > MAXTITLELEN Then
                    optionTitle = Mid$(Trim$(loctitle) & vbNullString, 1, MAXTITLELEN)
                Else
                    optionTitle = Trim$(loctitle) & vbNullString
                End If

                For K = 1 To Len(fieldval)
                    tstr = Nothing
                    If Mid$(fieldval, K, 1) = "1" Then
                        If InStr(dictionary.Tables("BASE").Rows(currentRow).Item("a.tag") & "", "NOLSBF") > 0 Then
                            'append data onto teststring with new line
                            tstr = tstr & ParseChar(tempdict & vbNullString, K - 1, ";") & vbNewLine
                        Else
                            If K = 1 Then
                                entryCount = CountFor(tempdict & vbNullString, ";")
                                TITLE0 = ParseChar(tempdict & vbNullString, entryCount - 1, ";") & vbNewLine
                                tstr = Nothing
                            Else
                                tstr = tstr & ParseChar(tempdict & vbNullString, K - 2, ";") & vbNewLine
                            End If
                        End If
                        ' Each selected entry is added with a ": " prefix. Trim strips only
                        ' spaces, so the CR LF kept on each entry puts every selection on its own
                        ' line.
                        If tstr <> vbNullString Then
                            If Len(Trim(tstr)) > MAXRPTLEN Then
                                optionText = optionText & PrintJustify(": " & Trim(tstr) & vbNullString, MAXRPTLEN)
                            Else
                                optionText = optionText & ": " & Trim(tstr) & vbNullString
                            End If
                        End If
                    End If
                Next

                ' With NOLSBF, TITLE0 is never set and nothing more is added; otherwise the entry
                ' chosen by position 1 goes after all other selections.
                If InStr(dictionary.Tables("BASE").Rows(currentRow).Item("a.tag") & "", "NOLSBF") > 0 Then
                ElseIf Not TITLE0 = vbNullString Then
                    tstr = TITLE0
                    If Len(Trim(tstr)) > MAXRPTLEN Then
                        optionText = optionText & PrintJustify(": " & Trim(tstr) & vbNullString, MAXRPTLEN)
                    Else
                        optionText = optionText & ": " & Trim(tstr) & vbNullString
                    End If
                End If

                If Trim$(optionText) & vbNullString <> vbNullString Then
                    locrptorder = locrptorder + 1
                    r = New clsDataRpt
                    r.AssessID = CurrentCase
                    r.ScreenID = locgrporder
                    r.OrderID = locrptorder

                    If prnheadrflg Then prnheadrflg = False : r.ReptHeadr = newHeadrStr Else r.ReptHeadr = Nothing
                    r.ReptTitle = optionTitle
                    r.ReptData = optionText
                    RptCollection.Add(r, r.OrderID & vbNullString)
                    r = Nothing
                End If
            ' Checkbox group: entry F of fielddata is paired with entry F of the value as
            ' "text=value". With indent 0, LJust(Space(1), 0) returns one space, so fielddata
            ' "Left;Right;" with value "1;0;" gives " : Left=1 : Right=0", with no separator
            ' between pairs.
            Case "31" 'checkbox fields with multiple variables
                Dim ncount As Integer = CountFor(tempdict & vbNullString, ";")

                optionTitle = Nothing
                optionText = Nothing
                If Len(Trim(loctitle)) > MAXTITLELEN Then
                    optionTitle = Mid$(loctitle & vbNullString, 1, MAXTITLELEN)
                Else
                    optionTitle = Trim$(loctitle) & vbNullString
                End If

                For F = 0 To ncount - 1
                    tstr = ParseChar(tempdict & vbNullString, F, ";") & "=" & ParseChar(fieldval & vbNullString, F, ";")
                    If Len(Trim(tstr)) > MAXRPTLEN Then
                        optionText = optionText & PrintJustify(LJust(Space(1), indent) & ": " & Trim(tstr) & vbNullString, MAXRPTLEN)
                    Else

                        optionText = optionText _
                            & LJust(Space(1), indent) _
                            & ": " _
                            & Trim(tstr) & vbNullString

                    End If

                Next

                If Trim$(optionText) & vbNullString <> vbNullString Then
                    locrptorder = locrptorder + 1
                    r = New clsDataRpt
                    r.AssessID = CurrentCase
                    r.ScreenID = locgrporder
                    r.OrderID = locrptorder

                    If prnheadrflg Then prnheadrflg = False : r.ReptHeadr = newHeadrStr Else r.ReptHeadr = Nothing
                    r.ReptTitle = optionTitle
                    r.ReptData = optionText
                    RptCollection.Add(r, r.OrderID & vbNullString)
                    r = Nothing
                End If

            ' If the value holds any semicolon, its last character is dropped, which suits a
            ' single trailing one: "05.1;" becomes "05.1". The code is then looked up in the
            ' impairment table and its description printed.
            Case "39" 'Diagnosis code fields
                If InStr(fieldval, ";") > 0 Then
                    fieldval = Mid$(fieldval, 1, Len(fieldval) - 1)
                End If

                If Len(Trim(loctitle)) > MAXTITLELEN Then
                    optionTitle = Mid$(loctitle & vbNullString, 1, MAXTITLELEN)
                Else
                    optionTitle = Trim$(loctitle) & vbNullString
                End If

                ' Quotes in the code are doubled for the SQL literal. An unknown code leaves tstr
                ' empty, so no row is added.
                Dim recset As DataSet = Transaction.OpenRecordset("SELECT * FROM impairment WHERE code = '" & Replace(fieldval, "'", "''") & "'", ModuleDictConn)

                If recset.Tables("BASE").Rows.Count > 0 Then
                    tstr = recset.Tables("BASE").Rows(0).Item("description")
                End If
                recset.Dispose()

                optionText = tstr

                If Trim$(optionText) & vbNullString <> vbNullString Then
                    locrptorder = locrptorder + 1
                    r = New clsDataRpt
                    r.AssessID = CurrentCase
                    r.ScreenID = locgrporder
                    r.OrderID = locrptorder

                    If prnheadrflg Then prnheadrflg = False : r.ReptHeadr = newHeadrStr Else r.ReptHeadr = Nothing
                    r.ReptTitle = optionTitle
                    r.ReptData = optionText
                    RptCollection.Add(r, r.OrderID & vbNullString)
                    r = Nothing
                End If

            ' A title of exactly "EXPORT" (after trimming) ends the call with no row. Otherwise
            ' values over MAXNOTELEN characters are wrapped at 65 instead of 120.
            Case "30", "32", "34", "35", "37"
                optionTitle = Nothing
                optionText = Nothing

                If Trim(loctitle) = "EXPORT" Then
                    Exit Sub
                End If

                'Assign header row and results row seperately to shorten the line length
                tstr3 = Trim(fieldval & vbNullString)

                If Len(Trim(loctitle)) > MAXTITLELEN Then
                    optionTitle = Mid$(loctitle & vbNullString, 1, MAXTITLELEN)
                Else
                    optionTitle = Trim$(loctitle) & vbNullString
                End If

                If Len(Trim(tstr3)) > MAXNOTELEN Then
                    optionText = PrintJustify(tstr3 & vbNullString, MAXNOTELEN)
                Else
                    optionText = Trim$(tstr3) & vbNullString
                End If


                If Trim$(optionText) & vbNullString <> vbNullString Then
                    locrptorder = locrptorder + 1
                    r = New clsDataRpt
                    r.AssessID = CurrentCase
                    r.ScreenID = locgrporder
                    r.OrderID = locrptorder
                    If prnheadrflg Then prnheadrflg = False : r.ReptHeadr = newHeadrStr Else r.ReptHeadr = Nothing
                    r.ReptTitle = optionTitle
                    r.ReptData = optionText
                    RptCollection.Add(r, r.OrderID & vbNullString)
                    r = Nothing
                End If

            ' The title is a space, the field title, and the first fielddata entry in parentheses,
            ' padded to 41 and followed by ": ". "Weight" with "lbs" gives " Weight(lbs)" plus 29
            ' spaces and ": ". Short values get a two-space prefix, because LJust returns "  "
            ' unchanged when indent is 0.
            Case "16"
                tstr = ParseChar(tempdict & vbNullString, 0, ";")
                optionTitle = LJust(Space(1) & loctitle & vbNullString & "(" & tstr & ")", 41) & ": "


                If Len(Trim(fieldval)) <= MAXRPTLEN Then
                    optionText = LJust("  ", indent) & fieldval
                Else
                    optionText = PrintJustify(fieldval & vbNullString, MAXRPTLEN)
                End If

                If Trim$(optionText) & vbNullString <> vbNullString Then
                    locrptorder = locrptorder + 1
                    r = New clsDataRpt
                    r.AssessID = CurrentCase
                    r.ScreenID = locgrporder
                    r.OrderID = locrptorder

                    If prnheadrflg Then prnheadrflg = False : r.ReptHeadr = newHeadrStr Else r.ReptHeadr = Nothing
                    r.ReptTitle = optionTitle
                    r.ReptData = optionText
                    RptCollection.Add(r, r.OrderID & vbNullString)
                    r = Nothing
                End If

                Exit Sub
            ' Plain text fields use the same truncation and wrapping as option fields, without any
            ' lookup.
            Case "4", "21"
                Dim title As String = Nothing
                Dim data As String = Nothing
                If Len(Trim(loctitle)) <= MAXTITLELEN And Len(Trim(fieldval)) <= MAXRPTLEN Then
                    title = Trim$(loctitle) & vbNullString
                    data = Trim$(fieldval)
                ElseIf (Len(Trim(loctitle)) > MAXTITLELEN) And (Len(Trim(fieldval)) <= MAXRPTLEN) Then
                    title = Mid$(loctitle & vbNullString, 1, MAXTITLELEN)
                    data = Trim$(fieldval)
                ElseIf (Len(Trim(loctitle)) <= MAXTITLELEN) And (Len(Trim(fieldval)) > MAXRPTLEN) Then
                    title = Trim$(loctitle) & vbNullString
                    data = PrintJustify(Trim(fieldval) & vbNullString, MAXRPTLEN)
                Else
                    title = Mid$(loctitle & vbNullString, 1, MAXTITLELEN)
                    data = PrintJustify(Trim(fieldval) & vbNullString, MAXRPTLEN)
                End If

                'Assign header row and results rows seperately to shorten the line length

                If Trim$(data) & vbNullString <> vbNullString Then
                    locrptorder = locrptorder + 1

                    r = New clsDataRpt
                    r.AssessID = CurrentCase
                    r.ScreenID = locgrporder
                    r.OrderID = locrptorder
                    If prnheadrflg Then prnheadrflg = False : r.ReptHeadr = newHeadrStr Else r.ReptHeadr = Nothing
                    r.ReptTitle = title
                    r.ReptData = data
                    RptCollection.Add(r, r.OrderID & vbNullString)
                    r = Nothing
                End If

            ' Any other edit type yields no row.
            Case Else
                Exit Sub
        End Select

        Exit Sub
' fieldval is cleared on error, and through ByRef the caller's variable is cleared too.
errexit:
        fieldval = vbNullString

        If ShowErrors Then
            MsgBox("Error in GetModuleData:  " & Err.Description)
        Else
            Resume Next
        End If
        Exit Sub


    End Sub

    ''' <summary>
    ''' Adds two rows from the given module-table row: the last entry date and the data entry time.
    ''' Each title is padded to 20 characters and each value to 13, with no header text. Returns
    ''' True when both rows are added.
    ''' </summary>
    Private Function GenerateAssessmentHeader(ByRef tempdyna As DataSet, ByRef locQID As String, ByRef locrptorder As Integer, ByRef locgrporder As Integer, ByRef RptCollection As Collection, currentRow As Integer) As Boolean

        Dim r As clsDataRpt
        GenerateAssessmentHeader = False

        On Error GoTo errorhandler

        'print assessment date
        locrptorder = locrptorder + 1
        r = New clsDataRpt
        r.AssessID = locQID
        r.ScreenID = locgrporder
        r.OrderID = locrptorder
        r.ReptHeadr = Nothing
        ' "Last entry Date:" is 16 characters, so LJust adds 4 spaces.
        r.ReptTitle = LJust("Last entry Date:", 20)
        r.ReptData = LJust(tempdyna.Tables("BASE").Rows(currentRow).Item("ABSTDATE") & "", 13)
        RptCollection.Add(r, r.OrderID & vbNullString)
        r = Nothing

        locrptorder = locrptorder + 1
        r = New clsDataRpt
        r.AssessID = locQID
        r.ScreenID = locgrporder
        r.OrderID = locrptorder
        r.ReptHeadr = Nothing
        r.ReptTitle = LJust("Data entry Time:", 20)
        r.ReptData = LJust(tempdyna.Tables("BASE").Rows(currentRow).Item("revtime") & "", 13)
        RptCollection.Add(r, r.OrderID & vbNullString)
        r = Nothing

        GenerateAssessmentHeader = True
        Exit Function
errorhandler:
        If ShowErrors Then
            MsgBox("An error has occurred in GenerateAssessmentHeader.  Please see your System Administrator." & vbNewLine & "Error:" & Err.Description & " (" & Trim$(Str(Err.Number)) & ")", MessageBoxIcon.Error)
        Else
            Resume Next
        End If
        GenerateAssessmentHeader = False
        Exit Function

    End Function

    ''' <summary>
    ''' Returns the position of the last locChar at or before position num, as the place to break a
    ''' line. For "alpha beta gamma" with num 10, it scans back from the "a" at 10 to the space at 6
    ''' and returns 6. When no match is found above position 1, it returns num, giving a hard cut at
    ''' the width. An error returns 0.
    ''' </summary>
    Private Function FindStringCutoff(ByVal word As String, ByRef num As Integer, ByRef locChar As String) As Integer

        Dim tempstr As String
        Dim r As Integer

        On Error GoTo errorhandler

        For r = num To 1 Step -1
            tempstr = Mid$(word, r, 1)
            If tempstr = locChar Or r <= 1 Then
                Exit For
            End If
        Next

        If r > 1 Then
            FindStringCutoff = r
        Else
            FindStringCutoff = num
        End If

        Exit Function
errorhandler:

    End Function


    ''' <summary>
    ''' Pads a with trailing spaces to width b. A string already longer than b is returned
    ''' unchanged, never cut.
    ''' </summary>
    Private Function LJust(ByVal a As String, ByVal b As Integer) As String

        On Error GoTo errorhandler

        If (b - Len(a)) < 0 Then
            LJust = a
        Else
            LJust = a & Space(b - Len(a))
        End If

        Exit Function
errorhandler:

    End Function

    ''' <summary>
    ''' Wraps rptstr into lines of at most num characters, each padded to num and joined by CR LF.
    ''' It breaks at the last space within the width, or at a CR LF that falls inside it. "alpha
    ''' beta gamma" with num 10 gives "alpha" padded to 10, then CR LF, then "beta gamma". The final
    ''' Trim removes only outer spaces, so the last line keeps no padding.
    ''' </summary>
    Private Function PrintJustify(ByRef rptstr As String, ByRef num As Integer) As String

        Dim Found As String
        Dim str1, str2 As Integer
        Dim tstr As String = Nothing
        Dim tstr1 As String
        Dim sum As String
        Dim tchar As String = Nothing
        Dim tchar2 As String = Nothing

        On Error GoTo errorhandler

        PrintJustify = vbNullString
        Found = InStr(rptstr, vbCr)
        str2 = InStr(rptstr, vbLf)

        tstr = Trim(rptstr)
        ' Loops while the remainder is too long or still contains a CR, so embedded line breaks
        ' split lines even in short text.
        Do While Len(tstr) > num Or Found > 0

            ' A CR LF counts as the break only when its LF directly follows the first CR and lies
            ' within the width; otherwise the cut falls at the last space.
            If str2 = Found + 1 And str2 <= num Then
                str1 = str2
            Else
                str1 = FindStringCutoff(tstr, num, Space(1))
            End If

            tstr1 = Mid$(tstr, 1, str1)


            tchar = Mid$(tstr1, Len(tstr1) - 1, 1)
            tchar2 = Mid$(tstr1, Len(tstr1), 1)

            ' A trailing CR LF is dropped so that the line stays left-justified.
            If tchar = vbCr And tchar2 = vbLf Then
                If Len(tstr1) > 2 Then
                    tstr1 = Mid$(tstr1, 1, Len(tstr1) - 2)
                Else
                    tstr1 = Mid$(tstr1, 1, Len(tstr1))
                End If
            End If


            sum = sum & LJust(Trim(tstr1), num) & vbCr & vbLf
            ' A length of 9999 takes the rest of the string for the next pass.
            tstr = Mid$(tstr, str1 + 1, 9999)

            Found = InStr(tstr, vbCr)
            str2 = InStr(tstr, vbLf)

        Loop
        tstr1 = tstr
        If tstr1 <> vbNullString Then

            ' A trailing CR LF is dropped so that the line stays left-justified.
            If Len(tstr1) > 2 Then
                tchar = Mid$(tstr1, Len(tstr1) - 1, 1)
                tchar2 = Mid$(tstr1, Len(tstr1), 1)
                If tchar = vbCr And tchar2 = vbLf Then
                    tstr1 = Mid$(tstr1, 1, Len(tstr1) - 2)
                Else
                    tstr1 = Mid$(tstr1, 1, Len(tstr1))
                End If
            End If
        End If
        PrintJustify = Trim(sum) & Trim$(LJust(Trim(tstr1), num))

        Exit Function
' Any error shows a message regardless of ShowErrors and returns an empty string.
errorhandler:
        PrintJustify = vbNullString

        MsgBox("an error occurred in PrintJustify.  Please see your System Administrator." & vbNewLine & "Error:" & Err.Description & " (" & Trim$(Str(Err.Number)) & ")", MessageBoxIcon.Error)

    End Function

    ''' <summary>
    ''' Splits loceditdata into lfile, ltable, lstr and lcode (entries 0 to 3 of a semicolon list),
    ''' then checks that the file exists, first under locdir and then under locapppath. When the
    ''' file is found only under the application path, locdir is changed to that path through ByRef.
    ''' If neither location has it, a message is shown for each missing path and False is returned.
    ''' </summary>
    Private Function InitializeExternalList(ByRef loceditdata As String, ByRef lfile As String, ByRef ltable As String, ByRef lstr As String, ByRef lcode As String, ByRef locdir As String, ByRef locapppath As String) As Boolean

        On Error GoTo errexit

        lfile = ParseChar(loceditdata & vbNullString, 0, ";")
        ltable = ParseChar(loceditdata & vbNullString, 1, ";")
        lstr = ParseChar(loceditdata & vbNullString, 2, ";")
        lcode = ParseChar(loceditdata & vbNullString, 3, ";")

        If My.Computer.FileSystem.FileExists(locdir & lfile) Then
            InitializeExternalList = True
            Exit Function
        Else
            If My.Computer.FileSystem.FileExists(locapppath & vbNullString & lfile) Then
                locdir = locapppath & vbNullString
                InitializeExternalList = True
                Exit Function
            Else
                If Not My.Computer.FileSystem.FileExists(locdir & lfile) Then
                    MsgBox("Option (External) file " & locdir & lfile & " does not exist.", MessageBoxIcon.Error)
                End If
                If Not My.Computer.FileSystem.FileExists(locapppath & vbNullString & lfile) Then
                    MsgBox("Option (External) file " & locapppath & vbNullString & lfile & " does not exist.", MessageBoxIcon.Error)
                End If
                InitializeExternalList = False
                Exit Function
            End If
        End If
        Exit Function
errexit:
        InitializeExternalList = False
        Exit Function
    End Function

End Module
