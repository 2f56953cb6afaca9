Public Class frmICD9
    Dim proctabl As DataSet
    Dim diagtabl As DataSet
    Dim cpttabl As DataSet
    Dim projpath As String
    Dim locedittype As Integer
    Public frm_medspath As String
    Public frm_drivtabl As DataSet
    Public frm_apppath As String
    Public pubfieldname As String
    Public ReturnCode As String
    Public FormMode As String
    Public FormStyle As Integer
    'VARIABLES FOR TAKING AN ICD_CPT EQUATION AS A CALCULATED FIELD:
    Public GetSetOrRange As Boolean
    Public icdcpt_equation As String
    Public MaxSelect As Integer
    Public IncludeECodes As Boolean
    Public IncludeVCodes As Boolean
    Public locClearValue As Boolean = False

    Public Function GetICD9Code(ByRef locICD9code As String, ByRef ClearValue As Boolean, ByVal locTag As String) As String
        'RETURNS THE PRIMARY INDICATION FOR THE PROCEDURE SELECTED.
        On Error GoTo PROC_ERR
        Dim reccnt As Integer
        Dim lstcnt As Integer

        ' Without an ICD9FILT: tag, IncludeECodes and IncludeVCodes keep whatever the caller set
        ' before this call, or False if nothing set them.
        If InStr(locTag, "ICD9FILT:") > 0 Then
            'GET THE CURRENT CODE LIST THAT THIS ITEM SHOULD RETURN:
            Dim loccodelst As Object
            ' The offset of 9 skips the nine characters of "ICD9FILT:", so the list starts right
            ' after the colon.
            loccodelst = Mid(locTag, InStr(locTag, "ICD9FILT:") + 9)
            ' The filter list must end with ";". Without one, InStr returns 0, the length becomes
            ' -1, Mid raises an error and the handler exits before the dialog is shown.
            loccodelst = Mid(loccodelst, 1, InStr(loccodelst, ";") - 1)

            'IF FILTERING FOR E-CODES, SET THIS FORM'S RETURNED E-CODE PERMISSION ON OR OFF:
            If InStr(loccodelst, "E") Then
                ' A filter list containing "E" turns E codes off; any other list turns them on. V
                ' codes follow the same rule below.
                Me.IncludeECodes = False
            Else
                'ELSE ALLOW E-CODES IF E-CODES ARE SELECTED AS PERMISSIBLE FOR RETURN:
                Me.IncludeECodes = True
            End If

            If InStr(loccodelst, "V") Then
                Me.IncludeVCodes = False
            Else
                Me.IncludeVCodes = True
            End If
        End If

        ' ShowDialog blocks until a button handler sets ReturnCode and closes the form. Closing
        ' from the title bar sets nothing, so ReturnCode keeps the value it had before this call.
        Me.ShowDialog()

        If Me.ReturnCode = "CLEAR VALUE" Then
            ClearValue = True
            locICD9code = Nothing
            Return Nothing
        ElseIf Me.ReturnCode = "CANCEL" Then
            ClearValue = False
            locICD9code = Nothing
            Return Nothing
        Else
            ' ReturnCode has the form "(code) description", so this takes the text between the
            ' first character and ")". For example, "(401.9) HYPERTENSION" gives "401.9". If there
            ' is no ")", the length goes negative, Mid raises an error, and the handler returns
            ' Nothing with both ByRef arguments unchanged.
            locICD9code = Mid(Me.ReturnCode, 2, InStr(Me.ReturnCode, ")") - 2)
            GetICD9Code = Me.ReturnCode
            ClearValue = False
            Exit Function
        End If

