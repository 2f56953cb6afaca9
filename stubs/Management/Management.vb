' Stand-in for WMI (System.Management), which Mono does not implement: the printer query of basPrinterInfo.vb
' ("SELECT * FROM Win32_Printer") answered from the printers this machine has, as System.Drawing.Printing knows them,
' one object a printer with its Name and whether it is the Default; what cannot be known here is Nothing;
' the objects hold nothing to release.
Imports System.Drawing.Printing

Namespace Global.System.Management

    Public Class ManagementObjectSearcher
        Implements IDisposable

        Private ReadOnly queryString As String

        Public Sub New(ByVal scope As String, ByVal queryString As String)
            Me.queryString = queryString
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            If Not String.Equals(queryString.Trim(), "SELECT * FROM Win32_Printer", StringComparison.OrdinalIgnoreCase) Then Throw New ManagementException("Invalid query")
            Dim found As New ManagementObjectCollection
            Dim defaultName As String = New PrinterSettings().PrinterName
            For Each name As String In PrinterSettings.InstalledPrinters
                Dim mo As New ManagementObject
                mo.properties("Name") = name
                mo.properties("Default") = (name = defaultName)
                found.items.Add(mo)
            Next
            Return found
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable, IDisposable

        Friend ReadOnly items As New List(Of ManagementObject)

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return items.GetEnumerator()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementObject
        Implements IDisposable

        Friend ReadOnly properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Dim value As Object = Nothing
                properties.TryGetValue(propertyName, value)
                Return value
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementException
        Inherits Exception

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace
