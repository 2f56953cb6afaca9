' Holds, in public fields with no methods, one record field's definition: export order, start and
' end positions, length, range, picture, type, status flags, field name, edit type, PC file and a
' data string.
Option Strict Off
Option Explicit On
Public Class clsIRFPAIVar

    Public ExportOrder As Integer
    Public StartPos As Integer
    Public EndPos As Integer
    Public Length As Integer
    Public location As String
    Public form_desc As String
    Public range As String
    Public IRFPAIpict As String
    Public fld_type As String
    Public status_x As String
    Public status_adm As String
    Public skipme As String
    Public checklistcnt As Integer
    Public fieldname As String
    Public edittype As Integer
    Public PCFile As String
    Public data As String

End Class
