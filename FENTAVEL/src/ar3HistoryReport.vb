Option Strict Off
Option Explicit On

''' <summary>
''' The tracking history of the objects reported on: the label and value lines of the header, a row of
''' column titles, then one row per event from GenerateModuleHistoryReports.
''' </summary>
Public Class ar3HistoryReport
    Dim DataCollection As Collection
    Dim HeaderData As clsHistoryHeader
    Dim arraycnt As Integer 'Data array pointer for obtaining table data.
    Dim hdrcnt As Integer 'Last header line written (Var1 to Var6)
    Dim titles_done As Boolean

    ''' <summary>
    ''' Sets the page title and keeps the header (Nothing for none) and the clsHistory rows (Nothing
    ''' gives a report without rows).
    ''' </summary>
    Public Sub LoadReportData(ByRef Report_Title As String, ByRef RptHeader As clsHistoryHeader, ByRef RptCollection As Collection)
        Label1.Text = Report_Title
        HeaderData = RptHeader
        DataCollection = RptCollection
        ' Collection items are numbered from 1.
        arraycnt = 1
    End Sub

    Private Sub ar3HistoryReport_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize
        On Error Resume Next

        Fields.Add("EventDate")
        Fields.Add("EventName")
        Fields.Add("UserID")
        Fields.Add("Occurrence")
        Fields.Add("Additional")

    End Sub

    Private Sub ar3HistoryReport_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport3.FetchEventArgs) Handles MyBase.FetchData
        Dim h As clsHistory
        On Error GoTo FetchData_Error

        ' Header lines whose label is set: the label, then its value across the rest of the page.
        Do While HeaderData IsNot Nothing And hdrcnt < 6
            hdrcnt = hdrcnt + 1
            If CallByName(HeaderData, "Var" & hdrcnt & "Lbl", CallType.Get) & vbNullString <> vbNullString Then
                txtEventName.Width = 4.5
                SetRow(CallByName(HeaderData, "Var" & hdrcnt & "Lbl", CallType.Get), CallByName(HeaderData, "Var" & hdrcnt & "Val", CallType.Get), Nothing, Nothing, Nothing)
                Detail1.BackColor = System.Drawing.Color.White
                eArgs.EOF = False
                Exit Sub
            End If
        Loop

        If DataCollection Is Nothing OrElse arraycnt > DataCollection.Count Then
            eArgs.EOF = True
            Exit Sub
        End If

        txtEventName.Width = 1
        ' The grey column titles come once, before the first event, and do not advance arraycnt.
        If Not titles_done Then
            titles_done = True
            SetRow("Event Date", "Event", "User", "Occurrence", "Additional")
            Detail1.BackColor = System.Drawing.Color.Gray
        Else
            h = DataCollection.Item(arraycnt)
            SetRow(h.EventDate, h.EventName, h.UserID, h.Occurrence, h.Additional)
            Detail1.BackColor = System.Drawing.Color.White
            arraycnt = arraycnt + 1
        End If

        eArgs.EOF = False

        Exit Sub
FetchData_Error:
        Share.MsgBox("Error in FetchData event:  " & Err.Description, MessageBoxIcon.Hand)

    End Sub

    Private Sub SetRow(ByVal eventdate As String, ByVal eventname As String, ByVal userid As String, ByVal occurrence As String, ByVal additional As String)
        Fields.Item("EventDate").Value = eventdate
        Fields.Item("EventName").Value = eventname
        Fields.Item("UserID").Value = userid
        Fields.Item("Occurrence").Value = occurrence
        Fields.Item("Additional").Value = additional
    End Sub

End Class
