' Stand-in for DataDynamics ActiveReports 3 (a report renderer, not rebuilt): the viewer control, showing the text of
' its document's pages in a read-only text box; the display settings the form's designer sets are only kept.
Option Strict On
Option Infer On
Imports System.Drawing
Imports System.Windows.Forms

Namespace Global.DataDynamics.ActiveReports.Viewer

    Public Enum ViewType
        Normal
    End Enum

    Public Class Viewer
        Inherits Control

        Private ReadOnly box As New Global.System.Windows.Forms.TextBox With {
            .Multiline = True, .ReadOnly = True, .WordWrap = False, .ScrollBars = ScrollBars.Both,
            .Dock = DockStyle.Fill, .Font = New Font(FontFamily.GenericMonospace, 9)}
        Private doc As Global.DataDynamics.ActiveReports.Document.Document

        Public ReadOnly Property ReportViewer As New ReportViewerSettings
        Public ReadOnly Property TableOfContents As New TableOfContentsSettings
        Public ReadOnly Property Toolbar As New ToolbarSettings
        Public Property TabTitleLength As Integer

        Public Sub New()
            Controls.Add(box)
        End Sub

        Public Property Document As Global.DataDynamics.ActiveReports.Document.Document
            Get
                Return doc
            End Get
            Set(value As Global.DataDynamics.ActiveReports.Document.Document)
                If doc IsNot Nothing Then RemoveHandler doc.Changed, AddressOf ShowPages
                doc = value
                If doc IsNot Nothing Then AddHandler doc.Changed, AddressOf ShowPages
                ShowPages(Me, EventArgs.Empty)
            End Set
        End Property

        Private Sub ShowPages(sender As Object, e As EventArgs)
            ' Pages appear as plain text joined by a line of 80 dashes, whereas the ActiveReports
            ' viewer draws the rendered pages.
            box.Text = If(doc Is Nothing, "", doc.Text(vbCrLf & New String("-"c, 80) & vbCrLf))
        End Sub

        Public Class ReportViewerSettings
            Public Property BackColor As Color
            Public Property CurrentPage As Integer
            Public Property MultiplePageCols As Integer
            Public Property MultiplePageRows As Integer
            Public Property ViewType As ViewType
        End Class

        Public Class TableOfContentsSettings
            Public Property Text As String
            Public Property Width As Integer
        End Class

        Public Class ToolbarSettings
            Public Property Font As Font
        End Class
    End Class

End Namespace
