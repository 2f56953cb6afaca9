Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic.CompilerServices
''' <summary>
''' One validation result; errorstring and errortype are the values copied into the callers' return
''' arrays.
''' </summary>
Public Class clsError

	Public errororder As Integer 'UPGRADE_NOTE: Order was upgraded to errororder.
	Public errorvarname As String
    Public errorstring As String
	Public errortype As String

End Class
