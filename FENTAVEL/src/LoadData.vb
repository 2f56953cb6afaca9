''' <summary>
''' Copies values between a collection of field descriptors, keyed by control Tag, and the controls
''' of a form. Values come from either cached screen-set tables or a fresh per-field query.
''' LoadData_Into_Collection_From_Database fills each descriptor's value first. LoadData_into_Form
''' then walks the control tree and calls Load_Control on each tagged control. Load_Control uses the
''' control type to pick a helper that turns the stored string into text, a check state or a
''' selected index, setting valueenglish along the way. GetICD9Long and GetDecimal convert between
''' dotted and undotted code forms.
''' </summary>
Module LoadData
	Public Sub LoadData_into_Form(ByRef Varcollection As Collection, ByRef DEform As Form)
		' Only controls with a non-empty Tag are loaded. Children are visited only beneath a
		' tagged control, so the contents of an untagged container are never reached.
		For Each locctrl As Control In DEform.Controls
			If locctrl.Tag <> vbNullString Then
				Load_Control(locctrl, Varcollection)
				If locctrl.HasChildren Then
					LoadData_into_Control(Varcollection, locctrl)
				End If
			End If
		Next
	End Sub
	''' <summary>
	''' Recursive form of the walk above, used for nested containers.
	''' </summary>
	Public Sub LoadData_into_Control(ByRef Varcollection As Collection, ByRef parentctrl As Control)
		For Each locctrl As Control In parentctrl.Controls
			If locctrl.Tag <> vbNullString Then
				Load_Control(locctrl, Varcollection)
				If locctrl.HasChildren Then
					LoadData_into_Control(Varcollection, locctrl)
				End If
			End If
		Next
	End Sub
	Public Sub LoadData_Into_Collection_From_Database(ByRef Varcollection As Collection, ByVal dataconn As String, ByVal qid As String, ByVal overridetable As String)
		Dim tablerows As DataRow
		Dim counter As Integer
		Dim loctable As DataSet
		Dim tablesql As String
		Dim tablename As String
		Dim cached_pcfile As String

		On Error Resume Next
		For counter = 1 To Varcollection.Count
			' Descriptors with these edit types keep whatever value they already hold.
			If Varcollection(counter).edittype = 4 Or Varcollection(counter).edittype = 21 Or Varcollection(counter).edittype = 40 Then GoTo SkipAssign
			tablename = GetTableName(overridetable, Varcollection(counter).fieldname)
			' An empty table name ends the whole load, leaving every later descriptor unfilled.
			If tablename = vbNullString Then Exit Sub
			On Error Resume Next
			' The "z" sentinel survives only if the cache lookup fails under Resume Next. That
			' routes the field to a direct query instead of the cached first row.
			cached_pcfile = "z"
			cached_pcfile = ScreensetRecordSets(tablename).pcfile
			' From here any error jumps to ErrorExit, which reports it and abandons the remaining fields.
			On Error GoTo ErrorExit
			If cached_pcfile <> "z" Then
				tablerows = ScreensetRecordSets(tablename).zDataTable.rows(0)
				' Edit type 6 stores the expanded "(code) description" form rather than the bare
				' code.
				If Varcollection(counter).edittype = 6 Then
					Varcollection(counter).value = GetICD9Long(Trim((tablerows.Item(Varcollection(counter).fieldname)) & Nothing))
				Else
					Varcollection(counter).value = (tablerows.Item(Varcollection(counter).fieldname)) & Nothing
				End If
			Else
				' Without a cached table, each field costs its own query. A query returning no
				' rows leaves the old value in place.
				tablesql = GetFieldUpdateSQL(Varcollection(counter).fieldname, tablename, qid)
				loctable = OpenRecordset(tablesql, dataconn)
				If loctable.Tables("BASE").Rows.Count > 0 Then
					Varcollection(counter).value = loctable.Tables("BASE").Rows(0).Item(Varcollection(counter).fieldname)
				End If
				loctable.Dispose()
			End If
