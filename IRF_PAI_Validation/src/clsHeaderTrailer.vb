' Holds one header or trailer field definition: its position, length, range, picture and type.
Option Strict Off
Option Explicit On
Public Class clsHeaderTrailer

    'clsHeaderTrailer
	Public location As String
	Public form_desc As String
	Public IRFPAIlen As Integer
	Public range As String
    Public IRFPAIpict As String
	Public fld_type As String
	Public start_pos As Integer

End Class
