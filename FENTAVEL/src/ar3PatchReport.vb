Option Strict Off
Option Explicit On

''' <summary>
''' The patch history: a heading for each version (version, version date, dictionary date), a row of
''' column titles, then one row per patch in the order RunPatchReport collected them.
''' </summary>
Public Class ar3PatchReport
    Dim DataCollection As Collection
    Dim arraycnt As Integer 'Data array pointer for obtaining table data.
    Dim last_version As String 'Version of the last heading written
    Dim titles_due As Boolean

    ''' <summary>
    ''' Keeps the clsPatchReport rows; Nothing (no version matched) gives a report without rows.
    ''' </summary>
    Public Sub LoadReportData(ByRef RptCollection As Collection)
        DataCollection = RptCollection
        ' Collection items are numbered from 1.
        arraycnt = 1
    End Sub

    Private Sub ar3PatchReport_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize
        On Error Resume Next

        Fields.Add("AppDate")
        Fields.Add("Target")
        Fields.Add("Action")
        Fields.Add("UserAction")

    End Sub

    Private Sub ar3PatchReport_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport3.FetchEventArgs) Handles MyBase.FetchData
        Dim p As clsPatchReport, sTags As String
        On Error GoTo FetchData_Error

        If DataCollection Is Nothing OrElse arraycnt > DataCollection.Count Then
            eArgs.EOF = True
            Exit Sub
        End If

        p = DataCollection.Item(arraycnt)
        ' Heading rows do not advance arraycnt: first the blue version heading, then the grey column
        ' titles, then the patch rows of that version.
        If last_version <> p.PBPVersion Then
            last_version = p.PBPVersion
            titles_due = True
            ' The heading spans the page.
            txtAppDate.Width = 6.5
            SetRow("Version " & p.PBPVersion & "   Version Date: " & p.PBPVersionDate & "   Dictionary Date: " & p.PBPDictDate, Nothing, Nothing, Nothing)
            Detail1.BackColor = System.Drawing.Color.LightBlue
        ElseIf titles_due Then
            titles_due = False
            txtAppDate.Width = 2
            SetRow("Applied", "Target", "Action", "User Action")
            Detail1.BackColor = System.Drawing.Color.Gray
        Else
            txtAppDate.Width = 2
            ' Any tags go on a line below the action.
            sTags = Trim(p.Tag1 & " " & p.Tag2 & " " & p.Tag3)
            SetRow(p.PatchAppDate, p.Target, p.Action & IIf(sTags = vbNullString, vbNullString, vbCrLf & sTags), p.UserAction)
            Detail1.BackColor = System.Drawing.Color.White
            arraycnt = arraycnt + 1
        End If

        eArgs.EOF = False

        Exit Sub
FetchData_Error:
        Share.MsgBox("Error in FetchData event:  " & Err.Description, MessageBoxIcon.Hand)

    End Sub

    Private Sub SetRow(ByVal appdate As String, ByVal target As String, ByVal action As String, ByVal useraction As String)
        Fields.Item("AppDate").Value = appdate
        Fields.Item("Target").Value = target
        Fields.Item("Action").Value = action
        Fields.Item("UserAction").Value = useraction
    End Sub

End Class
