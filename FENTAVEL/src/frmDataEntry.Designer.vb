<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDataEntry
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuPrint = New System.Windows.Forms.MenuItem
        Me.mnuLock = New System.Windows.Forms.MenuItem
        Me.mnuClose = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuItemHelp = New System.Windows.Forms.MenuItem
        Me.cmdok = New System.Windows.Forms.Button
        Me.cmdcancel = New System.Windows.Forms.Button
        Me.cmdprev = New System.Windows.Forms.Button
        Me.cmdnext = New System.Windows.Forms.Button
        Me.lblgoto = New System.Windows.Forms.Label
        Me.cmbgoto = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPrint, Me.mnuLock, Me.mnuClose})
        Me.mnuFile.Text = "&File"
        '
        'mnuPrint
        '
        Me.mnuPrint.Shortcut = System.Windows.Forms.Shortcut.CtrlP
        Me.mnuPrint.Text = "&Print screen..."
        '
        'mnuLock
        '
        Me.mnuLock.Text = "&Lock screen"
        '
        'mnuClose
        '
        Me.mnuClose.Text = "&Close"
        '
        'mnuHelp
        '
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuItemHelp})
        Me.mnuHelp.Text = "&Help"
        '
        'mnuItemHelp
        '
        Me.mnuItemHelp.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.mnuItemHelp.Text = "Help on this &item"
        '
        'cmdok
        '
        Me.cmdok.Name = "cmdok"
        Me.cmdok.Location = New System.Drawing.Point(8, 8)
        Me.cmdok.Size = New System.Drawing.Size(75, 25)
        Me.cmdok.TabIndex = 1001
        Me.cmdok.Text = "&OK"
        '
        'cmdcancel
        '
        Me.cmdcancel.Name = "cmdcancel"
        Me.cmdcancel.CausesValidation = False
        Me.cmdcancel.Location = New System.Drawing.Point(88, 8)
        Me.cmdcancel.Size = New System.Drawing.Size(75, 25)
        Me.cmdcancel.TabIndex = 1002
        Me.cmdcancel.Text = "&Cancel"
        '
        'cmdprev
        '
        Me.cmdprev.Name = "cmdprev"
        Me.cmdprev.Location = New System.Drawing.Point(176, 8)
        Me.cmdprev.Size = New System.Drawing.Size(75, 25)
        Me.cmdprev.TabIndex = 1003
        Me.cmdprev.Text = "< &Back"
        '
        'cmdnext
        '
        Me.cmdnext.Name = "cmdnext"
        Me.cmdnext.Location = New System.Drawing.Point(256, 8)
        Me.cmdnext.Size = New System.Drawing.Size(75, 25)
        Me.cmdnext.TabIndex = 1004
        Me.cmdnext.Text = "&Next >"
        '
        'lblgoto
        '
        Me.lblgoto.Name = "lblgoto"
        Me.lblgoto.Location = New System.Drawing.Point(344, 12)
        Me.lblgoto.Size = New System.Drawing.Size(80, 20)
        Me.lblgoto.Text = "&Go to screen:"
        '
        'cmbgoto
        '
        Me.cmbgoto.Name = "cmbgoto"
        Me.cmbgoto.AccessibleName = "Go to screen"
        Me.cmbgoto.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbgoto.Location = New System.Drawing.Point(424, 9)
        Me.cmbgoto.Size = New System.Drawing.Size(280, 21)
        Me.cmbgoto.TabIndex = 1005
        '
        'frmDataEntry
        '
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(720, 540)
        Me.Controls.Add(Me.cmdok)
        Me.Controls.Add(Me.cmdcancel)
        Me.Controls.Add(Me.cmdprev)
        Me.Controls.Add(Me.cmdnext)
        Me.Controls.Add(Me.lblgoto)
        Me.Controls.Add(Me.cmbgoto)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmDataEntry"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPrint As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLock As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuItemHelp As System.Windows.Forms.MenuItem
    Public WithEvents cmdok As System.Windows.Forms.Button
    Public WithEvents cmdcancel As System.Windows.Forms.Button
    Friend WithEvents cmdprev As System.Windows.Forms.Button
    Friend WithEvents cmdnext As System.Windows.Forms.Button
    Friend WithEvents lblgoto As System.Windows.Forms.Label
    Friend WithEvents cmbgoto As System.Windows.Forms.ComboBox
End Class
