Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Public Class ar3DataReport
    Dim DataCollection As Collection
    Dim arraycnt As Integer 'Data array pointer for obtaining table data.
    Dim last_assessID As String 'Holds last valid transaction #
    Dim last_screenid As Integer
    Dim plan_count As Integer
    Private Const DGREYcolor As Long = &H808080 ' Dark grey
    Private Const LGREYcolor As Long = &HC0C0C0 ' Light grey
    Private Const WHITEcolor As Long = &HFFFFFF ' White
    Private Const LTBLUEcolor As Long = &HFFFF80   ' Light blue
    Dim ServAreaTitleDone As Boolean = False
    ''' <summary>
    ''' Called before the report runs, this keeps the title in Label1 and a reference to the
    ''' caller's collection, and rewinds arraycnt to 1 because a Collection is 1-based.
    ''' </summary>
    Public Sub LoadReportData(ByRef Report_Title As String, ByRef the_rest As String, ByRef review_id As String, ByRef RptCollection As Collection)
        On Error GoTo SUB_Error
        Label1.Text = Report_Title
        DataCollection = RptCollection
        arraycnt = 1
        Exit Sub
SUB_Error:
        Share.MsgBox("Error in LoadReportData:  " & Err.Description, MessageBoxIcon.Hand)
    End Sub

    Private Sub ar3DataReport_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize
        On Error Resume Next

        ' These two unbound fields are the only data the detail rows show, and FetchData fills
        ' them for each row.
        Fields.Add("Variable")
        Fields.Add("Value")

    End Sub

    Private Sub ar3DataReport_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport3.FetchEventArgs) Handles MyBase.FetchData
        On Error GoTo FetchData_Error

        ' The report ends once every item has been used, so an empty collection gives no rows.
        If arraycnt > DataCollection.Count Then
            eArgs.EOF = True
            Exit Sub
        End If

        Detail1.NewPage = DataDynamics.ActiveReports.NewPage.None

        ' Header rows do not advance arraycnt, so one item can give up to three rows. For example,
        ' items A/1, A/2, B/3 (assessID/ScreenID) give eight rows: header A, screen 1, data,
        ' screen 2, data, header B, screen 3, data.
        If last_assessID <> DataCollection.Item(arraycnt).assessID Then
            last_assessID = DataCollection.Item(arraycnt).assessID
            plan_count = plan_count + 1

            ' With Value at zero width, the header text spans the whole row.
            txtVariable.Width = 6
            txtValue.Width = 0
            Fields.Item("Variable").Value = DataCollection.Item(arraycnt).reptheadr
            Fields.Item("Value").Value = Nothing
            Detail1.BackColor = System.Drawing.Color.LightBlue
        Else
            If last_screenid <> DataCollection.Item(arraycnt).ScreenID Then
                last_screenid = DataCollection.Item(arraycnt).ScreenID
                txtVariable.Width = 6
                txtValue.Width = 0
                Fields.Item("Variable").Value = DataCollection.Item(arraycnt).ReptHeadr
                Fields.Item("Value").Value = Nothing
                Detail1.BackColor = System.Drawing.Color.Gray

            Else
                txtVariable.Width = 3
                txtValue.Width = 3
                Fields.Item("Variable").Value = DataCollection.Item(arraycnt).ReptTitle
                Fields.Item("Value").Value = DataCollection.Item(arraycnt).ReptData
                Detail1.BackColor = System.Drawing.Color.White
                ' This forces a page break after the last data row of an assessment, so the next
                ' assessment's header starts a new page.
                If arraycnt + 1 <= DataCollection.Count Then
                    If DataCollection.Item(arraycnt).assessid <> DataCollection.Item(arraycnt + 1).assessID Then
                        Detail1.NewPage = DataDynamics.ActiveReports.NewPage.After
                    End If
                End If
                ' Only data rows move to the next item.
                arraycnt = arraycnt + 1
            End If
        End If

        eArgs.EOF = False

        Exit Sub
FetchData_Error:
        Share.MsgBox("Error in FetchData event:  " & Err.Description, MessageBoxIcon.Hand)

    End Sub

End Class
