Option Strict Off
Option Explicit On
Public Class clsIRFPAIValidate

    Public IRFPAIVars As Collection
    Public HeaderVars As Collection
    Public TrailerVars As Collection

    ''' <summary>
    ''' All three collections are replaced on every call. An error in the header or trailer build is
    ''' raised to the caller, and the builds after it do not run; BuildIRF_PAIVars shows its own errors.
    ''' </summary>
    Public Sub LoadCollections(ByVal ModuleDictConn As String, ByVal loctablename As String)
        ' build and save the class object collection of IRF-PAI variables
        On Error GoTo 0
        IRFPAIVars = New Collection
        TrailerVars = New Collection
        HeaderVars = New Collection
        BuildIRF_PAIVars(IRFPAIVars, ModuleDictConn, loctablename)       ' bas file Collection for the IRF-PAI variables
        Build_IRF_PAI_Header_Trailer_Set_Collection(ModuleDictConn, Nothing, HeaderVars, True)
        Build_IRF_PAI_Header_Trailer_Set_Collection(ModuleDictConn, Nothing, TrailerVars, False)
    End Sub

    Public Function Init_ArrayData_from_IRFPAI_MDB(ByVal locIRFPAI As DataSet, ByVal IRFPAI_vars As Collection, ByRef locexportrecord As String, ByVal module_data_conn As String, ByVal Public_SAPI As String, ByRef ErrorMsg As String) As Boolean
        ' purpose: To create the array that maps values-to-tags (also validates all data)
        Init_ArrayData_from_IRFPAI_MDB = Build_IRF_PAI_Rset_Data_From_MDB(locIRFPAI, IRFPAI_vars, locexportrecord, module_data_conn, ErrorMsg)
    End Function

    ''' <summary>
    ''' Public_SAPI is accepted but not passed on.
    ''' </summary>
    Public Function IsValidIRFPAIString2(ByVal locdatastring As String, ByVal loclinenumber As Integer, ByRef loc_err_msg As String, ByVal SkipHeaderCheck As Boolean, ByVal Public_SAPI As Boolean) As Boolean
        ' purpose: To check the validity of the incoming string - end of record, record number, checksum
        IsValidIRFPAIString2 = IsValidIRF_PAIString(locdatastring, loclinenumber, loc_err_msg, SkipHeaderCheck)
    End Function

    ''' <summary>
    ''' Same check as IsValidIRFPAIString2 with SkipHeaderCheck always False.
    ''' </summary>
    Public Function IsValidIRFPAIString(ByVal locdatastring As String, ByVal loclinenumber As Integer, ByRef loc_err_msg As String, ByVal Public_SAPI As Boolean) As Boolean
        ' purpose: To check the validity of the incoming string - end of record, record number, checksum
        IsValidIRFPAIString = IsValidIRF_PAIString(locdatastring, loclinenumber, loc_err_msg, False)
    End Function

    Public Function Errorcheck_IRFPAI_Header(ByVal locdatastring As String, ByVal IRFPAI_header_vars As Collection, ByVal loc_IRFPAI_error_set As Collection, ByVal Public_SAPI As Boolean) As Object
        ' purpose: To check all fields against their definition in the associated dictionary - returns a collection of errors
        Errorcheck_IRFPAI_Header = Errorcheck_IRF_PAI_Header(locdatastring, IRFPAI_header_vars, loc_IRFPAI_error_set)
    End Function

    Public Function Errorcheck_IRFPAI_Trailer(ByVal locrecordnumber As Integer, ByVal locdatastring As String, ByVal IRFPAI_trailer_vars As Collection, ByVal loc_IRFPAI_error_set As Collection, ByVal Public_SAPI As Boolean) As Object
        ' purpose: To check all fields against their definition in the associated dictionary - returns a collection of errors
        Errorcheck_IRFPAI_Trailer = Errorcheck_IRF_PAI_Trailer(locrecordnumber, locdatastring, IRFPAI_trailer_vars, loc_IRFPAI_error_set)
    End Function

    ''' <summary>
    ''' IgnoreExtraData is always False here; Errorcheck_IRFPAI_Ver2 lets the caller set it.
    ''' </summary>
    Public Function Errorcheck_IRFPAI(ByVal locdatastring As String, ByVal IRFPAI_vars As Collection, ByVal loc_IRFPAI_error_set As Collection, ByVal buildset As Boolean, ByVal IgnoreValueShouldBeBlank As Boolean, ByVal show_warn As Boolean, ByVal AdmCompOnAsmt As Boolean, ByVal Public_SAPI As Boolean) As Object
        ' purpose: To check all fields against their definition in the associated dictionary - returns a collection of errors
        Errorcheck_IRFPAI = Errorcheck_IRF_PAI(locdatastring, IRFPAI_vars, loc_IRFPAI_error_set, buildset, IgnoreValueShouldBeBlank, show_warn, AdmCompOnAsmt, False)
    End Function

    Public Function Errorcheck_IRFPAI_Ver2(ByVal locdatastring As String, ByVal IRFPAI_vars As Collection, ByVal loc_IRFPAI_error_set As Collection, ByVal buildset As Boolean, ByVal IgnoreValueShouldBeBlank As Boolean, ByVal show_warn As Boolean, ByVal AdmCompOnAsmt As Boolean, ByVal IgnoreExtraData As Boolean, ByVal Public_SAPI As Boolean) As Object
        ' purpose: To check all fields against their definition in the associated dictionary - returns a collection of errors
        Errorcheck_IRFPAI_Ver2 = Errorcheck_IRF_PAI(locdatastring, IRFPAI_vars, loc_IRFPAI_error_set, buildset, IgnoreValueShouldBeBlank, show_warn, AdmCompOnAsmt, IgnoreExtraData)
    End Function

    ''' <summary>
    ''' Returns True only when the build finishes. Any error jumps past the assignment, so the
    ''' result stays Nothing.
    ''' </summary>
    Public Function Init_ArrayData_from_1260String(ByRef locdatastring As String, ByRef IRFPAI_vars As Collection, ByVal Public_SAPI As Boolean) As Object
        ' purpose: To create the array that maps values-to-tags (also validates all data)
        On Error GoTo error_handler
        Call Build_IRF_PAI_Rset_Data_From_String(locdatastring, IRFPAI_vars, False)
        Init_ArrayData_from_1260String = True
error_handler:
    End Function

    Public Function Compare_IRFPAI_Dates(ByVal locexportdatastring As String, ByVal currentcase As String, ByRef module_data_conn As String, ByVal module_name As String, ByVal IRFPAI_vars As Collection, ByVal loc_IRFPAI_error_set As Collection) As Object
        Compare_IRFPAI_Dates = Compare_IRF_PAI_Dates(locexportdatastring, currentcase, module_data_conn, module_name, IRFPAI_vars, loc_IRFPAI_error_set)
    End Function

End Class
