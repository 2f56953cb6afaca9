Imports System
''' <summary>
''' A public-field record for one field: name, screen and screen set, file references, flags,
''' length, external table lookup and current data.
''' </summary>
Public Class clsFields

    Public fieldname As String
    Public Enabled As String
    Public PCFile As String
    ''' <summary>
    ''' HasEquation and HasEnableDisableAction are Integers while the other flags are Booleans, so
    ''' callers must compare these two numerically.
    ''' </summary>
    Public HasEquation As Integer
    Public HasEnableDisableAction As Integer
    Public HotKey As Boolean
    Public SkipRules As String
    Public ID As Integer
    Public MultChild As Boolean
    Public IsReadOnly As Boolean
    Public HasMandatoryORule As Boolean
    Public Rederive As String
    Public FieldTitle As String
    Public ScreenSetName As String
    Public ScreenName As String
    Public edittype As Integer
    Public StepUpPCFile As String
    Public FieldLen As Long
    Public OldScreenName As String
	Public ExternalTable As String
    Public ExternalKey As String
    Public ExternalKeyValue As String
    Public PreventCopy As Boolean
    Public data As String
	
	'5/3/2010 Add support for Copy This field option
    Public CopyThisField As String

End Class
