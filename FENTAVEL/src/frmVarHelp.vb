''' <summary>
''' The help on one field of the data-entry screen.
''' </summary>
Public Class frmVarHelp

    ''' <summary>
    ''' Shows, modally, the field's title and help (master.help) and the help on each of its answers
    ''' (HELPLOOKUP: fieldname, code, helptext), with speech when it is on.
    ''' </summary>
    Public Sub DES_fillhelp(ByVal item_name As String)
        Dim helptext As String = vbNullString
        Dim answer As String
        Dim locset As DataSet

        If ScreenVars IsNot Nothing AndAlso ScreenVars.Contains(item_name) Then
            Text = "Help - " & ScreenVars(item_name).title
            helptext = ScreenVars(item_name).help
        End If
        locset = GetRecordSetsWithWhere("HELPLOOKUP", "fieldname = '" & Replace(item_name, "'", "''") & "' order by code", de_public.pubdictconn)
        If locset IsNot Nothing Then
            For Each locrow As DataRow In locset.Tables("BASE").Rows
                answer = locrow("code") & vbNullString
                If ScreenVars IsNot Nothing AndAlso ScreenVars.Contains(item_name) Then
                    For Each option_ As clsLookup In ScreenVars(item_name).lookup
                        If option_.govalue = answer Then answer &= " " & option_.golookup
                    Next
                End If
                helptext &= vbCrLf & vbCrLf & answer & ": " & locrow("helptext")
            Next
            locset.Dispose()
        End If
        helptext = (helptext & vbNullString).Trim()
        If helptext = vbNullString Then helptext = "No help is available for this item."
        txtHelp.Text = helptext
        Speak(Text & ". " & txtHelp.Text)
        ShowDialog()
    End Sub

End Class
