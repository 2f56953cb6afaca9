' Runs the shared module validation for a screen set: ModuleCustomValidate passes the question id,
' screen set name, both connection strings and ErrorCollection to ModuleValidate, then returns
' Nothing.
Imports System.Data.OleDb
Imports ADODB
Imports ActiveReports
Imports IrfPaiValidation.basModuleValidate
Module basCustomValidate
    Public Function ModuleCustomValidate(ByRef errorsexist As Boolean, ByVal screensetname As String, ByVal screen_name As String, ByVal dictconn As String, ByVal dataconn As String, _
   ByVal view_only As Boolean, ByVal userid As String, ByVal qid As String, ByVal squishid As String, ByVal overridetable As String, ByRef ErrorCollection As Collection) As String

        ModuleValidate(qid, screensetname, dictconn, dataconn, ErrorCollection)

        Return Nothing
    End Function

End Module
