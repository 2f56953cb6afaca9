Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Public Class ar3FormReport
    Inherits DataDynamics.ActiveReports.ActiveReport3

    ' Clean up any resources being used.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (Components Is Nothing) Then
                Components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Private WithEvents PageHeader1 As DataDynamics.ActiveReports.PageHeader
    Private WithEvents Detail1 As DataDynamics.ActiveReports.Detail
    Private WithEvents PageFooter1 As DataDynamics.ActiveReports.PageFooter

    ' Locations and sizes are in inches.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.PageHeader1 = New DataDynamics.ActiveReports.PageHeader
        Me.Label1 = New DataDynamics.ActiveReports.Label
        Me.Detail1 = New DataDynamics.ActiveReports.Detail
        Me.txtMark = New DataDynamics.ActiveReports.TextBox
        Me.txtText = New DataDynamics.ActiveReports.TextBox
        Me.txtValue = New DataDynamics.ActiveReports.TextBox
        Me.PageFooter1 = New DataDynamics.ActiveReports.PageFooter
        Me.lblFacility = New DataDynamics.ActiveReports.Label
        Me.ReportInfo1 = New DataDynamics.ActiveReports.ReportInfo
        '
        'PageHeader1: the title, then the patient and assessment lines
        '
        Me.PageHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.Label1})
        Me.PageHeader1.Height = 0.875!
        Me.PageHeader1.Name = "PageHeader1"
        Me.Label1.Alignment = DataDynamics.ActiveReports.TextAlignment.Center
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.PointF(0!, 0!)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.SizeF(6.5!, 0.875!)
        Me.Label1.Text = "Assessment Form"
        '
        'Detail1: a check mark, the text and the value side by side
        '
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.txtMark, Me.txtText, Me.txtValue})
        Me.Detail1.Height = 0.1979167!
        Me.Detail1.Name = "Detail1"
        Me.txtMark.DataField = "Mark"
        Me.txtMark.Location = New System.Drawing.PointF(0!, 0!)
        Me.txtMark.Name = "txtMark"
        Me.txtMark.Size = New System.Drawing.SizeF(0.5!, 0.1875!)
        Me.txtText.DataField = "Text"
        Me.txtText.Location = New System.Drawing.PointF(0.5!, 0!)
        Me.txtText.Name = "txtText"
        Me.txtText.Size = New System.Drawing.SizeF(4.0!, 0.1875!)
        Me.txtValue.DataField = "Value"
        Me.txtValue.Location = New System.Drawing.PointF(4.5!, 0!)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.SizeF(2.0!, 0.1875!)
        '
        'PageFooter1: the facility, and the page information
        '
        Me.PageFooter1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.lblFacility, Me.ReportInfo1})
        Me.PageFooter1.Height = 0.375!
        Me.PageFooter1.Name = "PageFooter1"
        Me.lblFacility.Location = New System.Drawing.PointF(0!, 0!)
        Me.lblFacility.Name = "lblFacility"
        Me.lblFacility.Size = New System.Drawing.SizeF(3.0!, 0.375!)
        Me.ReportInfo1.FormatString = "Page {PageNumber} of {PageCount} on {RunDateTime}"
        Me.ReportInfo1.Location = New System.Drawing.PointF(3.0!, 0!)
        Me.ReportInfo1.Name = "ReportInfo1"
        Me.ReportInfo1.Size = New System.Drawing.SizeF(3.5!, 0.25!)
        '
        'ar3FormReport
        '
        Me.PageSettings.PaperHeight = 11.0!
        Me.PageSettings.PaperWidth = 8.5!
        Me.Sections.Add(Me.PageHeader1)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.PageFooter1)
    End Sub
    Friend WithEvents Label1 As DataDynamics.ActiveReports.Label
    Friend WithEvents lblFacility As DataDynamics.ActiveReports.Label
    Friend WithEvents ReportInfo1 As DataDynamics.ActiveReports.ReportInfo
    Friend WithEvents txtMark As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtText As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtValue As DataDynamics.ActiveReports.TextBox
End Class