PROC_ERR:
        Exit Function
    End Function

    ''' <summary>
    ''' Trims, then pads on the right to ItemLength, so "V1" with length 4 becomes "V1  ". Longer
    ''' text is returned trimmed but not cut. Appending Nothing turns a Nothing argument into "".
    ''' </summary>
    Private Function PadSpace(ByVal ItemToPad As String, ByVal ItemLength As Integer) As String
        Dim SpaceHolder As String

        SpaceHolder = Trim(ItemToPad & Nothing)

        If Len(SpaceHolder) < ItemLength Then
            SpaceHolder &= Space(ItemLength - Len(SpaceHolder))
        End If

        Return SpaceHolder
    End Function

    Private Function Load_Codes_List(ByVal code_to_seek As String, ByVal desc_to_seek As String) As Boolean
        Dim reccnt As Integer
        Dim idxcnt As Integer
        Dim icd_codes_table As DataSet = Nothing
        Dim rowPut As DataRow

        lbICD9.Items.Clear()

        ' A code search takes priority over a description search. If both are empty, no query runs
        ' and the list stays cleared.
        If code_to_seek <> Nothing Then
            ' This is a prefix match. Single quotes are doubled so the search text stays inside
            ' the SQL string literal.
            icd_codes_table = Transaction.OpenRecordset("SELECT * FROM icd9diag WHERE code LIKE '" & Replace(code_to_seek, "'", "''") & "%' ORDER BY [code]", basModuleShare.ModuleICD9Conn)
        ElseIf desc_to_seek <> Nothing Then
            icd_codes_table = Transaction.OpenRecordset("SELECT * FROM icd9diag WHERE desc LIKE '" & Replace(desc_to_seek, "'", "''") & "%' ORDER BY [desc]", basModuleShare.ModuleICD9Conn)
        Else
            Exit Function
        End If

        If icd_codes_table.Tables("BASE").Rows.Count > 0 Then
            For reccnt = 0 To icd_codes_table.Tables("BASE").Rows.Count - 1
                rowPut = icd_codes_table.Tables("BASE").Rows(reccnt)
                ' Each item is code, tab, description. The OK button splits on the first tab, so
                ' the code text must not contain one.
                lbICD9.Items.Add(LoadData.GetDecimal(rowPut.Item("CODE"), True) & vbTab & rowPut.Item("DESC"))
                rowPut = Nothing
            Next
        Else
            If code_to_seek <> Nothing Then
                Share.MsgBox("No ICD-9 codes matched the search text " & code_to_seek, Windows.Forms.MessageBoxIcon.Error)
            Else
                Share.MsgBox("No ICD-9 descriptions matched the search text " & desc_to_seek, Windows.Forms.MessageBoxIcon.Error)
            End If
        End If

        icd_codes_table.Dispose()

    End Function

    Private Function Speak_ICD9() As String
        Dim locstr As String

        'BUILD A STRING TO SPEAK BASED ON THIS FORM'S CURRENT INFO:

        If lbICD9.Items.Count = 0 Then
            'NO LIST OF ICD9 CODES WAS LOADED.
            Return "No ICD9 codes are listed"
        Else
            locstr = "Scroll up or down to select an ICD9 code."
            If lbICD9.SelectedItems.Count = 0 Then
                'NO ICD9 CODE IS SELECTED.
                locstr &= " No ICD9 code currently selected."
            Else
                locstr &= " Currently selected ICD9: "
                ' ">" is removed from the selected text before it is spoken.
                locstr = locstr & Replace(lbICD9.SelectedItems(0).ToString, ">", Nothing) & " "
            End If
            Return locstr
        End If

    End Function

    ''' <summary>
    ''' Compares one character at a time, so a srchfor longer than one character never matches. For
    ''' example, CountFor("1.2.3", ".") is 2, and an empty argument gives 0.
    ''' </summary>
    Private Function CountFor(ByVal locstr As String, ByVal srchfor As String) As Integer
        'ALGORITHM TO COUNT THE NUMBER OF CHARACTERS IN A STRING:
        On Error GoTo PROC_ERR
        Dim locchars As String
        Dim reccnt As Integer
        Dim cntr As Integer
        Dim loopcnt As Integer

        cntr = 0
        CountFor = cntr
        If locstr = Nothing Or srchfor = Nothing Then
            Exit Function
        End If

        For loopcnt = 1 To Len(locstr)
            locchars = Mid(locstr, loopcnt, 1)
            If locchars = srchfor Then
                cntr = cntr + 1
            End If
        Next

        Return cntr