SkipAssign:
		Next
		Exit Sub
ErrorExit:
		Share.MsgBox("Error in LoadData_Into_Collection_From_Database:  " & Err.Description, MessageBoxIcon.Hand)
	End Sub
	''' <summary>
	''' the_counter is the control's 1-based position. Without NOLSBF, the flags string is rotated
	''' by one: with value "1010" and four lookups, position 4 reads character 1 ("1", checked) and
	''' position 1 reads character 2 ("0", unchecked). With NOLSBF, position n reads character n.
	''' </summary>
	Public Function Load_Data_Into_Checkbox(ByVal the_value As String, ByVal the_counter As String, ByVal Varcollection As Collection, ByVal item_name As String) As Boolean
		' An empty flags string means unchecked.
		If the_value = vbNullString Then Return False

		If InStr(Varcollection.Item(item_name).additional_properties, "NOLSBF") > 0 Then
			If Mid(the_value, CInt(the_counter), 1) = "1" Then Return True
			Return False
		Else
			If Varcollection.Item(item_name).lookup.Count = CInt(the_counter) Then
				If Mid(the_value, 1, 1) = "1" Then Return True
				Return False
			Else
				If Mid(the_value, CInt(the_counter) + 1, 1) = "1" Then Return True
				Return False
			End If
		End If

	End Function
	Public Sub Load_Data_Into_Combo(ByRef combo As ComboBox, ByRef Varcollection As Collection, ByVal item_value As String, ByVal item_name As String)
		On Error Resume Next
		Dim looper As Integer
		Dim selval As Integer = -1

		' A single trailing semicolon is dropped before matching, so "B;" matches a govalue of
		' "B".
		If Mid(item_value, Len(item_value), 1) = ";" Then item_value = Mid(item_value, 1, Len(item_value) - 1)

		With Varcollection.Item(item_name)
			For looper = 1 To .lookup.Count
				' Matching ignores case. The 1-based lookup position becomes the 0-based combo
				' index, so a match on lookup 2 selects item 1.
				If UCase(.lookup(looper).govalue) = UCase(item_value) Then
					.valueenglish = .lookup(looper).golookup
					selval = looper - 1
				End If
			Next looper
		End With
		' An unmatched value selects no item; with duplicate matches the last one wins.
		combo.SelectedIndex = selval
	End Sub
	Public Sub Load_Data_Into_RoCombo(ByRef combo As xboXComboBox, ByRef Varcollection As Collection, ByVal item_value As String, ByVal item_name As String)
		On Error Resume Next
		Dim looper As Integer
		Dim selval As Integer

		' Same case-insensitive match as the plain combo, without the semicolon trimming.
		With Varcollection.Item(item_name)
			For looper = 1 To .lookup.Count
				If UCase(.lookup(looper).govalue) = UCase(item_value) Then
					.valueenglish = .lookup(looper).golookup
					selval = looper - 1
				End If
			Next looper
		End With
		combo.SelectedIndex = selval
	End Sub
	Public Sub Load_Data_Into_Listbox(ByRef thelistbox As ListBox, ByRef Varcollection As Collection, ByVal item_value As String, ByVal item_name As String)
		On Error Resume Next
		Dim add_counter As Integer
		Dim list_counter As Integer

		With Varcollection.Item(item_name)
			' Single-select lists match item_value like a combo. Multi-select lists treat each
			' character of the stored value as a selection flag.
			If thelistbox.SelectionMode = SelectionMode.One Then
				For add_counter = 1 To .lookup.Count
					If UCase(.lookup(add_counter).govalue) = UCase(item_value) Then
						.valueenglish = .lookup(add_counter).golookup
						list_counter = add_counter - 1
						thelistbox.SelectedIndex = list_counter
					End If
				Next add_counter
			Else
				.valueenglish = Nothing
				For add_counter = 1 To Len(.value)
					If InStr(.additional_properties, "NOLSBF") > 0 Then
						list_counter = add_counter - 1
					Else
						' Without NOLSBF, character 1 maps to the last item and character n to
						' item n-2. With value "011" and three items, item 2 is cleared and items
						' 0 and 1 are selected.
						If add_counter = 1 Then
							list_counter = Len(.value) - 1
						Else
							list_counter = add_counter - 2
						End If
					End If

					If Mid(.value, add_counter, 1) = "1" Then
						' The English text joins the selected item captions with " and ".
						.valueenglish = .valueenglish & thelistbox.Items(list_counter).ToString & " and "
						thelistbox.SetSelected(list_counter, True)
					Else
						thelistbox.SetSelected(list_counter, False)
					End If
				Next add_counter
				' Cuts the trailing joiner from the accumulated text.
				.valueenglish = Mid(.valueenglish, 1, Len(.valueenglish) - 4)
			End If
		End With
	End Sub
	''' <summary>
	''' item_counter is the radio's 1-based lookup position. The result is true only when that
	''' lookup's govalue equals the stored value, and then valueenglish is set.
	''' </summary>
	Public Function Load_Data_Into_Radio(ByRef item_counter As String, ByRef Varcollection As Collection, ByVal item_value As String, ByVal item_name As String) As Boolean
		On Error Resume Next
		Dim add_counter As Integer

		With Varcollection.Item(item_name)
			For add_counter = 1 To .lookup.Count
				If CInt(item_counter) = add_counter Then
					If UCase(.lookup(add_counter).govalue) = UCase(item_value) Then
						.valueenglish = .lookup(add_counter).golookup
						Return True
					End If
				End If
			Next add_counter
		End With
		Return False
	End Function
	Public Sub Load_Control(ByRef loccontrol As Control, ByRef Varcollection As Collection)
		Dim locval As String

		On Error Resume Next


		If TypeOf loccontrol Is TextBox Then
			' UPPERCASE is tested first, so it wins if both markers are present.
			If InStr(Varcollection(loccontrol.Tag).additional_properties, "UPPERCASE") > 0 Then
				CType(loccontrol, TextBox).CharacterCasing = CharacterCasing.Upper
			ElseIf InStr(Varcollection(loccontrol.Tag).additional_properties, "LOWERCASE") > 0 Then
				CType(loccontrol, TextBox).CharacterCasing = CharacterCasing.Lower
			Else
				CType(loccontrol, TextBox).CharacterCasing = CharacterCasing.Normal
			End If
			loccontrol.Text = Varcollection(loccontrol.Tag).value
		ElseIf TypeOf loccontrol Is MaskedTextBox Then
			If Varcollection(loccontrol.Tag).edittype = 11 Then
				loccontrol.Text = Varcollection(loccontrol.Tag).value & vbNullString
			Else
				loccontrol.Text = Varcollection(loccontrol.Tag).value & vbNullString
			End If
		ElseIf TypeOf loccontrol Is CheckBox Then
			' The checkbox's AccessibleDescription carries its position within the flags string.
			CType(loccontrol, CheckBox).Checked = Load_Data_Into_Checkbox(Varcollection(loccontrol.Tag).value, loccontrol.AccessibleDescription, Varcollection, loccontrol.Tag)
		ElseIf TypeOf loccontrol Is RadioButton Then
			CType(loccontrol, RadioButton).Checked = Load_Data_Into_Radio(CType(loccontrol, RadioButton).AccessibleDescription, Varcollection, Varcollection(loccontrol.Tag).value, loccontrol.Tag)
		ElseIf TypeOf loccontrol Is ComboBox Or TypeOf loccontrol Is xboXComboBox Then
			locval = Varcollection(loccontrol.Tag).value
			' An empty value clears the selection instead of searching the lookups.
			If locval <> vbNullString Then
				If TypeOf loccontrol Is ComboBox Then
					Load_Data_Into_Combo(loccontrol, Varcollection, locval, loccontrol.Tag)
				Else
					Load_Data_Into_RoCombo(loccontrol, Varcollection, locval, loccontrol.Tag)
				End If
			Else
				If TypeOf loccontrol Is ComboBox Then
					CType(loccontrol, ComboBox).SelectedIndex = -1
				Else
					CType(loccontrol, xboXComboBox).SelectedIndex = -1
				End If
			End If
		ElseIf TypeOf loccontrol Is ListBox Then
			locval = Varcollection(loccontrol.Tag).value
			If locval <> vbNullString Then
				Load_Data_Into_Listbox(loccontrol, Varcollection, locval, loccontrol.Tag)
			Else
				CType(loccontrol, ListBox).ClearSelected()
			End If
		ElseIf TypeOf loccontrol Is Label Or TypeOf loccontrol Is GroupBox Or loccontrol.Text = "ICD9 Dx" Then
			Exit Sub
		End If
	End Sub
	
	''' <summary>
	''' Strips one decimal point before the lookup: ".123" gives "123", "123." gives "123", "123.4"
	''' gives "1234". The returned label still shows the code as passed in.
	''' </summary>
	Public Function GetICD9Long(ByVal locICD9code As String) As String
		Dim decpoint As Integer
		Dim myTbl As DataSet = Nothing
		Dim newval As String = vbNullString
		Dim Code As String = Nothing
		If locICD9code <> vbNullString Then
			decpoint = InStr(locICD9code, ".")
			Select Case decpoint
				Case 0
					Code = locICD9code
				Case 1
					Code = Mid(locICD9code, 2)
				Case Len(locICD9code)
					Code = Mid(locICD9code, 1, Len(locICD9code) - 1)
				Case Else
					Code = Mid(locICD9code, 1, decpoint - 1) & Mid(locICD9code, decpoint + 1)
			End Select
			' Single quotes are doubled so the code can sit inside the SQL literal.
			myTbl = OpenRecordset("SELECT desc from icd9diag WHERE code = '" & Replace(Code, "'", "''") & "'", ModuleICD9Conn)
			If myTbl.Tables("BASE").Rows.Count > 0 Then
				newval = "(" & locICD9code & ") " & Trim((myTbl.Tables("BASE").Rows(0).Item("desc")) & Nothing)
			Else
				' An unknown code still yields the bracketed code, followed by an empty
				' description.
				newval = "(" & locICD9code & ") "

			End If
			myTbl.Dispose()
		Else
			' An empty code is returned unchanged, with no lookup.
			newval = locICD9code
		End If
		Return newval
	End Function
	''' <summary>
	''' Reinserts the decimal point. Codes containing "E" split after four characters ("E8497" gives
	''' "E849.7"), other diagnosis codes after three ("25000" gives "250.00"), and the rest after
	''' two. A code of exactly that length just gets a trailing point.
	''' </summary>
	Public Function GetDecimal(ByVal loccode As String, ByVal isdiag As Boolean) As String
		Dim newval As String
		On Error Resume Next

		newval = Nothing
		' Blank input returns Nothing rather than an empty string.
		If Len(Trim(loccode)) = 0 Then Return newval
		If isdiag Then
			If InStr(loccode, "E") > 0 Then
				If Len(Trim(loccode)) = 4 Then
					newval = loccode & "."
				Else
					newval = Mid(loccode, 1, 4) & "." & Mid(loccode, 5, Len(loccode))
				End If
			Else
				If Len(Trim(loccode)) = 3 Then
					newval = loccode & "."
				Else
					newval = Mid(loccode, 1, 3) & "." & Mid(loccode, 4, Len(loccode))
				End If
			End If
		Else
			If Len(Trim(loccode)) = 2 Then
				newval = loccode & "."
			Else
				newval = Mid(loccode, 1, 2) & "." & Mid(loccode, 3, Len(loccode))
			End If
		End If
		Return newval
	End Function
End Module
