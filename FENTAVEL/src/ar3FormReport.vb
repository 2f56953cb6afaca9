Option Strict Off
Option Explicit On

''' <summary>
''' The printable form of one assessment: the patient and assessment in the page header, the
''' facility in the page footer, and one row per line from GenerateModuleFormReports.
''' </summary>
Public Class ar3FormReport
    Dim DataCollection As Collection
    Dim arraycnt As Integer 'Data array pointer for obtaining table data.

    ''' <summary>
    ''' Takes the title, the header and footer collections that Build_Header and Build_Footer fill
    ''' (their first item is used; an empty one leaves that part out) and the clsFormReport lines
    ''' (Nothing gives a form without lines).
    ''' </summary>
    Public Sub LoadReportData(ByRef Report_Title As String, ByRef HeaderColl As Collection, ByRef FooterColl As Collection, ByRef RptCollection As Collection)
        Dim hdr As clsFormHeader, ftr As clsFormFooter
        On Error GoTo SUB_Error
        Label1.Text = Report_Title
        If Not HeaderColl Is Nothing AndAlso HeaderColl.Count > 0 Then
            hdr = HeaderColl.Item(1)
            Label1.Text = Label1.Text & vbCrLf & "Patient: " & Trim(hdr.LastName) & ", " & Trim(hdr.FirstName) & "   Patient ID: " & hdr.PatientID & "   SSN: " & hdr.SSN &
                vbCrLf & "Admission Date: " & hdr.AdmissionDate & "   Discharge Date: " & hdr.DischargeDate &
                vbCrLf & "Assessment Reference Date: " & hdr.AsmtRefDate & "   Correction Number: " & hdr.AsmtCorrNum &
                vbCrLf & "CMG: " & Trim(hdr.CMG) & "   CMG Version: " & Trim(hdr.CMGVer)
        End If
        If Not FooterColl Is Nothing AndAlso FooterColl.Count > 0 Then
            ftr = FooterColl.Item(1)
            lblFacility.Text = ftr.FacName & vbCrLf & "Medicare Provider Number: " & ftr.FacMdcrProv
        End If
        DataCollection = RptCollection
        ' Collection items are numbered from 1.
        arraycnt = 1
        Exit Sub
SUB_Error:
        Share.MsgBox("Error in LoadReportData:  " & Err.Description, MessageBoxIcon.Hand)
    End Sub

    Private Sub ar3FormReport_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize
        On Error Resume Next

        Fields.Add("Mark")
        Fields.Add("Text")
        Fields.Add("Value")

    End Sub

    Private Sub ar3FormReport_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport3.FetchEventArgs) Handles MyBase.FetchData
        Dim l As clsFormReport
        On Error GoTo FetchData_Error

        If DataCollection Is Nothing OrElse arraycnt > DataCollection.Count Then
            eArgs.EOF = True
            Exit Sub
        End If

        l = DataCollection.Item(arraycnt)
        If l.VarType = "S" Then
            ' A screen heading: grey, across the page.
            txtMark.Width = 6.5
            Fields.Item("Mark").Value = l.VariableText
            Fields.Item("Text").Value = Nothing
            Fields.Item("Value").Value = Nothing
            Detail1.BackColor = System.Drawing.Color.Gray
        Else
            ' A checklist or radio entry is marked when its value is "1"; a field shows its value.
            txtMark.Width = 0.5
            Fields.Item("Mark").Value = IIf(l.VarType = "T", IIf(Trim(l.VariableValue) = "1", "[X]", "[ ]"), Nothing)
            Fields.Item("Text").Value = l.VariableText
            Fields.Item("Value").Value = IIf(l.VarType = "T", Nothing, l.VariableValue)
            Detail1.BackColor = System.Drawing.Color.White
        End If
        arraycnt = arraycnt + 1

        eArgs.EOF = False

        Exit Sub
FetchData_Error:
        Share.MsgBox("Error in FetchData event:  " & Err.Description, MessageBoxIcon.Hand)

    End Sub

End Class
