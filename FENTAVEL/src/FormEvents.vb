' Handles the keystroke, focus, button, load, OK, exit and right-click events of a data-entry form
' whose items are described in collections keyed by item name. Each item's entry in the variable
' collection (edit type, data format, value, additional properties) decides what a handler does.
' The entry and lost-focus handlers store the value in the collection and the database, then rerun
' the enable/disable and derived rules so dependent fields refresh. State is shared through
' de_public and the imported ScreenVars, VarRules and ScreenControls, which several handlers use
' in place of their own parameters.
Imports FENTAVEL.PublicDeclares

Module FormEvents
    ''' <summary>
    ''' Returns True unless a rule rejects the typed character, so an empty item name accepts every
    ''' key. On Error Resume Next stops a failed lookup or Asc call from raising. Code 8 is
    ''' backspace and 48–57 are the digits 0–9.
    ''' </summary>
    Public Function KeyStrokeOK(ByVal the_character As String, ByVal item_name As String, ByVal varcollection As Collection) As Boolean
        Dim thefieldname As String = "zebraskunk"
        On Error Resume Next
        KeyStrokeOK = True
        If item_name = vbNullString Then Exit Function
        thefieldname = varcollection.Item(item_name).fieldname
        If item_name <> "zebraskunk" Then
            ' Edit type 7 is a number. A "." in its data format allows one decimal point. For
            ' example, with format "999.99" and value "12.5", typing "." passes the character
            ' test, but the value already holds a point, so the key is rejected.
            If varcollection.Item(item_name).edittype = 7 Then '' NUMBER
                If InStr(varcollection.Item(item_name).dataformat, ".") <= 0 Then
                    ' A format with no "." allows only digits and backspace.
                    If Asc(the_character) <> 8 And (Asc(the_character) < 48 Or Asc(the_character) > 57) Then KeyStrokeOK = False
                Else
                    If Asc(the_character) <> 8 And Asc(the_character) <> 46 And (Asc(the_character) < 48 Or Asc(the_character) > 57) Then
                        KeyStrokeOK = False
                    ElseIf InStr(varcollection.Item(item_name).value, ".") > 0 Then
                        If the_character = "." Then KeyStrokeOK = False
                    End If
                End If
            ElseIf varcollection.Item(item_name).edittype = 18 Then
                If InStr(varcollection.Item(item_name).dataformat, "9") > 0 Then
                    If Asc(the_character) <> 8 And (Asc(the_character) < 48 Or Asc(the_character) > 57) Then KeyStrokeOK = False
                ElseIf InStr(varcollection.Item(item_name).dataformat, "A") > 0 Then
                    ' Allows digits, A–Z (65–90) and a–z (97–122), plus backspace.
                    If Asc(the_character) <> 8 And (Asc(the_character) < 48 Or Asc(the_character) > 57) And (Asc(the_character) < 65 Or Asc(the_character) > 90) And (Asc(the_character) < 97 Or Asc(the_character) > 122) Then KeyStrokeOK = False
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Sets the cancel flag to True, so the form counts as cancelled until OK_event clears it. It
    ''' then centres the form and empties the screen id and action outputs.
    ''' </summary>
    Public Sub Loadform_event(ByVal inform As frmdataentry, ByRef pubcancel As Boolean, ByRef screens_id As String, ByRef screens_action As String, ByVal password As String, ByVal data_entry_time As String)
        pubcancel = True
        CenterForm(inform)

        screens_id = vbNullString
        screens_action = vbNullString

    End Sub
    ''' <summary>
    ''' Centres the form in the bounds of the screen it is on. For example, a 1920-wide screen and
    ''' an 800-wide form give Left = 560. The Double result of / is rounded back to an integer, so
    ''' 1119 / 2 = 559.5 becomes 560.
    ''' </summary>
    Public Sub CenterForm(ByVal TheForm As Form)
        Dim ScreenArea As Rectangle
        ScreenArea = Screen.GetBounds(TheForm)
        ' Center the form.
        TheForm.Left = (ScreenArea.Width - TheForm.Width) / 2
        TheForm.Top = (ScreenArea.Height - TheForm.Height) / 2
    End Sub
    ''' <summary>
    ''' Runs in a fixed order: radio tab stops, then the collection, then the database, then
    ''' enable/disable, then derived rules. The database save reads the value just stored in the
    ''' collection, and the rules then see the new value. Any error shows its message and skips the
    ''' remaining steps. View-only mode does nothing.
    ''' </summary>
    Public Sub On_Entry(ByVal item_value As String, ByVal item_number As String, ByVal item_name As String, _
            ByRef Varcollection As Collection, ByVal dictconn As String, _
            ByVal inform As Form, ByRef Rulecollection As Collection, ByVal Controlcollection As Collection)
        On Error GoTo L0
        If item_name = vbNullString Then Exit Sub
        If de_public.pubviewonly Then Exit Sub
        ' For an editable item of edit type 1, only the checked radio button keeps a tab stop, so
        ' tabbing lands on the chosen option. Controls is indexed from 1.
        If Varcollection.Item(item_name).edittype = 1 And Varcollection.Item(item_name).svreadonly = False Then
            For iloop As Integer = 1 To Controlcollection.Item(item_name).Controls.Count
                If TypeOf Controlcollection.Item(item_name).Controls(iloop).screencontrol Is RadioButton Then
                    If Controlcollection.Item(item_name).Controls(iloop).screencontrol.checked = True Then
                        Controlcollection.Item(item_name).Controls(iloop).screencontrol.tabstop = True
                    Else
                        Controlcollection.Item(item_name).Controls(iloop).screencontrol.tabstop = False
                    End If
                End If
            Next
        End If
        'save the value into the collection
        SaveItemData.Save_Item_to_Collection(item_value, item_number, item_name, Varcollection, True)

        'save the item into the database
        SaveData.Save_Item_To_Database(Varcollection.Item(item_name).value, dictconn, de_public.public_de_dataconn, item_name, Varcollection, de_public.public_de_overridetable, de_public.public_de_qid)

        'enable/disable the fields
        EnableDisable.Enable_Disable_Item(dictconn, item_value, item_name, Varcollection, inform, Rulecollection, Controlcollection)

        'call the on entry or exit events                      
        RunDerived.Run_Derive_After_Item_Entry(dictconn, item_name, Varcollection, inform, True, Rulecollection, Controlcollection)
        Exit Sub
