Imports System.IO
Imports IRF_PAI_Validation
Imports Mono.Data.Sqlite

''' <summary>
''' The record-validation library (001) through its public classes, on the shipped dictionary.
''' </summary>
Public Class ValidationTests

    ' Job 1: the dictionary's three layouts are loaded, with start positions added up in export order.
    <Fact>
    Public Sub LoadCollectionsFillsTheThreeLayouts()
        Dim dict As clsIRFPAIValidate = LoadedDictionary()
        Assert.Equal(49, dict.IRFPAIVars.Count)
        ' StartPos is 1-based, so field 12 at 307 is the same slot the database-row test reads
        ' with Mid(record, 307, 8); widening any earlier field shifts it.
        Assert.Equal(307, dict.IRFPAIVars("12").StartPos)
        Assert.Equal("IRF12", dict.IRFPAIVars("12").fieldname)
        Assert.Equal(7, dict.IRFPAIVars("CORRECTION_NUM").edittype)
        ' Header and trailer variables expose start_pos while data variables expose StartPos;
        ' DATA_END at 1258 leaves the '%' followed by CrLf to fill the 1260 characters, as the
        ' built record's last three characters show.
        Assert.Equal(1258, dict.HeaderVars("DATA_END").start_pos)
        Assert.Equal(3, dict.TrailerVars("TOT_REC").start_pos)
    End Sub

    ' Job 2: a whole file is checked and the report lists each accepted record's errors; a short line is
    ' reported and not counted.
    <Fact>
    Public Sub FileCheckWritesTheErrorReport()
        ' A GUID-named folder keeps repeated or parallel runs from sharing an input or report
        ' file.
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "irfcheck" & Guid.NewGuid.ToString("N"))).FullName
        Dim infile As String = Path.Combine(folder, "in.txt")
        Dim outfile As String = Path.Combine(folder, "out.txt")
        ' The short third line is rejected, so the four checked records are the header, the two
        ' data records and the trailer, which matches the trailer count of 4.
        File.WriteAllLines(infile, {HeaderRecord(), DataRecord(), "B2 short", DataRecord("8=7"), TrailerRecord(4)})
        Dim easy As New clsEasyValidate
        easy.Error_Check_IRFPAI_File(infile, outfile, False, BinFolder)
        Dim report As String() = File.ReadAllLines(outfile)
        Assert.Contains("Error(s) for a header record (Line 1):", report)
        Assert.Contains("Error(s) for an assessment record.  (PC0001, line 4):", report)
        Assert.Contains("The data on line 3 is not 1260 in length.  Ignoring.", report)
        Assert.Contains("   ERROR:  The value is out of range. (7) (8.Sex)", report)
        ' Three of the four accepted records print None; only the record with field 8 set to 7
        ' lists an error.
        Assert.Equal(3, report.Count(Function(l) l = "   None"))
        Assert.Contains("Error Check Complete.  Checked 4 records.", report)

        ' Without the header check a file may start with a data record; with extra data ignored the
        ' count filler is not checked.
        File.WriteAllLines(infile, {DataRecord("CNT_FILLER=EXTRA"), TrailerRecord(2)})
        ' The final argument is the ignore-extra-data switch, as the next call shows by changing
        ' only that value and getting the filler error.
        easy.Error_Check_IRFPAI_File_Ver2(infile, outfile, False, BinFolder, True, True)
        report = File.ReadAllLines(outfile)
        ' The data record and the trailer each print None; the count is 2 and not 5, so this run
        ' replaced the earlier report instead of adding to it.
        Assert.Equal(2, report.Count(Function(l) l = "   None"))
        easy.Error_Check_IRFPAI_File_Ver2(infile, outfile, False, BinFolder, True, False)
        Assert.Contains("   ERROR:  The value is out of range. (EXTRA) (CNT_FILLER.Count filler)", File.ReadAllLines(outfile))
        Directory.Delete(folder, True)
    End Sub

    ' Job 3: one record is checked and its error texts and types come back in the caller's arrays.
    <Fact>
    Public Sub EasyChecksReturnTheErrorArrays()
        Dim easy As New clsEasyValidate
        ' Both arrays start as Nothing and are filled through the by-reference parameters.
        Dim texts() As String = Nothing
        Dim types() As String = Nothing
        ' Only "jane" changes, and the message quotes the whole 12-character field: four letters
        ' plus eight padding spaces.
        easy.EasyIRFPAIErrorCheck(DataRecord("4=jane"), BinFolder, BinFolder, False, False, texts, types, False)
        Assert.Equal({"ERROR:  The value is required to be upper case. (jane" & Space(8) & ") (4.First name)"}, texts)
        Assert.Equal({"ERROR"}, types)

        ' Resetting both arrays means the next assertion sees only what EasyIRFPAIErrorCheck2
        ' writes.
        texts = Nothing : types = Nothing
        easy.EasyIRFPAIErrorCheck2(HeaderRecord("FAC_ST=XX"), BinFolder, BinFolder, False, False, texts, types, True, False, False)
        ' With the argument after the arrays set to True, the bad state code yields no texts and
        ' the array stays Nothing; the next call differs only in that argument.
        Assert.Null(texts)
        easy.EasyIRFPAIErrorCheck2(HeaderRecord("FAC_ST=XX"), BinFolder, BinFolder, False, False, texts, types, False, False, False)
        Assert.Equal({"ERROR:  The header field Facility state is not a valid state code. (XX)"}, texts)
        ' Replacing '%' removes the data-end marker; the assertion uses Last, so only the final
        ' message is pinned down.
        easy.EasyIRFPAIErrorCheck2(TrailerRecord(1).Replace("%", " "), BinFolder, BinFolder, False, False, texts, types, False, False, False)
        Assert.Equal("ERROR:  The Data End character must be '%'.", texts.Last)
    End Sub

    ' Job 4: a line is accepted or rejected for its length, record type and position.
    <Fact>
    Public Sub LineAcceptance()
        ' A new, unloaded dictionary is enough here because these checks depend only on length,
        ' record prefix and line number.
        Dim dict As New clsIRFPAIValidate
        Dim msg As String = Nothing
        Assert.True(dict.IsValidIRFPAIString(HeaderRecord(), 1, msg, False))
        ' A record followed by another CrLf still passes, so the length check accepts a trailing
        ' line break.
        Assert.True(dict.IsValidIRFPAIString(DataRecord() & vbCrLf, 2, msg, False))
        Assert.False(dict.IsValidIRFPAIString("", 2, msg, False))
        Assert.Equal("The data on line 2 is not 1260 in length.  Ignoring.", msg)
        Assert.False(dict.IsValidIRFPAIString(DataRecord(), 1, msg, False))
        Assert.Equal("Line 1 should start with A2.  The A2 record contains facility information.", msg)
        Assert.True(dict.IsValidIRFPAIString2(DataRecord(), 1, msg, True, False))
        Assert.False(dict.IsValidIRFPAIString2(HeaderRecord(), 3, msg, True, False))
        Assert.Equal("Line 3 starts with A2; only line 1 should start with A2.", msg)
        Assert.False(dict.IsValidIRFPAIString(DataRecord("REC_ID=C2"), 2, msg, False))
        Assert.Equal("Line 2 does not start with A2, B2, X2, or Z2.", msg)
    End Sub

    ' Job 5: header, data record and trailer are field-checked into the caller's error set.
    <Fact>
    Public Sub FieldChecksOfEachRecordType()
        Dim dict As clsIRFPAIValidate = LoadedDictionary()
        Dim errs As New Collection
        ' The method returns True even while adding two errors, so callers must inspect errs. The
        ' date 20241340 has month 13.
        Assert.True(dict.Errorcheck_IRFPAI_Header(HeaderRecord("FAC_NAME= ", "SUB_DATE=20241340"), dict.HeaderVars, errs, False))
        Assert.Equal({"ERROR:  A value is required for the header field Facility name.",
                      "ERROR:  The header field Submission date is not a valid date. (20241340)"}, ErrorTexts(errs))

        errs = New Collection
        ' "1A " fills the three-character field but is not all digits.
        Assert.True(dict.Errorcheck_IRFPAI(DataRecord("30=1A "), dict.IRFPAIVars, errs, True, False, False, True, False))
        Assert.Equal({"ERROR:  The value is required to be numeric. (1A ) (30.Days of therapy)"}, ErrorTexts(errs))

        errs = New Collection
        ' Ver2 takes one switch more than Errorcheck_IRFPAI; with it set, the filler value X
        ' produces no error.
        dict.Errorcheck_IRFPAI_Ver2(DataRecord("CNT_FILLER=X"), dict.IRFPAIVars, errs, True, False, False, True, True, False)
        Assert.Empty(errs)

        errs = New Collection
        ' The trailer claims 4 records but the caller passes 3 imported, giving a FATAL entry; the
        ' return value is again True.
        Assert.True(dict.Errorcheck_IRFPAI_Trailer(3, TrailerRecord(4), dict.TrailerVars, errs, False))
        Assert.Equal({"FATAL:  The trailer record count does not match the number of records imported."}, ErrorTexts(errs))
        errs = New Collection
        ' With -1 as the imported count no mismatch is reported; the six-character count "    12"
        ' has spaces instead of zeros, and the 1258-character line holds no '%'.
        dict.Errorcheck_IRFPAI_Trailer(-1, "Z2" & "    12" & Space(1250), dict.TrailerVars, errs, False)
        Assert.Equal({"FATAL:  The trailer record count has an incorrect number of leading zeros.",
                      "ERROR:  The Data End character must be '%'."}, ErrorTexts(errs))
    End Sub

    ''' <summary>
    ''' Applies the given field=value changes to the clean data record and runs the check with the
    ''' same switches as the other data tests, so each rule reduces to a one-line comparison.
    ''' </summary>
    Private Shared Function check(ByVal ParamArray changes() As String) As String()
        Dim dict As clsIRFPAIValidate = LoadedDictionary()
        Dim errs As New Collection
        dict.Errorcheck_IRFPAI(DataRecord(changes), dict.IRFPAIVars, errs, True, False, False, True, False)
        Return ErrorTexts(errs)
    End Function

    ' The field rules of a data record, each with the message the program shows.
    <Fact>
    Public Sub DataFieldRules()
        ' The unchanged record has no errors, so each later case isolates exactly one rule.
        Assert.Empty(check())
        Assert.Equal({"ERROR:  A value is required for this field. (2.Medicare number)"}, check("2= "))
        ' " PC1" plus 14 spaces is the full 18-character Medicare number field quoted in the
        ' message.
        Assert.Equal({"ERROR:  The value must be left justified. ( PC1" & Space(14) & ") (2.Medicare number)"}, check("2= PC1"))
        Assert.Equal({"ERROR:  The value must be alphanumeric. (PC-1" & Space(14) & ") (2.Medicare number)"}, check("2=PC-1"))
        Assert.Equal({"ERROR:  The '-' (UTD) character is not allowed for this field. (--) (20A.Discharged to)"}, check("20A=--"))
        ' "1234" is padded to the field's seven characters before it is quoted.
        Assert.Equal({"ERROR:  The value is not a valid ICD-9 code. (1234   ) (21.Main diagnosis)"}, check("21=1234"))
        Assert.Equal({"ERROR:  The '-' (UTD) character is not allowed for this field. (-------) (21.Main diagnosis)"}, check("21=-------"))
        ' Spaces instead of zeros fail, while the database-row test shows "10" being written as
        ' "010".
        Assert.Equal({"ERROR:  The numeric value must contain leading zeros. (  1) (30.Days of therapy)"}, check("30=  1"))
        ' 20241301 is shown as 13/01/2024, which puts the month first; only the first message is
        ' checked.
        Assert.Equal("ERROR:  The value is not a valid date. (13/01/2024) (12.Admission date)", check("12=20241301")(0))
        ' Discharge 01/01 falls before the clean record's admission date 01/02.
        Assert.Equal({"ERROR:  Date Discharge date(01/01/2024) must be >= date Admission date(01/02/2024)."}, check("40=20240101"))
        ' Checklists: "none of the above" with another item checked, and no item checked at all.
        Assert.Equal({"ERROR:  The value cannot be checked, since none of the above is also checked. (1) (22A.Support: family)"}, check("22C=1"))
        ' Clearing 22A leaves no option checked, and the error is reported on 22C.
        Assert.Equal({"ERROR:  There are no values for the checklist; at least one option must be checked.' (0) (22C.Support: none of the above)"}, check("22A=0"))
    End Sub

    ' Fields marked for admission-only or inactivation records may stay blank; the date spacing is a
    ' warning only when warnings are asked for.
    <Fact>
    Public Sub SkipMarksAndWarnings()
        Dim dict As clsIRFPAIValidate = LoadedDictionary()
        Dim errs As New Collection
        ' The two calls differ only in the second-to-last argument: True gives two entries for the
        ' blank fields, False gives none.
        dict.Errorcheck_IRFPAI(DataRecord("20A= ", "40= "), dict.IRFPAIVars, errs, True, False, False, True, False)
        Assert.Equal(2, errs.Count)
        errs = New Collection
        dict.Errorcheck_IRFPAI(DataRecord("20A= ", "40= "), dict.IRFPAIVars, errs, True, False, False, False, False)
        Assert.Empty(errs)
        ' The marks of one record do not carry over to the next.
        dict.Errorcheck_IRFPAI(DataRecord("20A= ", "40= "), dict.IRFPAIVars, errs, True, False, False, True, False)
        Assert.Equal(2, errs.Count)

        errs = New Collection
        ' On an X2 record, the lower-case Medicare number and blank first name that would fail on
        ' a B2 record pass.
        dict.Errorcheck_IRFPAI(DataRecord("REC_ID=X2", "2=pc", "4= "), dict.IRFPAIVars, errs, True, False, False, True, False)
        Assert.Empty(errs)

        errs = New Collection
        ' The sixth argument turns on warnings: an assessment date of 01/10 is eight days after
        ' admission on 01/02, which exceeds three.
        dict.Errorcheck_IRFPAI(DataRecord("13=20240110"), dict.IRFPAIVars, errs, True, False, True, True, False)
        Assert.Equal({"WARNING:  Date Assessment reference date (01/10/2024) should be no more than 3 days later than Admission date(01/02/2024)."}, ErrorTexts(errs))
        ' Collection indexes start at 1, and errortype holds the severity prefix of the text.
        Assert.Equal("WARNING", errs(1).errortype)
    End Sub

    ' Job 6: a record is parsed into the field collection.
    <Fact>
    Public Sub RecordIsParsedIntoTheFields()
        Dim dict As clsIRFPAIValidate = LoadedDictionary()
        ' An asterisk-filled value leaves the field's data Nothing, while O'NEIL keeps its
        ' apostrophe and is padded to 18.
        Assert.True(dict.Init_ArrayData_from_1260String(DataRecord("5A=O'NEIL", "3=**********"), dict.IRFPAIVars, False))
        Assert.Equal("O'NEIL            ", dict.IRFPAIVars("5A").data)
        Assert.Equal("20240102", dict.IRFPAIVars("12").data)
        Assert.Null(dict.IRFPAIVars("3").data)
    End Sub

    ' Job 7: the 1260-character record is built from a database row of the assessment table.
    <Fact>
    Public Sub RecordIsBuiltFromADatabaseRow()
        Dim dict As clsIRFPAIValidate = LoadedDictionary()
        Dim ds As New DataSet
        Dim table As DataTable = ds.Tables.Add("BASE")
        Dim row As DataRow = table.NewRow()
        For Each v As clsIRFPAIVar In dict.IRFPAIVars
            ' The Contains check stops a repeated fieldname from making Columns.Add throw on a
            ' duplicate column name.
            If Not table.Columns.Contains(v.fieldname) Then table.Columns.Add(v.fieldname)
        Next
        table.Columns.Add("qid")
        ' The row holds display values: a lower-case id and an MM/DD/YYYY date, which come out
        ' upper-cased and as YYYYMMDD; CORR_NUM "0" becomes "00".
        row("REC_ID") = "B2" : row("CORR_NUM") = "0" : row("IRF2") = "pc0001" : row("IRF12") = "01/02/2024"
        row("IRF22") = "010" : row("IRF21") = "123.4" : row("IRF30") = "10" : row("IRF5A") = "-"
        table.Rows.Add(row)
        Dim record As String = ""
        Dim msg As String = Nothing
        ' The record is returned through the by-reference argument and also fills each variable's
        ' data.
        Assert.True(dict.Init_ArrayData_from_IRFPAI_MDB(ds, dict.IRFPAIVars, record, Nothing, False, msg))
        Assert.Equal(1260, record.Length)
        Assert.Equal("00", Mid(record, 58, 2))
        Assert.Equal("PC0001", Mid(record, 167, 6))
        Assert.Equal("20240102", Mid(record, 307, 8))
        ' "123.4" is placed in the seven-character field with a space on each side.
        Assert.Equal(" 123.4 ", dict.IRFPAIVars("21").data)
        ' The single IRF22 value "010" sets the three checklist fields to "100".
        Assert.Equal("100", dict.IRFPAIVars("22A").data & dict.IRFPAIVars("22B").data & dict.IRFPAIVars("22C").data)
        Assert.Equal("010", dict.IRFPAIVars("30").data)
        ' A single "-" fills the whole 18-character name field.
        Assert.Equal(StrDup(18, "-"), dict.IRFPAIVars("5A").data)
        Assert.Equal("%" & vbCr & vbLf, Right(record, 3))
    End Sub

    ' Job 8: the admission and discharge dates are compared with the patient's other assessments.
    <Fact>
    Public Sub DatesConflictWithThePatientsOtherAssessments()
        Dim file As String = Path.Combine(Path.GetTempPath(), "irfdates" & Guid.NewGuid.ToString("N") & ".mdb")
        ' Three assessments: two for patient P1, the second marked corrected, and one for patient
        ' P2.
        Using conn As New SqliteConnection("Data Source=" & file)
            conn.Open()
            Using cmd As New SqliteCommand("CREATE TABLE IRF (QID TEXT, IRF12 TEXT, IRF40 TEXT, IRF13 TEXT, CORRECTED TEXT, CORR_NUM TEXT);" &
                    "INSERT INTO IRF VALUES ('P1-00001','01/01/2024','01/10/2024','01/03/2024',NULL,'00');" &
                    "INSERT INTO IRF VALUES ('P1-00002','01/01/2024','01/30/2024','01/03/2024','Y','00');" &
                    "INSERT INTO IRF VALUES ('P2-00001','01/01/2024','01/30/2024','01/03/2024',NULL,'00');", conn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Dim dict As clsIRFPAIValidate = LoadedDictionary()
        Dim errs As New Collection
        Dim conn2 As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & file
        ' Admission on 01/05 falls inside P1-00001's stay of 01/01 to 01/10, so the admission date
        ' is reported.
        dict.Compare_IRFPAI_Dates(DataRecord("12=20240105", "40=20240120"), "P1-00003", conn2, "IRF", dict.IRFPAIVars, errs)
        Assert.Equal({"ERROR:  Value conflicts with previous dates of 01/03/2024 assessment for this patient. (12.Admission date)"}, ErrorTexts(errs))
        errs = New Collection
        ' Admission on 01/10, the same day as P1-00001's discharge, gives no conflict, and the
        ' corrected row's 01/01 to 01/30 span is not reported.
        dict.Compare_IRFPAI_Dates(DataRecord("12=20240110", "40=20240120"), "P1-00003", conn2, "IRF", dict.IRFPAIVars, errs)
        Assert.Empty(errs)
        errs = New Collection
        ' Checking P1-00001 against its own stored dates gives no conflict, so its own row is left
        ' out of the comparison.
        dict.Compare_IRFPAI_Dates(DataRecord("12=20231201", "40=20240105"), "P1-00001", conn2, "IRF", dict.IRFPAIVars, errs)
        Assert.Empty(errs)
        errs = New Collection
        ' Dates from 12/01 to 01/20 enclose P1-00001's whole stay, and the conflict is reported on
        ' the discharge date.
        dict.Compare_IRFPAI_Dates(DataRecord("12=20231201", "40=20240120"), "P1-00003", conn2, "IRF", dict.IRFPAIVars, errs)
        Assert.Equal({"ERROR:  Value conflicts with previous dates of 01/03/2024 assessment for this patient. (40.Discharge date)"}, ErrorTexts(errs))
        IO.File.Delete(file)
    End Sub

End Class
