' Stand-in for DataDynamics ActiveReports 3 (a report renderer, not rebuilt): the report document, holding the text
' of each page that ActiveReport3.Run records; Print sends those pages to the printer through PrintDocument.
Option Strict On
Option Infer On
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Printing

Namespace Global.DataDynamics.ActiveReports.Document

    Public Class Document
        Public Property Name As String
        ' One string per page, its lines separated by CR LF.
        Public ReadOnly Property Pages As New List(Of String)
        ' Raised when Run has recorded new pages, so a viewer bound before Run shows them.
        Friend Event Changed As EventHandler

        Public Sub New(name As String)
            Me.Name = name
        End Sub

        Friend Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub

        ' The pages' text, the given separator between pages.
        Friend Function Text(separator As String) As String
            Return String.Join(separator, Pages)
        End Function

        Public Sub Print()
            Using pd As New PrintDocument, f As New Font(FontFamily.GenericMonospace, 9)
                Dim i = 0
                pd.DocumentName = Name
                AddHandler pd.PrintPage,
                    Sub(sender As Object, e As PrintPageEventArgs)
                        If i < Pages.Count Then e.Graphics.DrawString(Pages(i), f, Brushes.Black, e.MarginBounds)
                        i += 1
                        e.HasMorePages = i < Pages.Count
                    End Sub
                pd.Print()
            End Using
        End Sub
    End Class

End Namespace
