' Stand-in for DataDynamics ActiveReports 3 (a report renderer, not rebuilt): the exporters. Each writes the text of
' the document's pages to the file it is given, pages separated by a form feed; no PDF, RTF or Excel is made.
Option Strict On
Option Infer On
Imports System.IO

Namespace Global.DataDynamics.ActiveReports.Export.Pdf
    Public Class PdfExport
        Public Sub Export(document As Global.DataDynamics.ActiveReports.Document.Document, filePath As String)
            File.WriteAllText(filePath, document.Text(vbCrLf & vbFormFeed))
        End Sub
    End Class
End Namespace

Namespace Global.DataDynamics.ActiveReports.Export.Html
    Public Class HtmlExport
        Public Sub Export(document As Global.DataDynamics.ActiveReports.Document.Document, filePath As String)
            File.WriteAllText(filePath, "<html><body><pre>" & Global.System.Net.WebUtility.HtmlEncode(document.Text(vbCrLf & vbFormFeed)).Replace(vbFormFeed, "<hr>") & "</pre></body></html>")
        End Sub
    End Class
End Namespace

Namespace Global.DataDynamics.ActiveReports.Export.Rtf
    Public Class RtfExport
        ''' <summary>
        ''' EnableShapes is kept but ignored here, while in ActiveReports it decides whether shapes
        ''' are written to the RTF.
        ''' </summary>
        Public Property EnableShapes As Boolean

        Public Sub Export(document As Global.DataDynamics.ActiveReports.Document.Document, filePath As String)
            File.WriteAllText(filePath, document.Text(vbCrLf & vbFormFeed))
        End Sub
    End Class
End Namespace

Namespace Global.DataDynamics.ActiveReports.Export.Text
    Public Class TextExport
        Public Property Encoding As Global.System.Text.Encoding

        Public Sub Export(document As Global.DataDynamics.ActiveReports.Document.Document, filePath As String)
            File.WriteAllText(filePath, document.Text(vbCrLf & vbFormFeed), If(Encoding, New Global.System.Text.UTF8Encoding(False)))
        End Sub
    End Class
End Namespace

Namespace Global.DataDynamics.ActiveReports.Export.Xls
    Public Class XlsExport
        Public Property Tweak As Integer

        Public Sub Export(document As Global.DataDynamics.ActiveReports.Document.Document, filePath As String)
            File.WriteAllText(filePath, document.Text(vbCrLf & vbFormFeed))
        End Sub
    End Class
End Namespace
