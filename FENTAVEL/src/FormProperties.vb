Option Strict Off
Option Explicit On


Module FormProperties
	'-------------------------------------------------------------------------------------
	' This module handles the attributes of the data entry forms
	'
	' 14/03/01 - Hardcode view_only to true for ticketing
	' 02/05/01 - Add additional check for Dynamic forms
	' 11/06/01 - CHECK ENABLEONLY SYNTAX (IF VALUE FOUND) AND PARSE READ DEFAULT ?= TAG
	'-------------------------------------------------------------------------------------

	Public Sub Print_Form(ByVal locForm As System.Windows.Forms.Form)
		Dim theimage As New System.Drawing.Bitmap(locForm.Width, locForm.Height)
		Dim thedocument As New System.Drawing.Printing.PrintDocument
		Dim thedialog As New System.Windows.Forms.PrintDialog
		Dim thecontrols As New System.Collections.Generic.Queue(Of Control)
		Dim thecontrol As Control
		Dim theplace As System.Drawing.Point

		' The form as it shows, scaled down to the page when it is larger. Each control is drawn in
		' its place too, parents first: Mono's DrawToBitmap draws a control without its children.
		Try
			locForm.DrawToBitmap(theimage, New System.Drawing.Rectangle(0, 0, locForm.Width, locForm.Height))
			thecontrols.Enqueue(locForm)
			Do While thecontrols.Count > 0
				thecontrol = thecontrols.Dequeue()
				For Each thechild As Control In thecontrol.Controls
					If thechild.Visible Then
						theplace = thecontrol.PointToScreen(thechild.Location)
						thechild.DrawToBitmap(theimage, New System.Drawing.Rectangle(theplace.X - locForm.Left, theplace.Y - locForm.Top, thechild.Width, thechild.Height))
						thecontrols.Enqueue(thechild)
					End If
				Next
			Loop
			thedocument.DocumentName = locForm.Text
			AddHandler thedocument.PrintPage, Sub(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs)
				Dim thescale As Single = Math.Min(1.0!, Math.Min(e.MarginBounds.Width / theimage.Width, e.MarginBounds.Height / theimage.Height))
				e.Graphics.DrawImage(theimage, e.MarginBounds.Left, e.MarginBounds.Top, theimage.Width * thescale, theimage.Height * thescale)
			End Sub
			thedialog.Document = thedocument
			If thedialog.ShowDialog() = System.Windows.Forms.DialogResult.OK Then thedocument.Print()
		Catch ex As Exception
			Share.MsgBox("The screen could not be printed: " & ex.Message, MessageBoxIcon.Hand)
		End Try
	End Sub

	''' <summary>
	''' Sets the form title, applies each field's attributes to the tagged controls and then assigns
	''' tab order from the field sequence.
	''' </summary>
	Public Sub Load_Form_Properties(ByRef Varcollection As Collection, ByVal DEform As Form, ByVal form_title As String, ByVal Controlcollection As Collection, ByVal view_only As Boolean)

		Dim i As Integer
		Dim j As Integer
		Dim highlight_control As String
		' The title is set before the handler is armed, so a failure here reaches the caller.
		DEform.Text = form_title

		On Error GoTo PROC_ERR
		' Attributes are applied before tab order, across all nested containers.
		Load_Form_Property(Varcollection, DEform, view_only)

		'Handle the VBTAB tagged separately from the warn or range tags as these have to be done
		'on a forms recreation rather than in the initial Load_Form_Properties parts
		For i = 1 To Varcollection.Count
			' The sentinel stays in place only when the lookup below fails under Resume Next, so
			' fields with no matching control are skipped rather than raising.
			highlight_control = "zebraskunk"
			'This makes sure that the control names match - the default option form for example deosnt have all
			'of the options (sometimes the idiot programmers who design the forms!!!) as such I have to discard
			'them or else it gets upset when trying to assign tab orders etc. to the value
			On Error Resume Next
			highlight_control = Controlcollection.Item(Varcollection.Item(i).fieldname).Name
			On Error GoTo PROC_ERR

			If highlight_control <> "zebraskunk" Then
				Dim tempobject As Object
				tempobject = Controlcollection.Item(Varcollection.Item(i).fieldname)

				For j = 1 To tempobject.Controls.Count
					With tempobject
						If Not TypeOf .Controls(j).screencontrol Is Label Then
							' Tab order follows the field's position in Varcollection, and every
							' non-label control of a field gets the same index; for example, the
							' third field gets TabIndex 4.
							.Controls(j).screencontrol.tabindex = i + 1
						End If
					End With
				Next 
				tempobject = Nothing
			End If
		Next 
		Exit Sub

