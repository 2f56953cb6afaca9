' Stand-in for DataDynamics ActiveReports 3 (a report renderer, not rebuilt): the report base class, its sections
' and controls, with only the members the program's reports use. Run raises DataInitialize, then FetchData until
' the handler leaves EOF True, and records as text what each section's controls show into Document's pages.
Option Strict On
Option Infer On
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Linq

Namespace Global.DataDynamics.ActiveReports

    Public Enum BorderLineStyle
        None
    End Enum

    Public Enum NewPage
        None
        After
    End Enum

    Public Enum TextAlignment
        Left
        Center
    End Enum

    Public Class ActiveReport3
        Inherits Component

        ' Text layout: 10 characters an inch across, 6 lines an inch down, 1-inch margins top and bottom.
        Private Const CharsPerInch As Single = 10, LinesPerInch As Single = 6, Margins As Single = 2

        Public Class FetchEventArgs
            Inherits EventArgs
            ' True unless the handler says another row follows, so a handler that fails ends the report.
            Public Property EOF As Boolean = True
        End Class

        Public Event DataInitialize As EventHandler
        Public Event FetchData(sender As Object, eArgs As FetchEventArgs)

        Protected Components As IContainer
        Public ReadOnly Property Fields As New FieldCollection
        Public ReadOnly Property Sections As New List(Of Section)
        Public ReadOnly Property PageSettings As New PageSettings
        Public ReadOnly Property Document As New Global.DataDynamics.ActiveReports.Document.Document("ARNet Document")
        Friend PageNumber As Integer, RunDateTime As Date

        ' Page header at each page's top, one Detail per fetched row, page footer at its end; a page ends after a
        ' Detail whose NewPage is After, or when the next row would not fit the paper height.
        Public Sub Run()
            Document.Pages.Clear()
            RunDateTime = Now
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Dim header = Sections.OfType(Of PageHeader).FirstOrDefault()
            Dim footer = Sections.OfType(Of PageFooter).FirstOrDefault()
            Dim room = CInt((PageSettings.PaperHeight - Margins) * LinesPerInch) - Shown(footer).Count
            Dim page As List(Of String) = Nothing, rows = 0
            Do
                Dim e As New FetchEventArgs
                RaiseEvent FetchData(Me, e)
                If e.EOF Then Exit Do
                For Each d In Sections.OfType(Of Detail)
                    Dim lines = Shown(d)
                    If page IsNot Nothing AndAlso rows > 0 AndAlso page.Count + lines.Count > room Then EndPage(page, footer)
                    If page Is Nothing Then page = StartPage(header) : rows = 0
                    page.AddRange(lines)
                    rows += 1
                    If d.NewPage = NewPage.After Then EndPage(page, footer)
                Next
            Loop
            If page IsNot Nothing OrElse Document.Pages.Count = 0 Then
                If page Is Nothing Then page = StartPage(header)
                EndPage(page, footer)
            End If
            For i = 0 To Document.Pages.Count - 1
                Document.Pages(i) = Document.Pages(i).Replace("{PageCount}", CStr(Document.Pages.Count))
            Next
            Document.OnChanged()
        End Sub

        Private Function StartPage(header As Section) As List(Of String)
            PageNumber = Document.Pages.Count + 1
            Return Shown(header)
        End Function

        Private Sub EndPage(ByRef page As List(Of String), footer As Section)
            page.AddRange(Shown(footer))
            Document.Pages.Add(String.Join(vbCrLf, page))
            page = Nothing
        End Sub

        ' The lines a section shows: each control's text at its column, a multi-line text going down line by line.
        Private Function Shown(s As Section) As List(Of String)
            Dim lines As New List(Of Global.System.Text.StringBuilder)
            If s IsNot Nothing Then
                For Each c In s.Controls.OrderBy(Function(x) x.Location.X)
                    Dim col = CInt(c.Location.X * CharsPerInch), w = CInt(c.Size.Width * CharsPerInch)
                    Dim parts = If(c.Shown(Me), "").Replace(vbCrLf, vbLf).Split(ChrW(10))
                    For i = 0 To parts.Length - 1
                        If i = lines.Count Then lines.Add(New Global.System.Text.StringBuilder)
                        Dim sb = lines(i), t = parts(i)
                        If TypeOf c Is Label AndAlso CType(c, Label).Alignment = TextAlignment.Center Then
                            t = Space(Math.Max(0, (w - t.Length) \ 2)) & t
                        End If
                        sb.Append(" "c, If(sb.Length > 0 AndAlso sb.Length >= col, 1, col - sb.Length)).Append(t)
                    Next
                Next
            End If
            Return lines.Select(Function(sb) sb.ToString().TrimEnd()).ToList()
        End Function
    End Class

    Public Class PageSettings
        Public Property PaperHeight As Single = 11
        Public Property PaperWidth As Single = 8.5
    End Class

    Public Class Field
        Public Property Value As Object
    End Class

    Public Class FieldCollection
        Private ReadOnly items As New Dictionary(Of String, Field)(StringComparer.OrdinalIgnoreCase)

        Public Sub Add(name As String)
            items(name) = New Field
        End Sub

        Default Public ReadOnly Property Item(name As String) As Field
            Get
                Return items(name)
            End Get
        End Property

        Friend Function Contains(name As String) As Boolean
            Return items.ContainsKey(name)
        End Function
    End Class

    Public MustInherit Class Section
        Public Property Name As String
        Public Property Height As Single
        Public ReadOnly Property Controls As New List(Of ARControl)
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class PageFooter
        Inherits Section
    End Class

    Public Class Detail
        Inherits Section
        Public Property ColumnSpacing As Single
        Public Property BackColor As Color
        Public Property NewPage As NewPage
    End Class

    Public Class Border
        Public Property BottomStyle As BorderLineStyle
        Public Property LeftStyle As BorderLineStyle
        Public Property RightStyle As BorderLineStyle
        Public Property TopStyle As BorderLineStyle
    End Class

    Public MustInherit Class ARControl
        Implements ISupportInitialize

        Public Property Name As String
        Public Property Location As PointF
        Public Property Size As SizeF
        Public Property Font As Font
        Public ReadOnly Property Border As New Border

        Public Property Width As Single
            Get
                Return Size.Width
            End Get
            Set(value As Single)
                Size = New SizeF(value, Size.Height)
            End Set
        End Property

        ' The text the control shows in the report being run.
        Friend MustOverride Function Shown(report As ActiveReport3) As String

        Private Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Private Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class Label
        Inherits ARControl
        Public Property Text As String
        Public Property Alignment As TextAlignment
        Public Property HyperLink As String

        Friend Overrides Function Shown(report As ActiveReport3) As String
            Return Text
        End Function
    End Class

    Public Class TextBox
        Inherits ARControl
        Public Property Text As String
        Public Property DataField As String
        Public Property DistinctField As String
        Public Property OutputFormat As String
        Public Property CanShrink As Boolean

        ' A text box bound to one of the report's fields shows the field's value, otherwise its Text.
        Friend Overrides Function Shown(report As ActiveReport3) As String
            If String.IsNullOrEmpty(DataField) OrElse Not report.Fields.Contains(DataField) Then Return Text
            Return Convert.ToString(report.Fields(DataField).Value)
        End Function
    End Class

    Public Class ReportInfo
        Inherits ARControl
        Public Property FormatString As String

        ' {PageCount} is filled in by Run once every page is known.
        Friend Overrides Function Shown(report As ActiveReport3) As String
            Return If(FormatString, "").Replace("{PageNumber}", CStr(report.PageNumber)).Replace("{RunDateTime}", CStr(report.RunDateTime))
        End Function
    End Class

End Namespace
