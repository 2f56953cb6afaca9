Imports System.IO
Imports IRF_PAI_Validation

''' <summary>
''' Builds the header, data and trailer lines of a submission file from the layout in the shipped
''' dictionary (IRFdict.mdb, made by the build beside the tests).
''' </summary>
Friend Module ValidationRecords

    ''' <summary>
    ''' Ends with "/" so that file names can be appended directly.
    ''' </summary>
    Public ReadOnly BinFolder As String = Path.GetDirectoryName(GetType(ValidationRecords).Assembly.Location) & "/"

    ''' <summary>
    ''' Jet 4.0 OLE DB connection to the dictionary in the test binaries' folder.
    ''' </summary>
    Public ReadOnly DictConn As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & BinFolder & "\IRFdict.mdb"

    ''' <summary>
    ''' Each entry is location=value, and each location must be a key of the dictionary's
    ''' IRFPAIVars.
    ''' </summary>
    Private ReadOnly GoodData As String() = {"REC_ID=B2", "1A=GENERAL HOSPITAL", "FAC_ID=FAC0001", "STATE_CD=MA", "1B=1234567890",
        "SFTW_ID=SW01", "CORRECTION_NUM=00", "VERSION_CD1=V100", "VERSION_CD2=V200", "2=PC0001", "4=JANE", "5A=EXAMPLE",
        "3=000000001", "8=2", "6=19500101", "7=01000", "12=20240102", "13=20240104", "20A=01", "21= 123.4 ", "22A=1",
        "22B=0", "22C=0", "30=010", "40=20240120", "DATA_END=%"}

    Private ReadOnly GoodHeader As String() = {"REC_ID=A2", "FED_ID=1234567890", "FAC_ID=FAC0001", "FAC_NAME=GENERAL HOSPITAL",
        "FAC_ADDR_1=1 EXAMPLE ROAD", "FAC_CITY=SPRINGFIELD", "FAC_ST=MA", "FAC_ZIP=01000", "SUB_DATE=20240201", "SUB_TYPE=1", "DATA_END=%"}

    ''' <summary>
    ''' A new validator is loaded from the dictionary on every call, so each record built reads the
    ''' dictionary again.
    ''' </summary>
    Public Function LoadedDictionary() As clsIRFPAIValidate
        LoadedDictionary = New clsIRFPAIValidate
        LoadedDictionary.LoadCollections(DictConn, Nothing)
    End Function

    ''' <summary>A good data record with the given "location=value" changes.</summary>
    Public Function DataRecord(ByVal ParamArray changes() As String) As String
        Dim vars As Collection = LoadedDictionary().IRFPAIVars
        ' changes come after the good values, so a change to the same location overwrites it:
        ' "5A=SECOND" writes EXAMPLE, then SECOND padded over it. An unknown location throws,
        ' because Collection lookup by a missing key raises ArgumentException.
        Return Record(GoodData.Concat(changes), Function(location) New Integer() {vars(location).StartPos, vars(location).Length})
    End Function

    Public Function HeaderRecord(ByVal ParamArray changes() As String) As String
        Dim vars As Collection = LoadedDictionary().HeaderVars
        Return Record(GoodHeader.Concat(changes), Function(location) New Integer() {vars(location).start_pos, vars(location).IRFPAIlen})
    End Function

    ' A line of 1258 spaces with each "location=value" written where place gives the location's start and length.
    Private Function Record(ByVal values As IEnumerable(Of String), ByVal place As Func(Of String, Integer())) As String
        ' Every record is 1258 characters, and the Mid statement never changes that length.
        Dim line As String = Space(1258)
        For Each change As String In values
            ' Only the text between the first and second "=" is written, so values hold no "=".
            Dim parts() As String = change.Split("="c)
            Dim at() As Integer = place(parts(0))
            ' Mid starts at a 1-based position; padding to the field's length blanks whatever a
            ' longer earlier value left, and the Mid statement cuts a value that is too long to
            ' that length.
            Mid(line, at(0), at(1)) = parts(1).PadRight(at(1))
        Next
        Return line
    End Function

    Public Function TrailerRecord(ByVal count As Integer) As String
        ' TrailerRecord(3) gives "Z2000003", 1249 spaces and "%", 1258 characters in all, the
        ' length of Record's lines.
        Return "Z2" & count.ToString("000000") & Space(1249) & "%"
    End Function

    Public Function ErrorTexts(ByVal errorSet As Collection) As String()
        ' The texts come in the order of the collection.
        Return errorSet.Cast(Of clsError).Select(Function(e) e.errorstring).ToArray()
    End Function

End Module
