Option Strict Off
Option Explicit On

Partial Module basIRFPAIValidate
	
	Private Function IsValidICD9(ByVal locdata As String) As Boolean
		
		On Error GoTo badicdcode
		
		' Only a 7 character code can pass, for example " 123.4 " or "E123.45". Any other input
		' returns False.
		If Len(locdata) <> 7 Then Exit Function
		
		'three possibilities:
		'-->first character is a letter  (E)
		'-->first character is a space then letter (V)
		'-->first character is a space then numeric
		If Mid(locdata, 1, 1) = Space(1) Or Mid(locdata, 1, 1) = "E" Then 
		Else
			Exit Function
		End If
		
		If Mid(locdata, 1, 1) = Space(1) Then
			'V or Numeric, not E
			If InStr("0123456789V", Mid(locdata, 2, 1)) > 0 Then
			Else
				Exit Function
			End If
		Else
			'Numeric only
			If InStr("0123456789", Mid(locdata, 2, 1)) > 0 Then
			Else
				Exit Function
			End If
		End If
		
		If InStr("0123456789", Mid(locdata, 3, 1)) > 0 Then
		Else
			Exit Function
		End If
		
		If InStr("0123456789", Mid(locdata, 4, 1)) > 0 Then
		Else
			Exit Function
		End If
		
		If Mid(locdata, 5, 1) = "." Then 
		Else
			Exit Function
		End If
		
		If InStr("0123456789 ", Mid(locdata, 6, 1)) > 0 Then
		Else
			Exit Function
		End If
		
		If Mid(locdata, 6, 1) = Space(1) Then
			If Mid(locdata, 7, 1) = Space(1) Then 
			Else
				Exit Function
			End If
		Else
			If InStr("0123456789 ", Mid(locdata, 7, 1)) > 0 Then
			Else
				Exit Function
			End If
		End If
		
		IsValidICD9 = True
		Exit Function
		
badicdcode: 
		Exit Function
		
	End Function
	
	Private Function IsUpperCase(ByVal cString As String) As Integer
		'this function returns whether the string holds no lowercase letters
		'-1=true
		
		On Error GoTo test_IsUpperCase_error
		
		Dim lloop As Integer
		
		IsUpperCase = 0
		For lloop = 1 To Len(cString)
			' Only ASCII lowercase letters count. An empty string returns -1.
			If InStr("abcdefghijklmnopqrstuvwxyz", Mid(cString, lloop, 1)) > 0 Then
				'lowercase found
				IsUpperCase = 0
				Exit Function
			End If
		Next lloop
		
		IsUpperCase = -1
		
		Exit Function
		
test_IsUpperCase_error: 
		IsUpperCase = 0
		Exit Function
		
	End Function
	
	Private Function IsLeftJustified(ByVal cString As String) As Boolean
		'this function returns whether the string starts in its first column
		IsLeftJustified = Left(cString, 1) <> Space(1)
	End Function
	
	Private Function IsState(ByVal locstate As String) As Boolean
		'if state found in the list of valid states, return true
		
		On Error GoTo test_IsState_error
		
		IsState = False
		
		' The semicolons on both sides stop partial matches, so "K" or an empty string returns
		' False.
		If InStr(";AA;AE;AP;FM;MH;PW;GU;MP;AS;AL;AK;AZ;AR;CA;CO;CT;DE;DC;FL;GA;HI;ID;IL;IN;IA;KS;KY;LA;ME;MD;MA;MI;MN;MS;MO;MT;NE;NV;NH;NJ;NM;NY;NC;ND;OH;OK;OR;PA;PR;RI;SC;SD;TN;TX;UT;VT;VA;WA;WV;WI;WY;VI;", ";" & locstate & ";") > 0 Then
			IsState = True
		End If
		
		Exit Function
		
test_IsState_error: 
		IsState = False
		Exit Function
		
	End Function
	
	Private Function IsAlphanumeric(ByVal cString As String, ByVal locopt As String) As Integer
		'this function returns whether the string holds only letters, digits and underscores (and spaces with SPACE)
		'-1=true
		
		On Error GoTo test_IsAlphanumeric_error
		
		Dim lloop As Integer
		
		IsAlphanumeric = 0
		If locopt = "SPACE" Then
			For lloop = 1 To Len(cString)
				If InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz1234567890_ ", Mid(cString, lloop, 1)) = 0 Then
					'not type ablphanumeric
					IsAlphanumeric = 0
					Exit Function
				End If
			Next lloop
		Else
			For lloop = 1 To Len(cString)
				If InStr("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz1234567890_", Mid(cString, lloop, 1)) = 0 Then
					'not type ablphanumeric
					IsAlphanumeric = 0
					Exit Function
				End If
			Next lloop
		End If
		
		IsAlphanumeric = -1
		
		Exit Function
		