PROC_ERR:
		' Any failing statement is skipped, so one bad field does not stop the rest of the form
		' from loading.
		Resume Next
	End Sub

	''' <summary>
	''' Matches each control's Tag to a field in Varcollection and applies colour, visibility,
	''' read-only, disabled, length, mask, lookup and caption settings; untagged or unmatched
	''' controls are left as designed.
	''' </summary>
	Public Sub Load_Form_Property(ByRef Varcollection As Collection, ByVal parentctrl As Control, ByVal view_only As Boolean)

		Dim temp_string As String
		Dim Ctrl As Control


		On Error GoTo PROC_ERR
		For	Each Ctrl In parentctrl.Controls
			'Label - NOT initially in a splash control(e.g. within a picturebox otherwise already processed a box
			'At some future point I will allow for them in these control too BUT CPU/PRIORITIES....
			'IF MODULE IS SOMETHING OTHER THAN 'PRIVATE' THEN IT WILL ALREADY BE IN THE DESIGN DRAWING AS WELL
			If Ctrl.Tag <> vbNullString Then
				temp_string = "zebraskunk"
				'This makes sure that the control names match - the default option form for example deosnt have all
				'of the options (sometimes the idiot programmers who design the forms!!!) as such I have to discard
				'them or else it gets upset when trying to assign tab orders etc. to the value
				On Error Resume Next
				temp_string = Varcollection.Item(Ctrl.Tag).fieldname
				On Error GoTo PROC_ERR

				If temp_string <> "zebraskunk" Then
					'Load each attribute  from the collection

					'LABEL
					If PublicDeclares.de_public.public_de_colorson = True Then
						If TypeOf (Ctrl) Is Label Then
							' Labels of edittype 4 and 21 keep their designed colour.
							If Varcollection.Item(Ctrl.Tag).edittype = 4 Or Varcollection.Item(Ctrl.Tag).edittype = 21 Then
							Else
								If Varcollection.Item(Ctrl.Tag).mandatory Then
									'red

									Ctrl.ForeColor = System.Drawing.Color.Red
								Else
									'blue

									Ctrl.ForeColor = System.Drawing.Color.Blue
								End If
							End If
						End If
					End If

					'INVISIBLE
					If Varcollection.Item(Ctrl.Tag).invisible Then
						Ctrl.Visible = False
					Else
						'if multiple conditions where each condition is placed on a different line with invisible labels
						'i've been desinging in a row in the same column in each subform (V_0-V_9 example)
						If Varcollection.Item(Ctrl.Tag).invisible_label <> vbNullString Then
							'see whether were in portrait or landscape ABOUT TO BE SWITCHED so still valid
							If TypeOf (Ctrl) Is Label Then

								'V label on a P
								If PublicDeclares.de_public.paintvertical And Varcollection.Item(Ctrl.Tag).invisible_label = "V" Then
									' Only labels are hidden here: "V" hides in vertical layout,
									' "M" hides in the other layout until an action shows it.
									Ctrl.Visible = False
								Else
									'V on a L
									If Not PublicDeclares.de_public.paintvertical And Varcollection.Item(Ctrl.Tag).invisible_label = "M" Then
										'manual - hide and will be triggered by an action_group entry later

										Ctrl.Visible = False
									End If
								End If
							End If
						End If
					End If


					'-------------
					'TEXTBOARD
					'------------

					'Textboard
					'Manual - Invisible
					'CONTROL SPECIFIC NON-DEFAULT PROPERTIES - MULTILINE TEXTBOX
					If Varcollection.Item(Ctrl.Tag).edittype = 6 Then
						' Edittype 6 text boxes are always read-only, whatever svreadonly or
						' view_only say.
						If TypeOf Ctrl Is TextBox Then
							CType(Ctrl, System.Windows.Forms.TextBox).ReadOnly = True
						End If
					End If

					'Made properties read only so that format
					If Varcollection.Item(Ctrl.Tag).svreadonly Then
						' Read-only takes precedence: the disabled flag is only looked at when
						' svreadonly is false.
						If TypeOf (Ctrl) Is System.Windows.Forms.TextBox Then
							CType(Ctrl, System.Windows.Forms.TextBox).ReadOnly = True
						ElseIf TypeOf (Ctrl) Is System.Windows.Forms.MaskedTextBox Then 
							CType(Ctrl, System.Windows.Forms.MaskedTextBox).ReadOnly = True
						ElseIf TypeOf (Ctrl) Is System.Windows.Forms.ListBox Then 
							' A ListBox is only greyed, not locked. CheckedListBox derives from
							' ListBox, so it also lands here.
							Ctrl.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlLight)
						ElseIf TypeOf (Ctrl) Is System.Windows.Forms.CheckedListBox Then 
							'see below
						ElseIf TypeOf (Ctrl) Is xboXComboBox Then 
							CType(Ctrl, xboXComboBox).ReadOnly = True
						ElseIf TypeOf (Ctrl) Is System.Windows.Forms.CheckBox Then 
							'see below
						ElseIf TypeOf (Ctrl) Is System.Windows.Forms.Label Then 
							'nothing
						Else
							'its some kind of control (textbox/combo/listbox) that is not used for screen input
							'Benign as it seems that leaving these enabled initially when new screens are loaded
							'(not found in DE but out of interest in others) causing problems with input focus for next dialogue
							Ctrl.Enabled = False
						End If
					Else
						'10/03/2005 disabled added 
						If Varcollection.Item(Ctrl.Tag).disabled Then
							Ctrl.Enabled = False
						End If
					End If


					' view_only is applied on top of the field's own settings and can only lock
					' more controls, never unlock them.
					If view_only Then
						If TypeOf (Ctrl) Is System.Windows.Forms.TextBox Then
							CType(Ctrl, System.Windows.Forms.TextBox).ReadOnly = True
						ElseIf TypeOf (Ctrl) Is System.Windows.Forms.MaskedTextBox Then 
							CType(Ctrl, System.Windows.Forms.MaskedTextBox).ReadOnly = True
						ElseIf TypeOf (Ctrl) Is System.Windows.Forms.ListBox Then 
							Ctrl.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.ControlLight)
						ElseIf TypeOf (Ctrl) Is System.Windows.Forms.CheckedListBox Then 
							'see below
						ElseIf TypeOf (Ctrl) Is xboXComboBox Then 
							CType(Ctrl, xboXComboBox).ReadOnly = True
						ElseIf TypeOf (Ctrl) Is System.Windows.Forms.CheckBox Then 
							'see below
						ElseIf TypeOf (Ctrl) Is System.Windows.Forms.Label Then 
							'nothing
						Else
							'its some kind of control (textbox/combo/listbox) that is not used for screen input
							'Benign as it seems that leaving these enabled initially when new screens are loaded
							'(not found in DE but out of interest in others) causing problems with input focus for next dialogue
							Ctrl.Enabled = False
						End If
					End If


					'max length

					If TypeOf (Ctrl) Is System.Windows.Forms.TextBox Then
						' MaxLength is only taken from the field for edittypes 7 and 18; other
						' text boxes keep their designed limit.
						If Varcollection.Item(Ctrl.Tag).edittype = 7 Or Varcollection.Item(Ctrl.Tag).edittype = 18 Then
							CType(Ctrl, System.Windows.Forms.TextBox).MaxLength = Varcollection.Item(Ctrl.Tag).length
						End If
					ElseIf TypeOf (Ctrl) Is System.Windows.Forms.MaskedTextBox Then 
						If Varcollection.Item(Ctrl.Tag).edittype = 10 Then
							' Each 9 accepts an optional digit, so the field takes up to eight
							' digits around fixed slashes.
							CType(Ctrl, System.Windows.Forms.MaskedTextBox).Mask = "99/99/9999"
						ElseIf Varcollection.Item(Ctrl.Tag).edittype = 11 Then 
						ElseIf Varcollection.Item(Ctrl.Tag).edittype = 7 Then 
							If InStr(Varcollection.Item(Ctrl.Tag).dataformat, ".") > 0 Then
							Else
							End If
						End If
					ElseIf TypeOf (Ctrl) Is System.Windows.Forms.ComboBox Then 
						Dim k As Integer
						For k = 1 To Varcollection.Item(Ctrl.Tag).lookup.Count
							' Items are appended to whatever the list already holds.
							CType(Ctrl, System.Windows.Forms.ComboBox).Items.Add(Varcollection.Item(Ctrl.Tag).lookup(k).golookup)
						Next 
					ElseIf TypeOf (Ctrl) Is xboXComboBox Then 
						Dim k As Integer
						For k = 1 To Varcollection.Item(Ctrl.Tag).lookup.Count
							CType(Ctrl, xboXComboBox).Items.Add(Varcollection.Item(Ctrl.Tag).lookup(k).golookup)
						Next 
					ElseIf TypeOf (Ctrl) Is System.Windows.Forms.ListBox Then 
						Dim k As Integer
						'lookups not required for special lookups
						For k = 1 To Varcollection.Item(Ctrl.Tag).lookup.Count
							CType(Ctrl, System.Windows.Forms.ListBox).Items.Add(Varcollection.Item(Ctrl.Tag).lookup(k).golookup)
						Next 
					ElseIf TypeOf (Ctrl) Is System.Windows.Forms.Label Then 
						'LABEL ON P
						'Need to know if changing (P or L) or been pre-configured
						If PublicDeclares.de_public.paintvertical Then
							'label on a P
							If Varcollection.Item(Ctrl.Tag).verttitle = vbNullString Then
								' In vertical layout verttitle is used when it is not empty,
								' otherwise title.
								CType(Ctrl, System.Windows.Forms.Label).Text = Varcollection.Item(Ctrl.Tag).title
							Else
								CType(Ctrl, System.Windows.Forms.Label).Text = Varcollection.Item(Ctrl.Tag).verttitle
							End If
						Else
							CType(Ctrl, System.Windows.Forms.Label).Text = Varcollection.Item(Ctrl.Tag).title
						End If
					End If

				Else
					' Tagged controls with no matching variable are only reported to the debug
					' output.
					System.Diagnostics.Debug.WriteLine("Control found but no collected variable - '" & Ctrl.Name & "'")
					System.Diagnostics.Debug.WriteLine("	Tagged as '" & Ctrl.Tag & "'")
				End If
			Else
				'Could unset tags or control checking states which for a major form should be highlighted
			End If

			'Do a recursive loop on all the containers to retrieve all the controls inside them as well
			'Basically will do a recursive loop until all the controls in containers in shovelled out
			If Ctrl.HasChildren Then
				' Recursion runs after the container itself is handled, and also for untagged
				' containers, so every nested control is reached.
				Load_Form_Property(Varcollection, Ctrl, view_only)
			End If
		Next Ctrl
		Exit Sub

PROC_ERR:
		Resume Next
	End Sub


	''' <summary>
	''' Reapplies enable state, tab stops and values for every field whose action_triggered flag is
	''' set, skipping fields marked additional_item_to_ignore.
	''' </summary>
	Public Sub Load_Changed_Items_Enable_Value_Properties(ByRef Varcollection As Collection, ByVal Controlcollection As Collection)

		Dim j As Integer
		Dim i As Integer
		Dim radio_wasnt_checked As Boolean
		Dim radio_button_switch As Boolean
		Dim arraypos2 As Integer
		Dim highlight_control As String
		Dim temp_string As String

		On Error GoTo PROC_ERR
		For i = 1 To Varcollection.Count
			'mole checkbox
			arraypos2 = 0

			If Varcollection.Item(i).additional_item_to_ignore = False Then
				If Varcollection.Item(i).action_triggered = True Then

					' The flag is cleared before any work, so each trigger is handled once even if
					' the steps below fail.
					Varcollection.Item(i).action_triggered = False
					'Load each attribute  from the collection

					'Find and set the value
					'Slightly complex attempt is made to return to the screen the exact part of the declaration line
					'where the problem arises (and this manipulation is done below for the main collection error)


					highlight_control = "zebraskunk"
					'This makes sure that the control names match - the default option form for example deosnt have all
					'of the options (sometimes the idiot programmers who design the forms!!!) as such I have to discard
					'them or else it gets upset when trying to assign tab orders etc. to the value
					On Error Resume Next
					highlight_control = Controlcollection.Item(Varcollection.Item(i).fieldname).Name
					On Error GoTo PROC_ERR

					If highlight_control <> "zebraskunk" Then
						'radio_wasnt_checked - as upgrade to value
						'do NOT set the controls from the DVs as theyll already a value to update them hopefullly
						'30/4 this is wrong - if editing make sure the controls have been setup (so enableonly checkbox for instance has its tabstop on etc)
						'IMPORTANT - checkbox code ends in radio button one as well - so be careful, noting that comments apply
						'to the radio button code
						radio_wasnt_checked = False
						radio_button_switch = False
						Dim tempobject As Object
						tempobject = Controlcollection.Item(Varcollection.Item(i).fieldname)

						For j = 1 To tempobject.Controls.Count
							'increment every radiobutton/checkbox
							If TypeOf tempobject.Controls(j).screencontrol Is System.Windows.Forms.RadioButton Or TypeOf tempobject.Controls(j).screencontrol Is System.Windows.Forms.CheckBox Then
								' The counter starts again for each field, so the nth radio button
								' or checkbox of a field is matched to the nth character of its
								' ENABLEONLY string.
								arraypos2 = arraypos2 + 1
							End If

							'START OF ENABLEONLY
							'test for enableonly or enabledont on the main part of the field - if so put in the special handling code
							'Also rule out checkbox here as it would repeat the call to the enable only linest for every thing
							If Varcollection.Item(i).svreadonly = False Then
								' Enable states are only rewritten for fields that are not
								' read-only; read-only fields keep what Load_Form_Property gave
								' them.
								If InStr(Varcollection.Item(i).additional_properties, "ENABLEONLY:") > 0 Then
									temp_string = Mid(Varcollection.Item(i).additional_properties, InStr(Varcollection.Item(i).additional_properties, "ENABLEONLY:"))
									temp_string = Mid(temp_string, 12)
									If InStr(temp_string, ";") > 0 Then temp_string = Mid(temp_string, 1, InStr(temp_string, ";") - 1)
								Else
									temp_string = vbNullString
								End If


								If temp_string = vbNullString Then
									' With no ENABLEONLY entry, every control of the field follows
									' the disabled flag.
									tempobject.Controls(j).screencontrol.Enabled = Not Varcollection.Item(i).disabled
								Else
									'start of new settabstops routine for enableonly
									If (TypeOf tempobject.Controls(j).screencontrol Is System.Windows.Forms.RadioButton) Or (TypeOf tempobject.Controls(j).screencontrol Is System.Windows.Forms.CheckBox) Then
										'frameoptions(radio buttons/check boxes) currently only handled here...thing plan is to have a value 1 or
										'0 for each one allowing for the possiblity of multiple checkboxes
										If Mid(temp_string, arraypos2, 1) = "0" Then
											' A "0" at this option's position switches it off; any
											' other character, or a string too short to reach this
											' position, falls back to the field's disabled flag.
											tempobject.Controls(j).screencontrol.Enabled = False
										Else
											tempobject.Controls(j).screencontrol.Enabled = Not Varcollection.Item(i).disabled
										End If
									Else
										tempobject.Controls(j).screencontrol.Enabled = Not Varcollection.Item(i).disabled
									End If
								End If

								If TypeOf tempobject.Controls(j).screencontrol Is System.Windows.Forms.RadioButton Then
									' For a field with no value, only the first radio button gets
									' TabStop, so the group can still be reached with Tab when
									' nothing is selected.
									If Varcollection.Item(i).value = vbNullString And Not radio_wasnt_checked Then
										radio_wasnt_checked = True
										radio_button_switch = True

										tempobject.Controls(j).screencontrol.tabstop = True
									End If
								End If
							End If

							' The flag is raised only for the duration of the Load_Control call.
							PublicDeclares.de_public.startDataEntryflag = True
							LoadData.Load_Control(tempobject.Controls(j).screencontrol, Varcollection)
							If radio_button_switch Then
								' TabStop is set again after Load_Control, so it holds whatever
								' that call did to it.
								tempobject.Controls(j).screencontrol.tabstop = True
								radio_button_switch = False
							End If
							PublicDeclares.de_public.startDataEntryflag = False

						Next 

						tempobject = Nothing
						If Varcollection.Item(i).edittype = 11 Then
							'CHECK
							'FIND VALUES


							'load the right radio button
						End If
					End If

				End If

			End If
		Next 

' An error here ends the whole pass, unlike the other routines, which resume; fields not yet
' reached keep action_triggered set and are picked up on the next call.
PROC_ERR:
		PublicDeclares.de_public.startDataEntryflag = False

	End Sub

	'
	' Display the help on input fields form at the top of the will take the lowest of the set values

	Public Sub DisplayHelp(ByVal Varcollection As Collection, ByVal Rulecollection As Collection, ByVal appath As String, ByVal item_name As String, ByVal theform As Form)
		On Error GoTo PROC_ERR

		Dim vHelp As New frmVarHelp
		vHelp.DES_fillhelp(item_name)

PROC_ERR:

	End Sub

End Module
