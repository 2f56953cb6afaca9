' Fills a three-page PDF form from one assessment record and hands it to an external reader for
' printing. PrintIRFPAIForms loads the record's export string and passes it to Print_IRFPAI.
' Print_IRFPAI parses that string into IRFPAI_vars, builds three module-level collections of field
' mappings, and writes an FDF file into a temp folder beside a copy of the blank PDF. It then
' starts the reader with print arguments. In each collection, index 1 holds only the form name,
' and later items hold a field name and an optional byte position read from the printer table, so
' Print_IRFPAI_Form reads from index 2.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Module basIRFPAIprint

    ''' <summary>
    ''' Shared by every routine here and recreated on each Print_IRFPAI call. Item 1 is a
    ''' clsAdobePrint carrying only formname, and each further item maps one printer-table row.
    ''' </summary>
    Private pr_fullpage1 As Collection
    Private pr_fullpage2 As Collection
    Private pr_fullpage3 As Collection

    ''' <summary>
    ''' Looks up the row for basModuleShare.CurrentQID and prints it; when no row matches, nothing
    ''' happens and no message is shown.
    ''' </summary>
    Public Sub PrintIRFPAIForms(ByVal locQID As String)
        Dim rs As DataSet
        Dim pr_exportstring As String

        pr_exportstring = vbNullString
        ' Doubling single quotes keeps the ID inside one SQL string literal.
        rs = Transaction.OpenRecordset("SELECT * FROM " & basModuleShare.ModuleName & " WHERE qid='" & Replace(basModuleShare.CurrentQID, "'", "''") & "'", basModuleShare.ModuleDataConn)
        If rs.Tables("BASE").Rows.Count > 0 Then
            With rs.Tables("BASE").Rows(0)
                ' Appending vbNullString turns a null column into an empty string.
                pr_exportstring = .Item("IRFEXPRT") & vbNullString
                Dim actionval = .Item("ACTIONRS") & vbNullString
                ' Only action codes 3, 5 or 6 count as complete; any other value, including empty,
                ' shows the warning but printing still goes ahead.
                If Not (actionval = "3" Or actionval = "5" Or actionval = "6") Then
                    Share.MsgBox("Assessment is not complete, printing will proceed with incomplete data.", MessageBoxIcon.Hand)
                End If
            End With
            rs.Dispose()

            ' Both database flags are True, so field 5b is read from the module table, and the
            ' temp folder is the data path's Temp subfolder.
            Call Print_IRFPAI(
                pr_exportstring, basModuleShare.CurrentQID, True, True,
                My.MySettings.Default.adobeLocation, True, True,
                Share.QualifyPath(My.MySettings.Default.DataPath) & "Temp\")
        End If
    End Sub

    ''' <summary>
    ''' Returns True only once the reader process has started; every earlier exit leaves it False
    ''' after showing a message or stopping quietly.
    ''' </summary>
    Public Function Print_IRFPAI(
    ByVal locexportstring As String, ByVal locQID As String, ByVal gomdb As Boolean, ByVal ShowProgress As Boolean,
    ByVal AcrobatPathFilename As String, _
    ByVal use_fentavel_mdb As Boolean, ByVal mysessionprintsilent As Boolean, ByVal ctemppath As String) As Boolean

        Dim strResponse As String = Nothing
        On Error GoTo CatchError

        Dim AcrobatPath As String

        Dim validator As IRF_PAI_Validation.clsIRFPAIValidate
        validator = New IRF_PAI_Validation.clsIRFPAIValidate()
        ' Fills IRFPAI_vars from the export string; Print_IRFPAI_Form later looks up Data, length,
        ' fld_type and range there by field name.
        Call validator.Init_ArrayData_from_1260String(locexportstring, IRFPAI_vars, Public_SAPI)
        validator = Nothing

        Print_IRFPAI = False

        AcrobatPath = AcrobatPathFilename

        ' Printing stops when the configured path is empty or when strResponse comes back empty
        ' from Parse_Dir.
        Parse_Dir(AcrobatPath, strResponse)

        If AcrobatPath = vbNullString Or strResponse = vbNullString Then
            Share.MsgBox("Printing disabled; the location of the Acrobat Reader must be specified by the Systems Administrator.", MsgBoxStyle.Critical)
            System.Windows.Forms.Cursor.Current = Cursors.Default
            Exit Function
        End If


        On Error GoTo CatchError

        ' These must exist before Print_IRFPAI_Build_Collections runs, because
        ' InitializeIRFPAIPrintCollections adds the name item to each one.
        pr_fullpage1 = New Collection
        pr_fullpage2 = New Collection
        pr_fullpage3 = New Collection


        'IRFPAI PRINT


        Dim select_forms As String
        Dim form_mdbfile As String

        ' On success this yields "fullpage1;fullpage2;fullpage3;"; a page whose name is missing
        ' from the list is skipped rather than failed.
        select_forms = Print_IRFPAI_Build_Collections()

        form_mdbfile = "IRFPAIFORM.PDF"
        Dim fileOfIrfpaiBlank As String
        ' The blank form ships in the application's startup folder.
        fileOfIrfpaiBlank = Share.QualifyPath(System.Windows.Forms.Application.StartupPath) & form_mdbfile

        ' In this system's separators: the reader's start folder and arguments are not mapped as file paths are.
        ctemppath = Replace(Share.QualifyPath(ctemppath), "\", IO.Path.DirectorySeparatorChar)

        If (Not My.Computer.FileSystem.DirectoryExists(ctemppath)) Then
            My.Computer.FileSystem.CreateDirectory(ctemppath)
        End If

        ' The temp copy is created when absent and replaced when its timestamp differs from the
        ' shipped file, so edits to the blank reach the next print.
        If (Not My.Computer.FileSystem.FileExists(ctemppath & form_mdbfile)) Then
            FileCopy(fileOfIrfpaiBlank, ctemppath & form_mdbfile)
        Else
            If FileDateTime(fileOfIrfpaiBlank) <> FileDateTime(ctemppath & form_mdbfile) Then
                Kill(ctemppath & form_mdbfile)
                FileCopy(fileOfIrfpaiBlank, ctemppath & form_mdbfile)
            End If
        End If

        'OPEN THE FDF FILE
        If (My.Computer.FileSystem.FileExists(ctemppath & "ACROIRF.FDF")) Then
            ' Removes any FDF left from an earlier print before a new one is written.
            Kill(ctemppath & "ACROIRF.FDF")
        End If

        Dim outstream As System.IO.StreamWriter = New System.IO.StreamWriter(ctemppath & "ACROIRF.FDF")
        Dim success_irfpai As Boolean

        ' The FDF's /F entry gives only the bare file name, which a reader resolves against the
        ' FDF's own folder; that is why the blank is copied into ctemppath.
        success_irfpai = Print_IRFPAI_Forms(select_forms, gomdb, outstream, form_mdbfile, use_fentavel_mdb, locQID)

        ' Closed before the result is checked, so the file is flushed and released on both paths.
        outstream.Close()

        If Not success_irfpai Then
            System.Windows.Forms.Cursor.Current = Cursors.Default
            Exit Function
        End If

        'OUTPUT THE STREAM
        If (Not My.Computer.FileSystem.FileExists(AcrobatPath & "ACRORD32.EXE")) Then
            ' The folder is joined directly to the file name, so AcrobatPath has to end with a
            ' separator.
            Share.MsgBox("Acrobat Reader file " & AcrobatPath & "ACRORD32.EXE does not exist.", MessageBoxIcon.Hand)
            System.Windows.Forms.Cursor.Current = Cursors.Default
            Exit Function
        End If

        Dim oproc As New System.Diagnostics.Process
        Dim startinfo As New System.Diagnostics.ProcessStartInfo

        With startinfo
            .FileName = AcrobatPath & "AcroRd32.EXE"
            ' Running from the temp folder keeps the FDF and the blank PDF in the reader's working
            ' directory.
            .WorkingDirectory = ctemppath
        End With

        ' Silent mode passes /t with the printer details in a hidden window; otherwise /p opens
        ' the file in a normal window.
        If My.MySettings.Default.silentPrinting Then
            Dim acrobat_version As String
            Dim printer_name As String
            Dim printerPath As String

            printerPath = Nothing
            printer_name = Nothing
            acrobat_version = Nothing

            'GET INFO ABOUT THE PRINTER
            GetPrinterInfo(printerPath, printer_name, acrobat_version)

            With startinfo
                ' Every argument is quoted so that paths with spaces stay whole, e.g. ` /t
                ' "…\Temp\ACROIRF.FDF" "path" "name" "version"`.
                .Arguments = " /t " & """" & ctemppath & "ACROIRF.FDF" & """" & Space(1) & """" & printerPath & """" & " " & """" & printer_name & """" & " " & """" & acrobat_version & """"
                .WindowStyle = ProcessWindowStyle.Hidden
            End With
        Else
            With startinfo
                .Arguments = " /p " & """" & ctemppath & "ACROIRF.FDF" & """"
                .WindowStyle = ProcessWindowStyle.Normal
            End With
        End If

        With oproc
            .StartInfo = startinfo
            ' The process is not waited on; success means only that it started.
            .Start()
        End With

        Print_IRFPAI = True

        ' Released only on this path; after an early exit they stay until the next call replaces
        ' them.
        pr_fullpage1 = Nothing
        pr_fullpage2 = Nothing
        pr_fullpage3 = Nothing

        System.Windows.Forms.Cursor.Current = Cursors.Default

        Exit Function
' Any runtime error shows its text and leaves the result False.
CatchError:
        Share.MsgBox(VB.Err.Description, MessageBoxIcon.Hand)
    End Function

    ''' <summary>
    ''' Starting from Nothing, each concatenation appends a page name, giving
    ''' "fullpage1;fullpage2;fullpage3;". Names are appended even when a build fails, because
    ''' Print_IRFPAI_Build_Collection handles its own errors.
    ''' </summary>
    Function Print_IRFPAI_Build_Collections() As Object

        On Error GoTo CatchError
        Print_IRFPAI_Build_Collections = Nothing

        InitializeIRFPAIPrintCollections()
        Print_IRFPAI_Build_Collections = Nothing
        Call Print_IRFPAI_Build_Collection(pr_fullpage1)
        Print_IRFPAI_Build_Collections = Print_IRFPAI_Build_Collections & "fullpage1;"
        Call Print_IRFPAI_Build_Collection(pr_fullpage2)
        Print_IRFPAI_Build_Collections = Print_IRFPAI_Build_Collections & "fullpage2;"
        Call Print_IRFPAI_Build_Collection(pr_fullpage3)
        Print_IRFPAI_Build_Collections = Print_IRFPAI_Build_Collections & "fullpage3;"

        System.Windows.Forms.Cursor.Current = Cursors.Default()

        Exit Function
' An error here returns whatever list was built so far.
CatchError:

    End Function

    ''' <summary>
    ''' Takes the form name from item 1 and finds that form's formid from the first printer row in
    ''' objectid order. It then appends one item per row with that formid, also in objectid order.
    ''' When no row matches, Rows(0) raises, and the collection keeps only its name item.
    ''' </summary>
    Public Sub Print_IRFPAI_Build_Collection(ByRef locColl As Collection)
        Dim rs As DataSet
        Dim locFormId As String
        On Error GoTo CatchError
        'get form id
        rs = Transaction.OpenRecordset("SELECT formid FROM printer WHERE formname='" & Trim(locColl.Item(1).formname) & "' ORDER BY objectid", basModuleShare.ModulePrinterConn)
        locFormId = rs.Tables("BASE").Rows(0).Item("formid")
        rs.Dispose()
        'get fields
        rs = Transaction.OpenRecordset("SELECT * FROM printer WHERE formid=" & locFormId & " ORDER BY objectid", basModuleShare.ModulePrinterConn)
        For i As Integer = 0 To rs.Tables("BASE").Rows.Count - 1
            With rs.Tables("BASE").Rows(i)
                Dim locprintobject As clsAdobePrint
                locprintobject = New clsAdobePrint()
                ' Field names are trimmed and upper-cased; locbyte is empty when the byte column
                ' is null.
                locprintobject.fieldname = Trim(VB.UCase(.Item("fieldname") & vbNullString))
                locprintobject.locbyte = .Item("byte") & vbNullString
                Call locColl.Add(locprintobject, Nothing, Nothing, Nothing)
                locprintobject = Nothing
            End With
        Next i
        rs.Dispose()
        System.Windows.Forms.Cursor.Current = Cursors.Default()
        Exit Sub
CatchError:
        Share.MsgBox(VB.Err.Description, MessageBoxIcon.Hand)
    End Sub

    ''' <summary>
    ''' Writes the FDF header, then each page's fields, then the trailer. The first page that
    ''' returns False stops the writing and leaves the file partial, and the False result keeps the
    ''' caller from starting the reader.
    ''' </summary>
    Public Function Print_IRFPAI_Forms(ByVal locforms As String, ByVal domdbs As Boolean, ByVal writer As System.IO.StreamWriter, ByVal locFormName As String, ByVal use_fentavel_mdb As Boolean, ByVal locQID As String) As Object
        On Error GoTo CatchError
        Print_IRFPAI_Forms = False

        writer.WriteLine("%FDF-1.2")
        writer.WriteLine("1 0 obj")
        writer.WriteLine("<<")
        writer.WriteLine("/FDF << /Fields [ ")

        If Not Print_IRFPAI_Form(pr_fullpage1, locforms, domdbs, writer, use_fentavel_mdb, locQID) Then
            System.Windows.Forms.Cursor.Current = Cursors.Default
            Exit Function
        End If
        If Not Print_IRFPAI_Form(pr_fullpage2, locforms, domdbs, writer, use_fentavel_mdb, locQID) Then
            System.Windows.Forms.Cursor.Current = Cursors.Default
            Exit Function
        End If
        If Not Print_IRFPAI_Form(pr_fullpage3, locforms, domdbs, writer, use_fentavel_mdb, locQID) Then
            System.Windows.Forms.Cursor.Current = Cursors.Default
            Exit Function
        End If

        ' /F names the PDF that the fields are applied to.
        writer.WriteLine(" ] /F (" & locFormName & ") >>")
        writer.WriteLine(">>")
        writer.WriteLine("endobj")
        writer.WriteLine("trailer")
        writer.WriteLine("<<")
        writer.WriteLine("/Root 1 0 R")
        writer.WriteLine(vbNullString)
        writer.WriteLine(vbNullString)
        writer.WriteLine(">>")
        writer.WriteLine("%%EOF")

        Print_IRFPAI_Forms = True

        System.Windows.Forms.Cursor.Current = Cursors.Default

        Exit Function

CatchError:
        Share.MsgBox(VB.Err.Description, MessageBoxIcon.Hand)
    End Function

    ''' <summary>
    ''' Writes one FDF field entry per mapped field of a page and returns False only through the
    ''' error handler.
    ''' </summary>
    Public Function Print_IRFPAI_Form(ByVal locColl As Collection, ByVal locforms As String, ByVal domdb As Boolean, ByVal writer As System.IO.StreamWriter, ByVal use_fentavel_mdb As Boolean, ByVal locQID As String) As Boolean
        Dim locFieldValue As String
        Dim i As Integer, j As Integer, adoRs As DataSet = Nothing
        Dim strstring As String = Nothing, numonly As Boolean
        Dim locFieldName As String
        Dim tempstring(9) As String

        On Error GoTo CatchError
        ' Matching ";name;" against the list with a leading ";" stops one page name from matching
        ' inside another.
        If Not VB.InStr(";" & locforms, ";" & Trim(locColl.Item(1).formname) & ";") > 0 Then
            Print_IRFPAI_Form = True
            System.Windows.Forms.Cursor.Current = Cursors.Default
            Exit Function
        End If
        ' Field 5b comes from the module table and is not taken from the export string;
        ' tempstring(1) is the only slot used.
        If domdb Then
            If use_fentavel_mdb And Not locQID = vbNullString Then
                adoRs = Transaction.OpenRecordset("SELECT IRF5b FROM " & basModuleShare.ModuleName & " WHERE qid='" & Replace(locQID, "'", "''") & "'", basModuleShare.ModuleDataConn)
                If adoRs.Tables("BASE").Rows.Count > 0 Then
                    tempstring(1) = Trim(adoRs.Tables("BASE").Rows(0).Item("irf5b") & vbNullString)
                End If
                adoRs.Dispose()
            Else
                tempstring(1) = Nothing
            End If
        End If
        ' Starts at 2 to skip the name-only item.
        For j = 2 To locColl.Count
            locFieldName = Trim(locColl.Item(j).fieldname)
            'get value
            If VB.UCase(locFieldName) = "DATA_END" Or (locFieldName = vbNullString) Then
                locFieldValue = vbNullString
            ElseIf VB.UCase(locFieldName) = "5B" Then
                If domdb Then
                    locFieldValue = tempstring(1)
                Else
                    locFieldValue = Nothing
                End If
            Else
                ' The value is right-trimmed and then padded back to its declared length, so byte
                ' positions index a fixed-width value: Data "12" with length 4 becomes "12  ", and
                ' locbyte 2 picks "2".
                locFieldValue = RTrim(IRFPAI_vars.Item(locFieldName).Data & vbNullString)
                If VB.Len(locFieldValue) < IRFPAI_vars.Item(locFieldName).length Then
                    locFieldValue = locFieldValue & Space(IRFPAI_vars.Item(locFieldName).length - VB.Len(locFieldValue))
                End If
                If Not Trim(locColl.Item(j).locbyte) = vbNullString Then
                    locFieldValue = VB.Mid(locFieldValue, Int(locColl.Item(j).locbyte), 1)
                End If
                ' For CHECKLIST fields, "1" becomes "x" and "0" becomes a blank; other values pass
                ' through unchanged.
                If Trim(IRFPAI_vars.Item(locFieldName).fld_type) = "CHECKLIST" Then
                    If locFieldValue = "1" Then
                        locFieldValue = "x"
                    ElseIf locFieldValue = "0" Then
                        locFieldValue = Space(1)
                    End If
                End If

                ' Applies to whole, non-blank CODE fields without a hyphen whose range names none
                ' of the three keywords. When every non-space character is a digit, leading zeros
                ' are dropped: "007" gives Val 7, Str " 7", trimmed to "7".
                If (Trim(IRFPAI_vars.Item(locFieldName).fld_type) = "CODE") And (VB.InStr(VB.UCase(IRFPAI_vars.Item(locFieldName).range), "ICD-9") = 0) And (VB.InStr(VB.UCase(IRFPAI_vars.Item(locFieldName).range), "IMPAIRMENT") = 0) And (VB.InStr(VB.UCase(IRFPAI_vars.Item(locFieldName).range), "LEADZERO") = 0) _
                    And (Trim(locColl.Item(j).locbyte) = vbNullString) And (Not (Trim(locFieldValue) = vbNullString)) And (VB.InStr(Trim(locFieldValue), "-") = 0) Then
                    numonly = True
                    For i = 1 To VB.Len(locFieldValue)
                        If (Not (Trim(VB.Mid(locFieldValue, i, 1)) = vbNullString)) Then
                            If (VB.InStr("0123456789", VB.Mid(locFieldValue, i, 1)) = 0) Then
                                numonly = False
                            End If
                        End If
                    Next i
                    If numonly Then
                        locFieldValue = Trim(Str(Val(locFieldValue)))
                    End If
                End If
                ' COUNT values are normalised the same way, e.g. "05" becomes "5"; Val stops at
                ' the first non-numeric character, so "5a" becomes "5".
                If Trim(IRFPAI_vars.Item(locFieldName).fld_type) = "COUNT" And Not (Trim(locFieldValue) = vbNullString) Then
                    locFieldValue = Trim(Str(Val(locFieldValue)))
                End If
                'values made up only of & or only of * print as a blank
                If locFieldValue = StrDup(Len(locFieldValue), "&") Or locFieldValue = StrDup(Len(locFieldValue), "*") Then locFieldValue = Space(1)
            End If
            'replace () in the value
            If VB.InStr(locFieldValue, ")") > 0 Or VB.InStr(locFieldValue, "(") > 0 Then
                strstring = vbNullString
                For i = 1 To VB.Len(locFieldValue)
                    If VB.Mid(locFieldValue, i, 1) = "(" Or VB.Mid(locFieldValue, i, 1) = ")" Then
                        strstring = strstring & VB.Space(1)
                    Else
                        strstring = strstring & VB.Mid(locFieldValue, i, 1)
                    End If
                Next i
                locFieldValue = strstring
            End If
            ' An empty branch, so these rows write nothing.
            If VB.UCase(locFieldName) = "DATA_END" Or locFieldName = vbNullString Then
            ElseIf Not Trim(locColl.Item(j).locbyte) = vbNullString Then
                ' Byte-specific fields get "_SS" plus the byte number, e.g. field ABC with byte 3
                ' becomes "ABC_SS3".
                writer.WriteLine("<< /T (" & Trim(locColl.Item(j).fieldname) & "_SS" & Trim(locColl.Item(j).locbyte) & ")/V (")
                writer.WriteLine(locFieldValue & ") >> ")
            Else
                writer.WriteLine("<< /T (" & Trim(locColl.Item(j).fieldname) & ")/V (")
                writer.WriteLine(locFieldValue & ") >> ")
            End If
        Next j
        Print_IRFPAI_Form = True
        System.Windows.Forms.Cursor.Current = Cursors.Default
        Exit Function


' Shows the error and returns the default False, which stops Print_IRFPAI_Forms.
CatchError:
        Share.MsgBox(VB.Err.Description, MessageBoxIcon.Hand)

    End Function

    ''' <summary>
    ''' Puts the name-only item at index 1 of each collection; Resume Next means a failed Add is
    ''' passed over without a message.
    ''' </summary>
    Public Sub InitializeIRFPAIPrintCollections()
        On Error Resume Next
        'Initialize FULLPAGE1 COLLECTION
        Dim locevent As New clsAdobePrint
        locevent.formname = "fullpage1"
        Call pr_fullpage1.Add(locevent, Nothing, Nothing, Nothing)
        locevent = Nothing
        locevent = New clsAdobePrint
        locevent.formname = "fullpage2"
        Call pr_fullpage2.Add(locevent, Nothing, Nothing, Nothing)
        locevent = Nothing
        locevent = New clsAdobePrint
        locevent.formname = "fullpage3"
        Call pr_fullpage3.Add(locevent, Nothing, Nothing, Nothing)
        locevent = Nothing
    End Sub

End Module
