''' <summary>
''' Holds shared settings as public fields with no methods: identifiers, connection strings, screen
''' and form names, flags, the current and calling forms, and a dataset with its filter strings.
''' Only switch_edittype1_listbox, switch_edittype2_listbox and ValidateMultipledataset have
''' initializers; every other field starts at its type's default.
''' </summary>
Public Class clsPublicDeclares

    Public segment_id As String
    ''' <summary>
    ''' No initializer creates this object, so it is Nothing until it is assigned.
    ''' </summary>
    Public accessoptions As clsAccessibility
    Public tier As Boolean
    Public stepup As Boolean
    Public contract_id As String
    Public plan_id As String
    Public public_manual As Boolean
    Public public_manageviewstatus As Boolean
    Public public_de_colorson As Boolean
    Public public_de_screensetname As String
    Public public_de_screenname As String
    Public public_screentitle As String
    Public public_de_squishid As String 'holds number and hpart
    Public public_de_qid As String
    Public public_de_formtitle As String
    Public public_de_overridetable As String
    Public public_de_dataconn As String
    ''' <summary>
    ''' Both switch fields start at the same value, 17.
    ''' </summary>
    Public switch_edittype1_listbox As Integer = 17
    Public switch_edittype2_listbox As Integer = 17
    Public paintvertical As Boolean
    Public pubpassword As String
    Public pubdata_entry_time As String
    Public have_displayed_warning_popup As Boolean
    Public pubmenuchoice As Integer
    Public startDataEntryflag As Boolean
    Public pubdictconn As String
    Public ghelpfile As String
    Public gapppath As String
    Public currentform As Form
    Public pubcallingform As Form
    Public pubuserid As String
    Public pubviewonly As Boolean
    Public ValidateMultipledataset As System.Data.DataSet = Nothing
    Public ValidateMultipledatasetWhere As String
    Public ValidateMultipledatasetPcfile As String
    Public UseValidateMultipleRecordset As Boolean
    Public newfontsize As Integer

End Class
