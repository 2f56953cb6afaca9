''' <summary>
''' One screen of a screen set (StartDataEntry runs it through FormDataEntry): the fields of the
''' screen are read from the dictionary, filled from the case, painted by basPaint and tied to the
''' FormEvents handlers; each entry is saved as it is made. The form closes to end the screen set
''' (Cancel, OK) or to move to another screen (the screen list, Back, Next, an error's Go To), which
''' the caller then opens.
''' </summary>
Public Class frmDataEntry

    ''' <summary>
    ''' True until OK has validated the case (FormEvents.Loadform_event, OK_event).
    ''' </summary>
    Private pubcancel As Boolean
    ''' <summary>
    ''' When set, the next focus loss skips one field validation (FormEvents.Lost_Focus).
    ''' </summary>
    Private DidValidate As Boolean
    Private pubstatus As String
    Private pubapppath As String
    Private pubdictconn As String
    Private pubpassword As String
    Private pubviewonly As Boolean
    ' The id of the screen to open next; empty ends the screen set.
    Private nextscreen As String
    Private screenshown As Boolean
    Private leaving As Boolean
    ' The field to focus when the next screen opens: the one of an error chosen in the error list.
    Private Shared gotoitem As String

    ''' <summary>
    ''' Shows the screen screens_id (the first screen that is not skipped when empty) modally and
    ''' returns when it closes, with screens_id set to the screen to open next (empty to end) and
    ''' status to the case status the error list gave ("I" errors, "C" none). Returns True once OK
    ''' has validated the case.
    ''' </summary>
    Public Function FormDataEntry(ByVal manual As Boolean, ByVal painted As Boolean, ByVal paintoption As String, ByVal apppath As String, ByRef status As String, ByRef screens_id As String, ByVal screens_action As String, ByVal password As String, ByVal commentCaption As String, ByVal dictconn As String, ByVal helpfile As String, ByVal userid As String, ByVal view_only As Boolean, ByVal screen_title As String, ByVal Screens As Collection, ByRef newfontsize As Single, ByVal accessoptions As clsAccessibility, ByVal form_title As String) As Boolean
        pubstatus = status
        pubapppath = apppath
        pubdictconn = dictconn
        pubpassword = password
        pubviewonly = view_only
        ' The screen is chosen before Loadform_event clears screens_id.
        LoadScreenCombo(cmbgoto, form_title, manual, screens_id)
        Loadform_event(Me, pubcancel, screens_id, screens_action, password, de_public.pubdata_entry_time)

        ScreenVars = LoadScreenVars(dictconn, de_public.public_de_screenname)
        ModuleScreenLoadCustom(ScreenVars, de_public.public_de_screensetname)
        VarRules = LoadScreenRules(dictconn, de_public.public_de_screenname)
        LoadData_Into_Collection_From_Database(ScreenVars, de_public.public_de_dataconn, de_public.public_de_qid, de_public.public_de_overridetable)
        If Not view_only Then Run_Derived_Before_Entry(dictconn, ScreenVars, False, VarRules)
        FireAllDisableRules(dictconn, ScreenVars, VarRules, Not view_only)

        ' No font size set (0) paints at 9 points, the size the vertical layout scales from.
        If newfontsize <= 0 Then newfontsize = 9
        If de_public.paintvertical Then
            PaintVarsVertical(IIf(My.Settings.VDEUseCombo, "VERTICAL_COMBO", "VERTICAL"), ScreenVars, Me, newfontsize, view_only)
        Else
            PaintVarsMedQuest("MEDQUEST", ScreenVars, Me, view_only)
        End If
        ScreenControls = New Collection
        AddScreenControls(Me)
        ' With colours on, labels show mandatory fields red and the others blue.
        de_public.public_de_colorson = My.Settings.SBColor
        Load_Form_Properties(ScreenVars, Me, form_title, ScreenControls, view_only)
        de_public.startDataEntryflag = True
        LoadData_into_Form(ScreenVars, Me)
        de_public.startDataEntryflag = False

        cmdprev.Enabled = cmbgoto.SelectedIndex > 0
        cmdnext.Enabled = cmbgoto.SelectedIndex < cmbgoto.Items.Count - 1
        ShowDialog()
        status = pubstatus
        screens_id = nextscreen
        Return Not pubcancel
    End Function

    ''' <summary>
    ''' The fields of a screen (SCREENVARS) in their order, keyed by field name.
    ''' </summary>
    Private Function LoadScreenVars(ByVal dictconn As String, ByVal screen_name As String) As Collection
        Dim locset As DataSet
        Dim locvar As clsSuperVar

        LoadScreenVars = New Collection
        locset = GetRecordSetsWithWhere("SCREENVARS", "v.screenname = '" & Replace(screen_name, "'", "''") & "'", dictconn)
        If locset Is Nothing Then Exit Function
        For Each locrow As DataRow In locset.Tables("BASE").Rows
            locvar = New clsSuperVar
            With locvar
                .fieldname = Trim(locrow("fieldname") & vbNullString)
                .title = locrow("title") & vbNullString
                .verttitle = locrow("verttitle") & vbNullString
                .shorttitle = locrow("fieldtitle") & vbNullString
                .help = locrow("help") & vbNullString
                .svreadonly = IsSet(locrow("readonly")) Or IsSet(locrow("mreadonly"))
                .mandatory = IsSet(locrow("mandatory"))
                .dataformat = locrow("fieldformat") & vbNullString
                .length = Val(locrow("fieldlen") & vbNullString)
                .edittype = Val(locrow("edittype") & vbNullString)
                .additional_properties = locrow("tag") & vbNullString & locrow("viewtag") & vbNullString
                .top = Val(locrow("top") & vbNullString)
                .left = Val(locrow("left") & vbNullString)
                .height = Val(locrow("height") & vbNullString)
                .width = Val(locrow("width") & vbNullString)
                .pcfile = locrow("pcfile") & vbNullString
                .invisible = IsSet(locrow("invisible"))
                .invisible_label = locrow("invisible_label") & vbNullString
                .minimum = locrow("minimum") & vbNullString
                .maximum = locrow("maximum") & vbNullString
                .minmax_message = locrow("minmax_message") & vbNullString
                .label_before = locrow("speak_labels") & vbNullString
                .label_after = locrow("speak_labels_after") & vbNullString
                .lookup = BuildLookup(locrow("fielddata") & vbNullString, locrow("fieldvalue") & vbNullString, .edittype)
                If locrow("vertfielddata") & vbNullString <> vbNullString Then .vertlookup = BuildLookup(locrow("vertfielddata") & vbNullString, locrow("fieldvalue") & vbNullString, .edittype)
            End With
            LoadScreenVars.Add(locvar, UCase(locvar.fieldname))
        Next
        locset.Dispose()
    End Function

    Private Function IsSet(ByVal value As Object) As Boolean
        Return Not IsDBNull(value) AndAlso CBool(value)
    End Function

    ''' <summary>
    ''' The options of a field: the i-th entry of fielddata shown, the i-th of fieldvalue stored
    ''' (each entry ended by ";"). An external list (edit types 39, 40) names
    ''' "file;table;text column;code column;" and is read from that file in the dictionary's folder
    ''' (the program folder).
    ''' </summary>
    Private Function BuildLookup(ByVal fielddata As String, ByVal fieldvalue As String, ByVal edittype As Integer) As Collection
        Dim i As Integer
        Dim locset As DataSet

        BuildLookup = New Collection
        If (edittype = 39 Or edittype = 40) And CountFor(fielddata, ";") = 4 Then
            locset = OpenRecordset("SELECT " & ParseChar(fielddata, 2, ";") & ", " & ParseChar(fielddata, 3, ";") & " FROM " & ParseChar(fielddata, 1, ";") & " ORDER BY 1", _
                Strings.Left(pubdictconn, Math.Max(InStrRev(pubdictconn, "\"), InStrRev(pubdictconn, "/"))) & ParseChar(fielddata, 0, ";"))
            If locset Is Nothing Then Exit Function
            For Each locrow As DataRow In locset.Tables("BASE").Rows
                BuildLookup.Add(New clsLookup With {.golookup = locrow(0) & vbNullString, .govalue = locrow(1) & vbNullString})
            Next
            locset.Dispose()
            Exit Function
        End If
        For i = 0 To CountFor(fielddata, ";") - 1
            BuildLookup.Add(New clsLookup With {.golookup = ParseChar(fielddata, i, ";"), .govalue = ParseChar(fieldvalue, i, ";")})
        Next
    End Function

    ''' <summary>
    ''' The rules of a screen (SCREENRULESMEDQUEST, equations of this screen or of every screen,
    ''' "allall"), keyed by the field that triggers them: one clsRule per equation, its rule_type the
    ''' event type without "OE" (ENABLE, DISABLE, SAVE, DERIVE, FIRERULE, VALIDATE), one expression
    ''' per equation row with its target fields. The action of an expression is the value to save,
    ''' or for VALIDATE the message; FIRERULE fires the rules of the field named in savevalue.
    ''' </summary>
    Private Function LoadScreenRules(ByVal dictconn As String, ByVal screen_name As String) As Collection
        Dim locset As DataSet
        Dim trigger As String, ruleid As String, ruletype As String, action As String
        Dim locrule As clsRule
        Dim locexpression As clsExpression
        Dim rules As New Collection

        LoadScreenRules = rules
        locset = GetRecordSetsWithWhere("SCREENRULESMEDQUEST", "(e.screenname = '" & Replace(screen_name, "'", "''") & "' or e.screenname = 'allall')", dictconn)
        If locset Is Nothing Then Exit Function
        For Each locrow As DataRow In locset.Tables("BASE").Rows
            trigger = Trim(locrow("fieldname") & vbNullString)
            If Not rules.Contains(trigger) Then rules.Add(New clsRules With {.name = trigger, .Rules = New Collection}, UCase(trigger))
            ruleid = CStr(locrow("equationid"))
            ruletype = UCase(Trim(locrow("eventtype") & vbNullString))
            If Strings.Left(ruletype, 2) = "OE" Then ruletype = Mid(ruletype, 3)
            If Not rules(trigger).Rules.Contains(ruleid) Then
                rules(trigger).Rules.Add(New clsRule With {.rule_type = ruletype, .fire_rule_id = Trim(locrow("savevalue") & vbNullString), .expressions = New Collection}, ruleid)
            End If
            locrule = rules(trigger).Rules(ruleid)
            action = IIf(ruletype = "VALIDATE", locrow("message") & vbNullString, locrow("savevalue") & vbNullString)
            locexpression = Nothing
            For Each candidate As clsExpression In locrule.expressions
                If candidate.medquest_logical_expression = locrow("equation") & vbNullString And candidate.action = action And candidate.eqtag = locrow("tag") & vbNullString Then locexpression = candidate
            Next
            If locexpression Is Nothing Then
                locexpression = New clsExpression With {.medquest_logical_expression = locrow("equation") & vbNullString, .action = action, .eqtag = locrow("tag") & vbNullString, _
                    .Expression_Type = ruletype, .Inference_Type = locrow("eventtype") & vbNullString, .action_variables = New Collection}
                locrule.expressions.Add(locexpression)
            End If
            If Not locexpression.action_variables.Contains(locrow("actionfieldname") & vbNullString) Then
                locexpression.action_variables.Add(New clsVariables With {.Name = Trim(locrow("actionfieldname") & vbNullString)}, UCase(locrow("actionfieldname") & vbNullString))
            End If
        Next
        locset.Dispose()
    End Function

    ''' <summary>
    ''' Files every painted control under its field (its Tag) in ScreenControls, in the order they
    ''' were made, and ties its events to the FormEvents handlers.
    ''' </summary>
    Private Sub AddScreenControls(ByVal parent As Control)
        For Each ctl As Control In parent.Controls
            If ctl.Tag <> vbNullString AndAlso ScreenVars.Contains(ctl.Tag) Then
                If Not ScreenControls.Contains(ctl.Tag) Then ScreenControls.Add(New clsControls With {.name = ctl.Tag, .Controls = New Collection}, UCase(ctl.Tag))
                ScreenControls(ctl.Tag).Controls.Add(New clsControl With {.screencontrol = ctl})
                AddHandler ctl.Enter, AddressOf Field_Enter
                If TypeOf ctl Is TextBox Or TypeOf ctl Is MaskedTextBox Then
                    AddHandler ctl.KeyPress, AddressOf Field_KeyPress
                    AddHandler ctl.LostFocus, AddressOf Field_Leave
                    If TypeOf ctl Is MaskedTextBox Then PopUp_Menu(Me, ctl)
                ElseIf TypeOf ctl Is RadioButton Then
                    AddHandler CType(ctl, RadioButton).CheckedChanged, AddressOf Field_Changed
                    AddHandler ctl.KeyPress, AddressOf Radio_KeyPress
                    AddHandler ctl.LostFocus, AddressOf Field_Leave
                ElseIf TypeOf ctl Is CheckBox Then
                    AddHandler CType(ctl, CheckBox).CheckedChanged, AddressOf Field_Changed
                    AddHandler ctl.LostFocus, AddressOf Field_Leave
                ElseIf TypeOf ctl Is ComboBox Then
                    AddHandler CType(ctl, ComboBox).SelectedIndexChanged, AddressOf Field_Changed
                    AddHandler ctl.LostFocus, AddressOf Field_Leave
                ElseIf TypeOf ctl Is ListBox Then
                    AddHandler CType(ctl, ListBox).SelectedIndexChanged, AddressOf Field_Changed
                    AddHandler ctl.LostFocus, AddressOf Field_Leave
                ElseIf TypeOf ctl Is Button Then
                    AddHandler ctl.Click, AddressOf Field_Click
                End If
            End If
            If ctl.HasChildren Then AddScreenControls(ctl)
        Next
    End Sub

    ''' <summary>
    ''' A choice made on a radio button, check box, combo or list box is entered at once.
    ''' </summary>
    Private Sub Field_Changed(ByVal sender As Object, ByVal e As EventArgs)
        Dim i As Integer
        If de_public.startDataEntryflag Then Exit Sub
        If TypeOf sender Is RadioButton Then
            ' Mono checks a radio button as the focus comes to it (Tab, arrows): only a click or the
            ' space bar on the focused button answers; otherwise the stored answer is shown again.
            If sender.Checked And Not sender.Focused And Control.MouseButtons = MouseButtons.None Then
                de_public.startDataEntryflag = True
                For Each item As clsControl In ScreenControls(sender.Tag).Controls
                    Load_Control(item.screencontrol, ScreenVars)
                Next
                de_public.startDataEntryflag = False
            ElseIf sender.Checked Then
                EnterValue(sender, sender.Text, sender.AccessibleDescription)
            End If
        ElseIf TypeOf sender Is CheckBox Then
            EnterValue(sender, IIf(sender.Checked, "1", "0"), sender.AccessibleDescription)
        ElseIf TypeOf sender Is ComboBox OrElse sender.SelectionMode = SelectionMode.One Then
            EnterValue(sender, sender.Text, IIf(sender.SelectedIndex < 0, vbNullString, CStr(sender.SelectedIndex + 1)))
        Else
            For i = 0 To sender.Items.Count - 1
                Save_Item_to_Collection(IIf(sender.GetSelected(i), "1", "0"), CStr(i + 1), sender.Tag, ScreenVars, False)
            Next
            EnterValue(sender, ScreenVars(sender.Tag).value, vbNullString)
        End If
    End Sub

    Private Sub EnterValue(ByVal ctl As Control, ByVal item_value As String, ByVal item_number As String)
        On_Entry(item_value, item_number, ctl.Tag, ScreenVars, pubdictconn, Me, VarRules, ScreenControls)
    End Sub

    ''' <summary>
    ''' Leaving a field enters typed text, then validates the field (FormEvents.Lost_Focus) and pads
    ''' a number to its decimals. It runs on LostFocus: there, unlike in Leave, Mono lets a field
    ''' that fails take the focus back.
    ''' </summary>
    Private Sub Field_Leave(ByVal sender As Object, ByVal e As EventArgs)
        Dim ctl As Control = sender
        Dim text As String
        If leaving Or pubviewonly Then Exit Sub
        If (TypeOf ctl Is TextBox AndAlso Not CType(ctl, TextBox).ReadOnly) Or TypeOf ctl Is MaskedTextBox Then
            text = ctl.Text
            If Trim(text) = "/  /" Then text = vbNullString
            If text <> ScreenVars(ctl.Tag).value & vbNullString Then EnterValue(ctl, text, vbNullString)
        End If
        Lost_Focus(cmbgoto, cmbgoto.SelectedIndex, DidValidate, ctl.Tag, ScreenVars, VarRules, pubapppath, pubdictconn, Me, ScreenControls, ctl)
        If ScreenVars(ctl.Tag).edittype = 7 AndAlso Valid_Value(ctl.Tag, ScreenVars) Then Update_Controls_After_Item_Entry(pubdictconn, ctl.Tag, ScreenVars, ScreenControls)
    End Sub

    Private Sub Field_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        e.Handled = Not KeyStrokeOK(e.KeyChar, sender.Tag, ScreenVars)
    End Sub

    ''' <summary>
    ''' "*" on a radio button clears the field's answer.
    ''' </summary>
    Private Sub Radio_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        If e.KeyChar <> "*"c Or pubviewonly Then Exit Sub
        de_public.startDataEntryflag = True
        For Each item As clsControl In ScreenControls(sender.Tag).Controls
            If TypeOf item.screencontrol Is RadioButton Then CType(item.screencontrol, RadioButton).Checked = False
        Next
        de_public.startDataEntryflag = False
        EnterValue(sender, vbNullString, vbNullString)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' The ICD9 Dx button: the code chosen in the picker is shown, the rules fire and the code is
    ''' saved.
    ''' </summary>
    Private Sub Field_Click(ByVal sender As Object, ByVal e As EventArgs)
        If pubviewonly Then Exit Sub
        ButtonClick(cmbgoto, cmbgoto.SelectedIndex, DidValidate, sender.AccessibleDescription, sender.Tag, ScreenVars, pubapppath, pubdictconn, Me, VarRules, ScreenControls, sender)
        If ScreenVars(sender.Tag).edittype = 6 Then Save_Item_To_Database(Nothing, pubdictconn, de_public.public_de_dataconn, sender.Tag, ScreenVars, de_public.public_de_overridetable, de_public.public_de_qid)
    End Sub

    Private Sub Field_Enter(ByVal sender As Object, ByVal e As EventArgs)
        If de_public.accessoptions IsNot Nothing AndAlso de_public.accessoptions.UsingSAPI Then SpeakValue(sender.Tag, sender)
    End Sub

    Private Sub frmDataEntry_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        If backgroundWindow IsNot Nothing Then backgroundWindow.Hide()
        If vertbackgroundWindow IsNot Nothing Then vertbackgroundWindow.Hide()
        ' The screen opens on OK (a radio button given the focus would be answered), or on the field
        ' of the error chosen in the error list.
        cmdok.Focus()
        If gotoitem <> vbNullString AndAlso ScreenControls.Contains(gotoitem) Then
            For Each item As clsControl In ScreenControls(gotoitem).Controls
                If item.screencontrol.CanFocus And Not TypeOf item.screencontrol Is Label And Not TypeOf item.screencontrol Is RadioButton Then item.screencontrol.Focus() : Exit For
            Next
        End If
        gotoitem = Nothing
        screenshown = True
    End Sub

    ''' <summary>
    ''' OK validates the case (errors list, assessment status) and ends the screen set, or opens the
    ''' screen of the error the user chose; it only closes a view-only screen.
    ''' </summary>
    Private Sub cmdok_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdok.Click
        Dim goto_screen As String = Nothing
        Dim goto_item As String = Nothing
        If pubviewonly Then
            LeaveScreen(vbNullString)
        ElseIf OK_event(0, ScreenVars, VarRules, pubstatus, pubapppath, pubcancel, goto_screen, goto_item) Then
            gotoitem = goto_item
            LeaveScreen(goto_screen)
        End If
    End Sub

    Private Sub cmdcancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdcancel.Click, mnuClose.Click
        LeaveScreen(vbNullString)
    End Sub

    Private Sub cmdprev_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdprev.Click
        If cmbgoto.SelectedIndex > 0 Then cmbgoto.SelectedIndex -= 1
    End Sub

    Private Sub cmdnext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdnext.Click
        If cmbgoto.SelectedIndex < cmbgoto.Items.Count - 1 Then cmbgoto.SelectedIndex += 1
    End Sub

    Private Sub cmbgoto_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbgoto.SelectedIndexChanged
        If screenshown And Not leaving Then LeaveScreen(Screens(cmbgoto.SelectedIndex + 1).id)
    End Sub

    Private Sub LeaveScreen(ByVal screen_id As String)
        nextscreen = screen_id
        Close()
    End Sub

    ''' <summary>
    ''' However the screen closes, the save rules of the screen fire once (FormEvents.Exit_Event).
    ''' </summary>
    Private Sub frmDataEntry_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If leaving Then Exit Sub
        leaving = True
        If Not pubviewonly Then Exit_Event(pubcancel, Me, pubstatus)
    End Sub

    Private Sub mnuPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPrint.Click
        Print_Form(Me)
    End Sub

    Private Sub mnuLock_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuLock.Click
        Secure_Form(Me, pubpassword, de_public.pubdata_entry_time)
    End Sub

    Private Sub mnuItemHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuItemHelp.Click
        If ActiveControl IsNot Nothing AndAlso ActiveControl.Tag <> vbNullString Then DisplayTextboxHelp(ActiveControl, Me, ScreenVars, pubapppath, ActiveControl.Tag)
    End Sub

End Class