L0:
        Share.MsgBox(Err.Description, MessageBoxIcon.Hand)

    End Sub
    ''' <summary>
    ''' A button captioned "ICD9 Dx" opens a code lookup for the item named by the button's Tag. Any
    ''' other button shows help for item_name.
    ''' </summary>
    Public Sub ButtonClick(ByRef cmbgoto As ComboBox, _
            ByVal theindex As Integer, ByRef DidValidate As Boolean, _
            ByVal item_number As String, ByVal item_name As String, ByRef Varcollection As Collection, ByVal apppath As String, ByVal dictconn As String, _
            ByVal inform As Form, ByRef Rulecollection As Collection, ByVal Controlcollection As Collection, ByVal Incontrol As Control)
        Dim i_loop As Integer = 0, strGoto As String
        Dim sICD9 As String = Nothing
        Dim sICD9Desc As String = Nothing
        Dim blnUserCancel As Boolean = False
        If item_name = vbNullString Then
            Exit Sub
        End If
        If Incontrol.Text = "ICD9 Dx" Then
            Dim vfICD9 As New frmICD9()
            sICD9Desc = vfICD9.GetICD9Code(sICD9, blnUserCancel, Varcollection.Item(Incontrol.Tag).additional_properties)
            vfICD9 = Nothing
            ' A cancelled lookup clears both results. Because the next test also passes on cancel,
            ' the item's value is then set to Nothing and the rules rerun.
            If blnUserCancel Then
                sICD9 = Nothing
                sICD9Desc = Nothing
            End If
            If sICD9Desc <> vbNullString Or blnUserCancel Then

                Varcollection.Item(Incontrol.Tag).value = sICD9Desc
                ' Uses the shared ScreenVars, VarRules and ScreenControls rather than the
                ' collections passed in.
                Enable_Disable_Item(de_public.pubdictconn, Nothing, item_name, ScreenVars, inform, VarRules, ScreenControls)
                Run_Derive_After_Item_Entry(de_public.pubdictconn, item_name, ScreenVars, inform, True, VarRules, ScreenControls)

                Varcollection.Item(Incontrol.Tag).action_triggered = True
                Load_Changed_Items_Enable_Value_Properties(ScreenVars, ScreenControls)
                SpeakValue(Incontrol.Tag, Incontrol)
            End If
        Else
            Call DisplayHelp(ScreenVars, VarRules, de_public.gapppath, item_name, inform)
        End If

    End Sub

    ''' <summary>
    ''' Validates once per focus loss unless DidValidate is already set. A True status keeps focus
    ''' on the control and skips the derived rules. Otherwise DidValidate is reset, so the next
    ''' focus loss validates again.
    ''' </summary>
    Public Sub Lost_Focus(ByRef cmbgoto As ComboBox, _
            ByVal theindex As Integer, ByRef DidValidate As Boolean, ByVal item_name As String, ByRef Varcollection As Collection, ByRef Rulecollection As Collection, ByVal apppath As String, ByVal dictconn As String, _
            ByVal inform As Form, ByVal Controlcollection As Collection, ByVal Incontrol As Control)
        ' Cleared on each focus loss, so a warning popup can show again for this item.
        de_public.have_displayed_warning_popup = False
        Dim status As Boolean
        If Not DidValidate Then
            status = Validate_Item(cmbgoto, theindex, item_name, Varcollection, Rulecollection, apppath)
            If status Then
                'Need to display & clear the value if necessary before running after entry and derived field rules
                If InStr(Varcollection.Item(item_name).additional_properties, "CLEARVALUEONERROR") > 0 Then
                    Varcollection.Item(item_name).value = Nothing
                    SaveData.Save_Item_To_Database(Nothing, dictconn, de_public.public_de_dataconn, item_name, Varcollection, de_public.public_de_overridetable, de_public.public_de_qid)
                    Enable_Disable_Item(PublicDeclares.de_public.pubdictconn, Nothing, item_name, Varcollection, inform, VarRules, ScreenControls)
                    Run_Derive_After_Item_Entry(PublicDeclares.de_public.pubdictconn, item_name, Varcollection, inform, True, VarRules, ScreenControls)
                    Varcollection.Item(item_name).action_triggered = True

                    Load_Changed_Items_Enable_Value_Properties(Varcollection, ScreenControls)
                End If
                Incontrol.Focus()
                Exit Sub
            End If
        End If
        DidValidate = False
        Run_Derive_After_Item_Entry(dictconn, item_name, Varcollection, inform, True, Rulecollection, Controlcollection)
    End Sub
    ''' <summary>
    ''' Disables the control while help is open. DoEvents lets the disabled state paint before
    ''' DisplayHelp runs.
    ''' </summary>
    Public Sub DisplayTextboxHelp(ByVal Incontrol As Control, ByVal inform As Form, _
            ByVal Varcollection As Collection, ByVal apppath As String, ByVal item_name As String)
        Incontrol.Enabled = False
        System.Windows.Forms.Application.DoEvents()
        DisplayHelp(Varcollection, VarRules, apppath, item_name, inform)
        Incontrol.Enabled = True
    End Sub
    Public Function Exit_Event(ByRef pubcancel As Boolean, ByVal inform As Form, ByRef status As String) As Boolean

        If pubcancel = True Then
            Exit_And_Load_Calling_Form(inform, de_public.pubcallingform, pubcancel, status, de_public.pubuserid)
            Exit Function
        End If
        Exit_And_Load_Calling_Form(inform, de_public.pubcallingform, pubcancel, status, de_public.pubuserid)

    End Function
    ''' <summary>
    ''' Index 0 validates all items. On failure it returns False and leaves pubcancel as it was,
    ''' which is True from load, and goto_screen and goto_item are passed for the validator to fill.
    ''' Any other index returns True without changing pubcancel.
    ''' </summary>
    Public Function OK_event(ByVal Index As Integer, ByRef Varcollection As Collection, ByRef Rulecollection As Collection, ByRef status As String, ByVal apppath As String, _
                             ByRef pubcancel As Boolean, ByRef goto_screen As String, ByRef goto_item As String)
        Dim validation_failed As Boolean

        If Index = 0 Then
            'validated used fields only
            validation_failed = Validate_All_Items(Varcollection, Rulecollection, status, de_public.gapppath, de_public.public_screentitle, de_public.ghelpfile, de_public.pubdictconn, goto_screen, goto_item)
            If validation_failed Then
                Return False
            End If
            pubcancel = False
        ElseIf Index = 4 Then
        End If

        Return True
    End Function
    ''' <summary>
    ''' Hides the form while the secure form loads with the password. On Error Resume Next makes
    ''' sure the form is shown again even if Load_Form fails.
    ''' </summary>
    Public Sub Secure_Form(ByVal inform As Form, ByVal password As String, ByRef data_entry_time As String)
        Dim theform As New frmsecure
        On Error Resume Next
        inform.Hide()
        theform.Load_Form(password)
        inform.Show()
    End Sub
    Public Sub Exit_And_Load_Calling_Form(ByVal inform As Form, ByVal CallingForm As Form, ByVal cancel As Boolean, ByRef status As String, ByVal userid As String)

        ' Runs the after-entry derived rules over the shared ScreenVars with the flag set to
        ' False.
        Call RunDerived.Run_Derived_After_Entry(de_public.pubdictconn, ScreenVars, False, VarRules)

    End Sub
    Sub PopUp(ByVal theoption As String, ByVal themask As MaskedTextBox)
        If theoption = "UNDO" Then
            themask.Undo()
        ElseIf theoption = "CUT" Then
            ' Under Mono a masked box's Cut and Paste leave its text as it was; its Text takes the change (the text
            ' is padded to the mask, as it shows, so that the selection falls within it).
            themask.Copy()
            ' Copies the selection to the clipboard first, then removes it from the text, padded
            ' with spaces. For example, text "12" under a 5-character mask becomes "12   ", and a
            ' selection starting at 0 with length 2 leaves "   ".
            themask.Text = themask.Text.PadRight(themask.Mask.Length).Remove(themask.SelectionStart, themask.SelectionLength)
        ElseIf theoption = "COPY" Then
            themask.Copy()
        ElseIf theoption = "PASTE" Then
            ' Replaces the selection with the clipboard text, inserted at the selection start.
            themask.Text = themask.Text.PadRight(themask.Mask.Length).Remove(themask.SelectionStart, themask.SelectionLength).Insert(themask.SelectionStart, Clipboard.GetText())
        ElseIf theoption = "DELETE" Then
            ' Delete goes through CUT, so the deleted text also lands on the clipboard.
            PopUp("CUT", themask)
        End If
    End Sub
    ''' <summary>
    ''' Gives a masked box its right-click menu (Undo, Cut, Copy, Paste, Delete), each item handled
    ''' by PopUp.
    ''' </summary>
    Sub PopUp_Menu(ByVal theform As Form, ByVal themask As Object)
        Dim themenu As New ContextMenu
        For Each theoption As String In New String() {"Undo", "Cut", "Copy", "Paste", "Delete"}
            ' UCase turns the menu caption into PopUp's option name, for example "Paste" into
            ' "PASTE". The lambda captures themask, and sender.Text is resolved at run time.
            themenu.MenuItems.Add(theoption, Sub(sender As Object, e As EventArgs) PopUp(UCase(sender.Text), themask))
        Next
        ' themask is typed Object, so this assignment is resolved at run time and needs a control
        ' with a ContextMenu property.
        themask.ContextMenu = themenu
    End Sub

End Module
