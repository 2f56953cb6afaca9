''' <summary>
''' Offers simplified entry points for validating IRF-PAI data: whole files, or one record string at
''' a time. Each method sets the shared suppress_messages flag for the length of its run. The file
''' methods hand off to Error_Check_IRF_PAI_File. The record methods build a new clsIRFPAIValidate,
''' which loads its header, trailer and record field collections from IRFDICT.MDB in the given
''' folder. They then pick the header, trailer or record check by the first two characters of the
''' string. Errors gathered in a Collection are appended to the caller's ByRef text and type arrays.
''' </summary>
Public Class clsEasyValidate

    ''' <summary>
    ''' Ver2 also sets suppress_messages and clears it before returning, so the final assignment
    ''' here only repeats that. Both the header-skip and extra-data options are passed as False.
    ''' </summary>
    Public Sub Error_Check_IRFPAI_File(ByVal Input_Data_Path_FileName As String, ByVal Output_Error_Path_FileName As String, ByVal Include_Warnings As Boolean, ByVal Application_Path As String)
        suppress_messages = True
        Error_Check_IRFPAI_File_Ver2(Input_Data_Path_FileName, Output_Error_Path_FileName, Include_Warnings, QualifyPath(Application_Path), False, False)
        suppress_messages = False
    End Sub

    Public Sub Error_Check_IRFPAI_File_Ver2(ByVal Input_Data_Path_FileName As String, ByVal Output_Error_Path_FileName As String, ByVal Include_Warnings As Boolean, ByVal Application_Path As String, ByVal SkipHeaderCheck As Boolean, ByVal IgnoreExtraData As Boolean)
        suppress_messages = True
        Error_Check_IRF_PAI_File(Input_Data_Path_FileName, Output_Error_Path_FileName, Include_Warnings, QualifyPath(Application_Path), SkipHeaderCheck, IgnoreExtraData)
        suppress_messages = False
    End Sub

    ''' <summary>
    ''' Returns whatever the chosen header, trailer or record check returns, as an Object.
    ''' </summary>
    Public Function EasyIRFPAIErrorCheck(ByVal DataString As String, ByVal Path_To_IRFPAIDICT_MDB As String, ByVal Path_To_Application As String, ByVal Ignored_Values_Not_Blank_That_Should_Be As Boolean, ByVal Include_Warnings As Boolean, ByRef Return_Array_Error_Text() As String, ByRef Return_Array_Error_Type() As String, ByVal Public_SAPI As Boolean) As Object
        Dim counter As Integer
        Dim locHeaderVars, locTrailerVars, locIRFPAIVars, locErrorSet As Collection
        Dim newUpper As Integer
        Dim MyIRFPAIObject As clsIRFPAIValidate = Nothing

        locIRFPAIVars = Nothing
        suppress_messages = True
        locErrorSet = New Collection

        ' locIRFPAIVars was set to Nothing just above, so every call builds a new validator and
        ' reloads the dictionary through the Jet 4.0 provider.
        If locIRFPAIVars Is Nothing Then
            MyIRFPAIObject = New clsIRFPAIValidate
            MyIRFPAIObject.LoadCollections("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & QualifyPath(Path_To_IRFPAIDICT_MDB) & "IRFDICT.MDB", Nothing)
        End If

        ' A string whose first two characters equal IRFPAIHEADER is checked as a header, one
        ' matching IRFPAITRAILER as a trailer, and anything else as a data record.
        If Mid(DataString, 1, 2) = IRFPAIHEADER Then
            locHeaderVars = MyIRFPAIObject.HeaderVars
            MyIRFPAIObject = Nothing
            EasyIRFPAIErrorCheck = Errorcheck_IRF_PAI_Header(DataString, locHeaderVars, locErrorSet)
        ElseIf Mid(DataString, 1, 2) = IRFPAITRAILER Then
            locTrailerVars = MyIRFPAIObject.TrailerVars
            MyIRFPAIObject = Nothing
            ' The record number passed to the trailer check is -1.
            EasyIRFPAIErrorCheck = Errorcheck_IRF_PAI_Trailer(-1, DataString, locTrailerVars, locErrorSet)
        Else
            locIRFPAIVars = MyIRFPAIObject.IRFPAIVars
            MyIRFPAIObject = Nothing
            EasyIRFPAIErrorCheck = Errorcheck_IRF_PAI(DataString, locIRFPAIVars, locErrorSet, True, Ignored_Values_Not_Blank_That_Should_Be, Include_Warnings, True, False)
        End If

        If locErrorSet Is Nothing Then
        Else
            For counter = 1 To locErrorSet.Count
                ' When the caller's array is Nothing, UBound raises an error that is skipped, so
                ' newUpper stays 0. For example, two errors then fill indices 0 and 1. A non-empty
                ' array instead receives the errors after its existing last element.
                On Error Resume Next
                newUpper = 0
                newUpper = UBound(Return_Array_Error_Text, 1) + 1
                ReDim Preserve Return_Array_Error_Text(newUpper)
                ReDim Preserve Return_Array_Error_Type(newUpper)
                Return_Array_Error_Text(UBound(Return_Array_Error_Text, 1)) = locErrorSet(counter).errorstring
                Return_Array_Error_Type(UBound(Return_Array_Error_Type, 1)) = locErrorSet(counter).errortype
            Next counter
        End If

        suppress_messages = False
    End Function

    Public Function EasyIRFPAIErrorCheck2(ByVal DataString As String, ByVal Path_To_IRFPAIDICT_MDB As String, ByVal Path_To_Application As String, ByVal Ignored_Values_Not_Blank_That_Should_Be As Boolean, ByVal Include_Warnings As Boolean, ByRef Return_Array_Error_Text() As String, ByRef Return_Array_Error_Type() As String, ByVal SkipHeaderCheck As Boolean, ByVal IgnoreExtraData As Boolean, ByVal Public_SAPI As Boolean) As Object
        Dim counter As Integer
        Dim locHeaderVars, locTrailerVars, locIRFPAIVars, locErrorSet As Collection
        Dim newUpper As Integer
        Dim MyIRFPAIObject As clsIRFPAIValidate = Nothing

        locIRFPAIVars = Nothing
        locTrailerVars = Nothing
        locHeaderVars = Nothing
        locErrorSet = Nothing
        suppress_messages = True
        locErrorSet = New Collection

        If locIRFPAIVars Is Nothing Then
            MyIRFPAIObject = New clsIRFPAIValidate
            MyIRFPAIObject.LoadCollections("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & QualifyPath(Path_To_IRFPAIDICT_MDB) & "IRFDICT.MDB", Nothing)
        End If

        If Mid(DataString, 1, 2) = IRFPAIHEADER Then
            ' When SkipHeaderCheck is set, a header string is not checked. The return value stays
            ' Nothing, and the arrays are left unchanged because no errors are collected.
            If Not SkipHeaderCheck Then
                locHeaderVars = MyIRFPAIObject.HeaderVars
                MyIRFPAIObject = Nothing
                EasyIRFPAIErrorCheck2 = Errorcheck_IRF_PAI_Header(DataString, locHeaderVars, locErrorSet)
            End If
        ElseIf Mid(DataString, 1, 2) = IRFPAITRAILER Then
            locTrailerVars = MyIRFPAIObject.TrailerVars
            MyIRFPAIObject = Nothing
            EasyIRFPAIErrorCheck2 = Errorcheck_IRF_PAI_Trailer(-1, DataString, locTrailerVars, locErrorSet)
        Else
            locIRFPAIVars = MyIRFPAIObject.IRFPAIVars
            MyIRFPAIObject = Nothing
            ' Unlike EasyIRFPAIErrorCheck, this passes the caller's IgnoreExtraData to the record
            ' check.
            EasyIRFPAIErrorCheck2 = Errorcheck_IRF_PAI(DataString, locIRFPAIVars, locErrorSet, True, Ignored_Values_Not_Blank_That_Should_Be, Include_Warnings, True, IgnoreExtraData)
        End If

        If locErrorSet Is Nothing Then
        Else
            For counter = 1 To locErrorSet.Count
                On Error Resume Next
                newUpper = 0
                newUpper = UBound(Return_Array_Error_Text, 1) + 1
                ReDim Preserve Return_Array_Error_Text(newUpper)
                ReDim Preserve Return_Array_Error_Type(newUpper)
                Return_Array_Error_Text(UBound(Return_Array_Error_Text, 1)) = locErrorSet(counter).errorstring
                Return_Array_Error_Type(UBound(Return_Array_Error_Type, 1)) = locErrorSet(counter).errortype
            Next counter
        End If

        suppress_messages = False
    End Function

End Class