PROC_ERR:
        Exit Function
    End Function

    ''' <summary>
    ''' Returns the text between the locnumb-th and (locnumb+1)-th matchchar, counting from zero.
    ''' ParseChar("A;B;C;", 1, ";") is "B". A last piece with no closing matchchar is never
    ''' returned, so ParseChar("A;B", 1, ";") is Nothing.
    ''' </summary>
    Private Function ParseChar(ByVal LOCPARS As String, ByVal locnumb As Integer, ByVal matchchar As String) As String
        'PURPOSE: PARSES A STRING BASED ON A SPECIFIED CHARACTER.
        Dim reccnt As Integer
        Dim reccntr As Integer
        Dim locchars As String
        Dim loadstring As String
        Dim validrecord As Integer

        On Error GoTo PROC_ERR

        ParseChar = Nothing
        If Len(Trim(LOCPARS)) <= 0 Then
            Exit Function
        End If

        'INITIALIZE ROUTINE VARIABLES TO THEIR STARTING VALUES:
        ParseChar = Nothing
        loadstring = Nothing
        validrecord = 0

        For reccnt = 1 To Len(Trim(LOCPARS))
            locchars = Mid(LOCPARS, reccnt, 1)
            If locchars = matchchar Then
                validrecord = validrecord + 1
                If validrecord = locnumb + 1 Then
                    Return loadstring
                Else
                    loadstring = Nothing
                End If
            Else
                loadstring = loadstring & locchars
            End If
        Next

        'IF THIS PROCESS COMPLETES, THE PARSE CHARACTER WAS NOT FOUND OFTEN ENOUGH, SO RETURN NOTHING.
        Exit Function

PROC_ERR:
        Exit Function
    End Function

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ReturnCode = "CANCEL"
        Me.Close()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        On Error GoTo PROC_ERR
        Dim locICD9 As String
        Dim locCodeFull As String
        Dim locdash As Integer

        ' A list selection and a typed code together are refused, and the form stays open.
        If lbICD9.SelectedItems.Count > 0 And Trim(txtICD9Entry.Text) <> Nothing Then
            Share.MsgBox("An ICD-9 code has been selected from the list and an ICD-9 has also been entered.  Please select or enter an ICD9 code.", Windows.Forms.MessageBoxIcon.Error)
            Exit Sub
        ElseIf lbICD9.SelectedItems.Count > 0 Then
            locdash = InStr(lbICD9.SelectedItems(0).ToString, vbTab)
            locICD9 = Trim(Mid(lbICD9.SelectedItems(0).ToString, 1, locdash - 1))
            If Mid(locICD9, 1, 1) = "E" And Me.IncludeECodes = False Then
                Share.MsgBox("E codes are not valid for this data item.", Windows.Forms.MessageBoxIcon.Error)
                Exit Sub
            End If
            If Mid(locICD9, 1, 1) = "V" And Me.IncludeVCodes = False Then
                Share.MsgBox("V codes are not valid for this data item.", Windows.Forms.MessageBoxIcon.Error)
                Exit Sub
            End If
            ' For example, "401.9" & vbTab & "HYPERTENSION" becomes "(401.9) HYPERTENSION". List
            ' selections skip the format checks below.
            ReturnCode = "(" & Mid(lbICD9.SelectedItems(0).ToString, 1, locdash - 1) & ") " & Trim(Mid(lbICD9.SelectedItems(0).ToString, locdash + 1))
        ElseIf Trim(txtICD9Entry.Text) <> Nothing Then
            If InStr(txtICD9Entry.Text, ".") = 0 Then
                'ICD CODE WAS ENTERED IN LONG FORMAT AND MUST BE CONVERTED TO SHORT ICD9 CODE:
                locICD9 = LoadData.GetDecimal(Trim(txtICD9Entry.Text), True)
            Else
                'ICD CODE WAS ENTERED IN SHORT FORMAT:
                locICD9 = Trim(txtICD9Entry.Text)
            End If

            If Mid(locICD9, 1, 1) = "E" Then
                'NOTIFY USER OF INVALID E-CODE SELECTION, NO E-CODES ARE ALLOWED ON THIS PAI FORM:
                If Me.IncludeECodes = False Then
                    Share.MsgBox("E codes are not valid for this data item.", Windows.Forms.MessageBoxIcon.Error)
                    Exit Sub
                End If
                'MAKE THE ICD9 CODE BE THE E-CODE:
                locCodeFull = locICD9
            Else
                ' Non-E codes get a leading space because IsValidICD9 requires position 1 to be a
                ' space or "E". For example, "250.00" becomes " 250.00".
                If Len(locICD9) < 7 Then
                    locCodeFull = Space(1) & locICD9
                Else
                    locCodeFull = locICD9
                End If
            End If

            ' "V" is checked in positions 1 and 2 because position 1 may hold a typed leading
            ' space.
            If (Mid(locICD9, 2, 1) = "V" Or Mid(locICD9, 1, 1) = "V") And Me.IncludeVCodes = False Then
                'NOTIFY USER OF INVALID V-CODE SELECTION, NO V-CODES ARE ALLOWED ON THIS PAI FORM:
                Share.MsgBox("V codes are not valid for this data item.", Windows.Forms.MessageBoxIcon.Error)
                Exit Sub
            End If

            ' Pads on the right to the seven characters IsValidICD9 requires. For example, "
            ' 401.9" becomes " 401.9 ".
            If Len(locCodeFull) < 7 Then
                locCodeFull &= Space(7 - Len(locCodeFull))
            End If

            If Not IsValidICD9(locCodeFull) Then
                Share.MsgBox("The entered value is not a valid ICD9 code. Please try again.", Windows.Forms.MessageBoxIcon.Error)
                Exit Sub
            Else
                If locICD9 <> Nothing Then
                    ' The unpadded code is passed on, not the seven-character form that was
                    ' validated.
                    ReturnCode = LoadData.GetICD9Long(locICD9)
                Else
                    'THE ICD CODE WAS NOT FOUND IN THE ICD CODE LIST:
                    ReturnCode = Nothing
                End If
            End If
        Else
            Share.MsgBox("An ICD-9 code has not been selected from the list and an ICD-9 code has also not been entered.  Therefore, the field will be blank.", Windows.Forms.MessageBoxIcon.Error)
            ' After the message the form still closes, and an empty ReturnCode is handed back.
            ReturnCode = Nothing
        End If

        Me.Close()

        Exit Sub
PROC_ERR:
        ' Any runtime error is shown, and the form stays open.
        Share.MsgBox(Err.Description, Windows.Forms.MessageBoxIcon.Error)
        Exit Sub
    End Sub

    Private Function IsValidICD9(ByVal locdata As String) As Boolean
        ' Any length other than 7, including Nothing, returns False.
        On Error GoTo PROC_ERR

        'ICD9 CODES MUST BE THE FOLLOWING PATTERN - #_##.# - WHERE _ CAN BE ANY MEMBER OF THE CONJUNCTION "0123456789V "
        'TO BE VALID, THE ICD9 MUST BE SIX OR SEVEN CHARACTERS LONG AND CONFORM TO THE PATTERN.  IF ONLY SIX CHARACTERS
        'ARE ENTERED, THE LAST CHARACTER IS ASSUMED TO BE A SPACE (AND WILL BE PADDED).
        If Len(locdata) <> 7 Then Exit Function

        ' Valid examples are " 250.01", " V01.2 " and "E849.0 ". "E" may not be followed by "V".
        If Mid(locdata, 1, 1) = Space(1) Or Mid(locdata, 1, 1) = "E" Then Else Exit Function

        If Mid(locdata, 1, 1) = Space(1) Then
            If InStr("0123456789V", Mid(locdata, 2, 1)) > 0 Then Else Exit Function
        Else
            If InStr("0123456789", Mid(locdata, 2, 1)) > 0 Then Else Exit Function
        End If

        If InStr("0123456789", Mid(locdata, 3, 1)) > 0 Then Else Exit Function

        If InStr("0123456789", Mid(locdata, 4, 1)) > 0 Then Else Exit Function

        If Mid(locdata, 5, 1) = "." Then Else Exit Function

        If InStr("0123456789 ", Mid(locdata, 6, 1)) > 0 Then Else Exit Function

        ' A blank fifth digit must be followed by a blank, so " 401. 5" is rejected.
        If Mid(locdata, 6, 1) = Space(1) Then
            If Mid(locdata, 7, 1) = Space(1) Then Else Exit Function
        Else
            If InStr("0123456789 ", Mid(locdata, 7, 1)) > 0 Then Else Exit Function
        End If

        Return True

PROC_ERR:
        Exit Function

    End Function

    Private Sub txtICD9Desc_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtICD9Desc.GotFocus
        basSpeak.Speak_Entry_Item(18, txtICD9Desc.Text, " text to search I C D 9 list for. ", Nothing, True)
    End Sub

    Private Sub lbICD9_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbICD9.DoubleClick
        ' A double-click submits the same way the OK button does.
        Call ButtonOK_Click(sender, e)
    End Sub

    Private Sub lbICD9_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbICD9.GotFocus
        basSpeak.SpeakItem(Speak_ICD9(), lbICD9, Nothing)
    End Sub

    Private Sub ButtonOK_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.GotFocus
        basSpeak.SpeakItem(Replace(ButtonOK.Text, "&", Nothing), ButtonOK, Nothing)
    End Sub

    Private Sub ButtonCancel_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.GotFocus
        basSpeak.SpeakItem(Replace(ButtonCancel.Text, "&", Nothing), ButtonCancel, Nothing)
    End Sub

    Private Sub txtICD9Desc_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtICD9Desc.TextChanged
        ' The code search and the description search exclude each other, so typing here empties
        ' the code box.
        MaskedTextBox1.Text = ""
        lbICD9.Items.Clear()

        If txtICD9Desc.Text <> Nothing Then
            Load_Codes_List(Nothing, txtICD9Desc.Text)
        End If
    End Sub

    Private Sub frmICD9_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        basModuleShare.GetGeneralHelp(Me.Handle.ToInt32, 80)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearSelection.Click
        If lbICD9.SelectedItems.Count > 0 Then
            ' Only the item at SelectedIndex is deselected.
            lbICD9.SetSelected(lbICD9.SelectedIndex, False)
        End If
    End Sub

    Private Sub MaskedTextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBox1.GotFocus
        basSpeak.Speak_Entry_Item(18, MaskedTextBox1.Text, " I C D 9 code to search for. ", Nothing, True)
    End Sub

    Private Sub MaskedTextBox1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MaskedTextBox1.KeyUp
        'IF USER ENTERS AN "E" AND IS NOT ALLOWED TO DO SO, EMPTY THE FIELD AND GIVE FEEDBACK:
        If Me.IncludeECodes = False And MaskedTextBox1.Text = "E" Then
            Share.MsgBox("E codes are not allowed for this data item.", Windows.Forms.MessageBoxIcon.Error)
            MaskedTextBox1.Text = ""
            Exit Sub
        End If

        ' These checks fire only when the box holds exactly "E" or "V", which is the first
        ' character typed.
        If Me.IncludeVCodes = False And MaskedTextBox1.Text = "V" Then
            Share.MsgBox("V codes are not allowed for this data item.", Windows.Forms.MessageBoxIcon.Error)
            MaskedTextBox1.Text = ""
            Exit Sub
        End If

        ' KeyData names such as "D5" or "NumPad5" are upper-cased and end with ";" so only whole
        ' names match. Key combinations like "D5, Shift" do not trigger a search.
        If InStr("E;V;D0;D1;D2;D3;D4;D5;D6;D7;D8;D9;NUMPAD0;NUMPAD1;NUMPAD2;NUMPAD3;NUMPAD4;NUMPAD5;NUMPAD6;NUMPAD7;NUMPAD8;NUMPAD9;", UCase(e.KeyData.ToString) & ";") > 0 Then
            'AN "E", "V" OR DIGIT KEY WAS HIT, SO SEARCH FOR THE CODE ENTERED SO FAR:
            If MaskedTextBox1.Text <> Nothing Then
                txtICD9Desc.Text = ""
                lbICD9.Items.Clear()
                Call Load_Codes_List(MaskedTextBox1.Text, Nothing)
            End If
        Else
            If Len(MaskedTextBox1.Text) > 0 Then
            Else
                MaskedTextBox1.Text = ""
            End If
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClearValue.Click
        ' GetICD9Code maps this value to ClearValue = True.
        ReturnCode = "CLEAR VALUE"
        Me.Close()
    End Sub

    Private Sub txtICD9Entry_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtICD9Entry.KeyUp
        'IF USER ENTERS AN "E" AND IS NOT ALLOWED TO DO SO, EMPTY THE FIELD AND GIVE FEEDBACK:
        If Me.IncludeECodes = False And txtICD9Entry.Text = "E" Then
            Share.MsgBox("E codes are not allowed for this data item.", Windows.Forms.MessageBoxIcon.Error)
            txtICD9Entry.Text = Nothing
            Exit Sub
        End If

        ' Trim lets a leading space before "V" still be caught.
        If Me.IncludeVCodes = False And Trim(txtICD9Entry.Text) = "V" Then
            Share.MsgBox("V codes are not allowed for this data item.", Windows.Forms.MessageBoxIcon.Error)
            txtICD9Entry.Text = Nothing
            Exit Sub
        End If

        If InStr("E;V;D0;D1;D2;D3;D4;D5;D6;D7;D8;D9;NUMPAD0;NUMPAD1;NUMPAD2;NUMPAD3;NUMPAD4;NUMPAD5;NUMPAD6;NUMPAD7;NUMPAD8;NUMPAD9;", UCase(e.KeyData.ToString) & ";") > 0 Then
            'AN "E", "V" OR DIGIT KEY WAS HIT, NOTHING MORE TO DO:
        Else
            If Len(txtICD9Entry.Text) > 0 Then
            Else
                txtICD9Entry.Text = Nothing
            End If
        End If

    End Sub
End Class
