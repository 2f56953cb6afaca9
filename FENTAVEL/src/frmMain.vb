Imports System.ComponentModel
Imports System.Security.Permissions
Imports System.Data.Common
Imports System.Resources
Imports ADODB
Imports System.IO.Ports
Imports System.ComponentModel.CancelEventArgs
Imports System.Data.SqlClient
Imports ActiveReports
Imports ActiveReports.Export
Imports ActiveReports.Export.Pdf.Section
Imports ActiveReports.Document.Section
Imports System.Drawing.Printing
Imports System.Threading.Thread
Imports System.Management
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run before anything else in the constructor. Every control field
    ''' below is Nothing until it has run, and any Handles clause bound to those fields is wired up
    ''' only when it assigns them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes MyBase.Dispose run even when disposing the component container
        ' throws. Without it, the form's window handle and base resources would stay allocated
        ' after a failing component dispose.
        Try
            ' The components container stays Nothing when the designer created no container-owned
            ' components, so the check avoids a NullReferenceException. When disposing is False
            ' the call comes from the finalizer, and other managed objects must not be touched
            ' then.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This is called with the same flag it received, so the base form can tell a Dispose
            ' call from a finalizer run. It must stay last, after the owned components are
            ' released.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer

    Friend WithEvents UtilitiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AccessDatabaseConverterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents PatToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents AsmtToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel

#Region "Support Global Variables"

    ''' <summary>
    ''' Set508ForManagementScreen saves the search and filter controls' texts and accessible names
    ''' here, and setTexts puts them back. These strings start as "" rather than Nothing, so they
    ''' can be compared, concatenated or trimmed before the first selection without a null check.
    ''' </summary>
    Private savedSearchFieldAccessibleName As String = ""
    Private savedFormAccessibleName As String = ""
    Private savedSearchTabAccessibleName As String = ""
    Private savedFilterTabAccessibleName As String = ""
    Private savedGroupBoxText As String = ""
    Private savedSearchButtonAccessibleName As String = ""
    Private savedFilterButtonAccessibleName As String = ""
    Private savedSearchText As String = ""
    Private savedFilterText As String = ""
    Private savedFilterFieldAccessibleName As String = ""

    Private userChangedPatCol As Boolean = False
    Private userChangedAssCol As Boolean = False
    Private AssDBAccessText As String = "Assessment list for the currently selected patient.  Use the up and down arrow keys to select an assessment. "
    ''' <summary>
    ''' Dim at class level in a class is Private, so these two fields have the same access as the
    ''' Private ones around them.
    ''' </summary>
    Dim AssDBAccessTextNone As String = "There are no assessments for the currently selected patient."
    Dim locSpeakText As String = Nothing
    ''' <summary>
    ''' byPassExit has no initializer, so it starts as False, like the other Boolean flags in this
    ''' region.
    ''' </summary>
    Private byPassExit As Boolean
    Private skipAssMsg As Boolean = False

    ''' <summary>
    ''' Both sorters are Nothing until assigned. Anything that sets a sort column or calls Sort on a
    ''' list must run after they are created.
    ''' </summary>
    Private patSort As clsListViewColumnSorter
    Private assSort As clsListViewColumnSorter

    ''' <summary>
    ''' CurrentSearchClause starts as Nothing, not "" like the account and form-type strings above.
    ''' VB's = operator treats Nothing and "" as equal, but calling a member such as Length or Trim
    ''' on it throws until it is assigned.
    ''' </summary>
    Private CurrentSearchClause As String

    ''' <summary>
    ''' ProcessedPatientAlready starts False, so the first pass through patient handling always
    ''' runs.
    ''' </summary>
    Private ProcessedPatientAlready As Boolean = False
#End Region 'declares variables that are used throughout the form. for the form to work correctly

End Class
