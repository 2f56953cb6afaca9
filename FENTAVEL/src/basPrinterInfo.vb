Imports System.Management
Imports System.Management.ManagementException

Module basPrinterInfo

    Public Sub GetPrinterInfo(ByRef PrinterName As String, ByRef DriverName As String, ByRef PortName As String)
        Try
            Using query As ManagementObjectSearcher = New ManagementObjectSearcher("root\CIMV2", "SELECT * FROM Win32_Printer")
            Using queryCollection As ManagementObjectCollection = query.Get()

            ' Define variables to be used later in script
            Dim mo As ManagementObject
            Dim strStatus As String
            Dim strCapabilities() As String
            Dim strCapability As String
            Dim strPrintCaption As String
            Dim strPrintComment As String
            Dim strPrintDescription As String
            Dim strPrintDefault As String
            Dim strPrinterDriver As String
            Dim strPrinterName As String
            Dim strPrinterPort As String

            For Each mo In queryCollection
              Using mo
                ' Display Printer Capabilities
                If mo("CapabilityDescriptions") Is Nothing Then
                Else
                    strCapabilities = mo("CapabilityDescriptions")

                    For Each strCapability In strCapabilities
                        strPrintCaption = strCapability
                    Next

                End If

                ' Show the Printer 'Caption'
                strPrintCaption = mo("Caption")

                ' Show the Printer 'Comment'
                strPrintComment = mo("Comment")

                ' Show the Printer 'Description'
                strPrintDescription = mo("Description")

                ' See if this printer is the default printer
                strPrintDefault = mo("Default")
                If strPrintDefault = "True" Then
                    ' Show the Printers Driver
                    DriverName = mo("DriverName")

                    ' Show the Printer Name
                    PrinterName = mo("Name")

                    ' Show the Printer Port
                    PortName = mo("PortName")
                Else
                    ' Show the Printers Driver
                    strPrinterDriver = mo("DriverName")

                    ' Show the Printer Name
                    strPrinterName = mo("Name")

                    ' Show the Printer Port
                    strPrinterPort = mo("PortName")

                End If
              End Using
            Next

            ' Release query (collection) objects
            End Using
            End Using

        Catch e As ManagementException
            MessageBox.Show("An error occurred while querying for WMI data: " & e.Message)
        End Try
        Cursor.Current = Cursors.[Default]
    End Sub
End Module
