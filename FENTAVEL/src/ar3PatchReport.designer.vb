Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Public Class ar3PatchReport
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
        Me.txtAppDate = New DataDynamics.ActiveReports.TextBox
        Me.txtTarget = New DataDynamics.ActiveReports.TextBox
        Me.txtAction = New DataDynamics.ActiveReports.TextBox
        Me.txtUserAction = New DataDynamics.ActiveReports.TextBox
        Me.PageFooter1 = New DataDynamics.ActiveReports.PageFooter
        Me.ReportInfo1 = New DataDynamics.ActiveReports.ReportInfo
        '
        'PageHeader1
        '
        Me.PageHeader1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.Label1})
        Me.PageHeader1.Height = 0.25!
        Me.PageHeader1.Name = "PageHeader1"
        Me.Label1.Alignment = DataDynamics.ActiveReports.TextAlignment.Center
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.PointF(0!, 0!)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.SizeF(6.5!, 0.25!)
        Me.Label1.Text = "Patch History Report"
        '
        'Detail1: applied, target, action and user action side by side
        '
        Me.Detail1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.txtAppDate, Me.txtTarget, Me.txtAction, Me.txtUserAction})
        Me.Detail1.Height = 0.1979167!
        Me.Detail1.Name = "Detail1"
        Me.txtAppDate.DataField = "AppDate"
        Me.txtAppDate.Location = New System.Drawing.PointF(0!, 0!)
        Me.txtAppDate.Name = "txtAppDate"
        Me.txtAppDate.Size = New System.Drawing.SizeF(2.0!, 0.1875!)
        Me.txtTarget.DataField = "Target"
        Me.txtTarget.Location = New System.Drawing.PointF(2.0!, 0!)
        Me.txtTarget.Name = "txtTarget"
        Me.txtTarget.Size = New System.Drawing.SizeF(1.5!, 0.1875!)
        Me.txtAction.DataField = "Action"
        Me.txtAction.Location = New System.Drawing.PointF(3.5!, 0!)
        Me.txtAction.Name = "txtAction"
        Me.txtAction.Size = New System.Drawing.SizeF(2.0!, 0.1875!)
        Me.txtUserAction.DataField = "UserAction"
        Me.txtUserAction.Location = New System.Drawing.PointF(5.5!, 0!)
        Me.txtUserAction.Name = "txtUserAction"
        Me.txtUserAction.Size = New System.Drawing.SizeF(1.0!, 0.1875!)
        '
        'PageFooter1
        '
        Me.PageFooter1.Controls.AddRange(New DataDynamics.ActiveReports.ARControl() {Me.ReportInfo1})
        Me.PageFooter1.Height = 0.25!
        Me.PageFooter1.Name = "PageFooter1"
        Me.ReportInfo1.FormatString = "Page {PageNumber} of {PageCount} on {RunDateTime}"
        Me.ReportInfo1.Location = New System.Drawing.PointF(2.5!, 0!)
        Me.ReportInfo1.Name = "ReportInfo1"
        Me.ReportInfo1.Size = New System.Drawing.SizeF(4.0!, 0.25!)
        '
        'ar3PatchReport
        '
        Me.PageSettings.PaperHeight = 11.0!
        Me.PageSettings.PaperWidth = 8.5!
        Me.Sections.Add(Me.PageHeader1)
        Me.Sections.Add(Me.Detail1)
        Me.Sections.Add(Me.PageFooter1)
    End Sub
    Friend WithEvents Label1 As DataDynamics.ActiveReports.Label
    Friend WithEvents ReportInfo1 As DataDynamics.ActiveReports.ReportInfo
    Friend WithEvents txtAppDate As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtTarget As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtAction As DataDynamics.ActiveReports.TextBox
    Friend WithEvents txtUserAction As DataDynamics.ActiveReports.TextBox
End Class