test_IsAlphanumeric_error: 
		IsAlphanumeric = 0
		Exit Function
		
	End Function
	
	Public Function OnlyUTD(ByVal locstr As String) As Boolean
		
		Dim lloop As Integer
		
		On Error GoTo OnlyUTD_error
		
		' An empty string returns True because the loop never runs.
		For lloop = 1 To Len(locstr)
			If Mid(locstr, lloop, 1) <> "-" Then
				OnlyUTD = False
				Exit Function
			End If
		Next lloop
		
		OnlyUTD = True
		
		Exit Function
		
OnlyUTD_error: 
		
	End Function
	
	
	''' <summary>
	''' The record is appended to locexportrecord and never cleared here, so the caller must pass an
	''' empty string or the total-length check fails.
	''' </summary>
	Public Function Build_IRF_PAI_Rset_Data_From_MDB(ByVal locIRFPAI As DataSet, ByVal IRFPAI_vars As Collection, ByRef locexportrecord As String, ByVal module_data_conn As String, ByRef ErrorMsg As String) As Boolean
		Dim loopvar As Integer
		Dim locdata As String
		Dim locmod As String
		Dim loctime As String
		
		On Error GoTo build_IRFPAI_Rset_Data_From_MDB_error
		ErrorMsg = Nothing
		
		For loopvar = 1 To IRFPAI_vars.Count
			locdata = locIRFPAI.Tables("BASE").Rows(0).Item(Trim(IRFPAI_vars.Item(loopvar).fieldname)) & vbNullString
			'if the data is null, then insert the length of spaces
			'this is cumbersome.  Several loops with specific tests...
			If Len(Trim(locdata)) = 0 Then
				' A blank answer becomes spaces of the field's length. The delimiter fields get a
				' single character instead.
				locdata = Space(IRFPAI_vars.Item(loopvar).length)
				'if state is a room comment or data_end, fill with proper delimeter
				If Trim(IRFPAI_vars.Item(loopvar).fieldname) = "DATA_END" Or Trim(IRFPAI_vars.Item(loopvar).fieldname) = "CRG_RTN" Or Trim(IRFPAI_vars.Item(loopvar).fieldname) = "LN_FD" Then
					If Trim(IRFPAI_vars.Item(loopvar).fieldname) = "DATA_END" Then
						locdata = "%"
					Else
						If Trim(IRFPAI_vars.Item(loopvar).fieldname) = "CRG_RTN" Then
							locdata = vbCr
						Else
							locdata = vbLf
						End If
					End If
				End If
			Else
				' A single "-" answer fills the whole field with dashes, so length 3 gives "---".
				If Len(Trim(locdata)) = 1 And locdata = "-" Then
					locdata = StrDup(IRFPAI_vars.Item(loopvar).length, "-")
				Else
					If Trim(IRFPAI_vars.Item(loopvar).fld_type) = "CHECKLIST" Then
						If Len(locdata & vbNullString) > 1 Then
							' A checklist answer holds one character per item, and checklistcnt
							' picks this item's position.
							locdata = Mid(locdata, IRFPAI_vars.Item(loopvar).checklistcnt, 1)
						End If
					End If
					'if the state type is date and non-null, then covert to desired display format
					If Trim(IRFPAI_vars.Item(loopvar).fld_type) = "DATE" Then
						'set error flag for week format
						On Error Resume Next
						'-- only date format is now YYYYMMDD, force electronic format
						If Trim(IRFPAI_vars.Item(loopvar).IRFPAIpict) = "YYYYMMDD" Then 
							' Month is read from positions 1-2, day from 4-5 and year from 7-10,
							' so MM/DD/YYYY becomes YYYYMMDD.
							locdata = Mid(locdata, 7, 4) & Mid(locdata, 1, 2) & Mid(locdata, 4, 2)
						Else
							'-- create time in desired format, time is MMDDYYYY HHMM AM/PM
							loctime = Mid(locdata, 12, 2)
							locmod = "AM"
							' The hour comes from positions 12-13 and minutes from 15-16. Hour 00
							' becomes 12 AM, and hour 14 becomes 02 PM.
							If Val(loctime) = 0 Then
								loctime = "12"
							ElseIf Val(loctime) = 12 Then
								locmod = "PM"
							ElseIf Val(loctime) > 12 Then 
								locmod = "PM"
								loctime = Trim(Str(Val(loctime) - 12))
								If Len(loctime) = 1 Then loctime = "0" & loctime
							End If
							locdata = Mid(locdata, 7, 4) & Mid(locdata, 1, 2) & Mid(locdata, 4, 2) & loctime & Mid(locdata, 15, 2) & locmod
						End If
						' This restores the routine's handler after the Resume Next used for the
						' date conversion.
						On Error GoTo build_IRFPAI_Rset_Data_From_MDB_error
					Else
						If IRFPAI_vars.Item(loopvar).edittype = 7 And IRFPAI_vars.Item(loopvar).length > 1 Then
							' Left zero padding, so "5" in a length 3 field becomes "005". A
							' trimmed value longer than the field gives StrDup a negative count
							' and falls into the error handler.
							locdata = StrDup(IRFPAI_vars.Item(loopvar).length - Len(Trim(locdata)), "0") & Trim(locdata)
						Else
							'if state is a room comment or data_end, fill with proper delimeter
							If Trim(IRFPAI_vars.Item(loopvar).fieldname) = "DATA_END" Or Trim(IRFPAI_vars.Item(loopvar).fieldname) = "CRG_RTN" Or Trim(IRFPAI_vars.Item(loopvar).fieldname) = "LN_FD" Then
								'-- change to single character commands
								If Trim(IRFPAI_vars.Item(loopvar).fieldname) = "DATA_END" Then
									locdata = "%"
								Else
									If Trim(IRFPAI_vars.Item(loopvar).fieldname) = "CRG_RTN" Then
										locdata = vbCr
									Else
										locdata = vbLf
									End If
								End If
							End If
						End If
					End If
					If InStr(IRFPAI_vars.Item(loopvar).range, "ICD-9") > 0 Then
						If Not (Mid(locdata, 1, 1) = " ") And Not (Mid(locdata, 1, 1) = "E") Then
							' The leading space makes "123.4" into " 123.4", which matches the
							' layout IsValidICD9 expects. RTrim keeps that space when padding.
							locdata = " " & locdata
						End If
						If Len(RTrim(locdata)) <> IRFPAI_vars.Item(loopvar).length Then
							locdata = RTrim(UCase(locdata)) & Space(IRFPAI_vars.Item(loopvar).length - Len(RTrim(locdata)))
						End If
					Else
						If InStr(UCase(IRFPAI_vars.Item(loopvar).range), "IMPAIRMENT") > 0 Then
							'-- remove the final semicolon from the impairments
							If InStr(locdata, ";") <> 0 Then locdata = Mid(locdata, 1, Len(locdata) - 1)
							If Len(Trim(locdata)) <> IRFPAI_vars.Item(loopvar).length Then
								locdata = Trim(UCase(locdata)) & Space(IRFPAI_vars.Item(loopvar).length - Len(Trim(locdata)))
							End If
						Else
							If Len(Trim(locdata)) <> IRFPAI_vars.Item(loopvar).length Then
								locdata = Trim(UCase(locdata)) & Space(IRFPAI_vars.Item(loopvar).length - Len(Trim(locdata)))
							End If
						End If
					End If
					'if 52AA is defined as NONE, then PPS status should be blank as well
					If Trim(IRFPAI_vars.Item(loopvar).location) = "52FA" Then
						' 52AA's value comes from the .data stored when its own item was processed
						' earlier in this loop, so 52AA must come before 52FA in IRFPAI_vars. The
						' same applies to 52AD and 52FD.
						If locdata = "00" And (Trim(IRFPAI_vars.Item("52AA").data) = vbNullString Or Trim(IRFPAI_vars.Item("52AA").data) = "00") Then
							locdata = Space(2)
						Else
							If Trim(locdata) = vbNullString Then locdata = Space(2)
						End If
					End If
					'if 52AD is defined as NONE, then PPS status - next setting should be blank as well
					If Trim(IRFPAI_vars.Item(loopvar).location) = "52FD" Then
						If locdata = "00" And (Trim(IRFPAI_vars.Item("52AD").data) = vbNullString Or Trim(IRFPAI_vars.Item("52AD").data) = "00") Then
							locdata = Space(2)
						Else
							If Trim(locdata) = vbNullString Then locdata = Space(2)
						End If
					End If
				End If
			End If
			'--place the data in the return record
			locexportrecord = locexportrecord & locdata
			' A mismatch only sets ErrorMsg and does not stop the loop. A later mismatch
			' overwrites an earlier message, so only the last one is kept.
			If Len(locdata) <> IRFPAI_vars.Item(loopvar).length Then
				If Not suppress_messages Then
					ErrorMsg = "The length of the data is too long for (" & IRFPAI_vars.Item(loopvar).fieldname & ")"
				End If
			End If
			'put the data in the collection of assigned and unassigned data
			IRFPAI_vars.Item(loopvar).data = locdata
		Next loopvar
		If Len(locexportrecord) <> IRFPAISTRINGLENGTH_CRLF Then
			If Not suppress_messages Then
				ErrorMsg = "The length of the export string is too long for (" & locIRFPAI.Tables("BASE").Rows(0).Item("qid") & ")"
			End If
			Exit Function
		End If
		
		Build_IRF_PAI_Rset_Data_From_MDB = True
		
		Exit Function
		
build_IRFPAI_Rset_Data_From_MDB_error: 
		If Not suppress_messages Then
			MsgBox("The build of the export string failed for (" & locIRFPAI.Tables("BASE").Rows(0).Item("qid") & ", " & locIRFPAI.Tables("BASE").Rows(0).Item("IRF5A") & ")")
		End If
		Exit Function
		
	End Function
	
	
End Module
