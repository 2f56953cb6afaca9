''' <summary>
''' Evaluates a coded condition string to true or false against stored field values.
''' Equation_Screaming_Parse first reads the ';'-terminated item codes. It fetches each named field
''' through Equation_GetVar_Value and turns it into a test result or a value to compare, with dates
''' turned into day counts through Equation_Convert_Date and FuDateDiff. Results and type numbers go
''' into two arrays in item order. It then walks the '|'-delimited terms, puts the matching array
''' entry in place of each Tnn reference, and turns empty, ANY and NULL cases into fixed
''' comparisons. The joined expression goes to mathparser, and callers keep the last equation and
''' result by reference so a repeated string is answered from that cache.
''' </summary>
Module basInferenceOld
	Function Equation_Screaming_Parse(ByRef eqstrin As String, ByRef lastequation As String, ByRef lastequationresult As Short, ByVal dictconn As String, ByVal dataconn As String, ByRef VarCollection As Collection, ByRef overridetable As String, ByVal qid As String) As Boolean
		
		On Error GoTo error2
		
		Dim eqresultarry(), varsrcearry() As Object
		Dim i, indexno, typeno, constside As Integer
		Dim colonsw, locsw1, locsw2, locsw3, tsw, bangsw, commasw As Integer
		Dim locitmstr, locreq, locans, strippedreq As String
		Dim firstsw, secondsw, relop, rtop As String
		Dim firstvariable, firstvalue, secondvalue, secondvalue2 As String
		Dim prequote, noprequote, loczz, loczz2 As String
		Dim equationstring As String
		Dim locanswer As Double
		Dim locresult As Short
		
		varsrcearry = Nothing
		eqresultarry = Nothing
		equationstring = Nothing
		' The cached result is a Short, -1 for true and 0 for false, so -1 converts to True; the
		' cache is updated before evaluating, so an equation that fails below is remembered as
		' false.
		If lastequation = eqstrin Then
			Equation_Screaming_Parse = lastequationresult
			Exit Function
		End If
		lastequation = eqstrin
		lastequationresult = 0
		Equation_Screaming_Parse = False
		
		'SEE IF CONTAINS ITMs
		
		colonsw = InStr(eqstrin, ":")
		' locsw1 and locsw2 start at 0, so the first item runs from position 1 to the first ';'
		' and each later one from after the previous ';'; the field name is read from character 5
		' up to the first comma, and the first three characters pick the code.
		locsw2 = InStr(locsw2 + 1, eqstrin, ";") ' ITM:PPPP...;
		Do While locsw2 > 0
			locitmstr = Mid(eqstrin, locsw1 + 1, locsw2 - 1 - locsw1)
			locreq = Equation_GetVar_Value(dictconn, dataconn, VarCollection, Mid(locitmstr, 5, InStr(locitmstr, ",") - 5), overridetable, qid)
			secondvalue = Nothing
			locans = Nothing
			Select Case Mid(locitmstr, 1, 3)
				Case "E01"
					If locreq = Nothing Then
						locreq = "999a99"
					End If
					' With '=' the item is true (-1) only when the value is a member of the braced
					' list, without '=' only when it is not; members must be bounded by ',', '{'
					' or '}', so 12 matches {3,12} but not {312}.
					If InStr(locitmstr, "=") > 0 Then locans = "0" Else locans = "-1"
					secondvalue = Mid(locitmstr, InStr(locitmstr, ","), Len(locitmstr))
					If InStr(secondvalue, "," & locreq & ",") > 0 Or InStr(secondvalue, "{" & locreq & "}") > 0 Or InStr(secondvalue, "{" & locreq & ",") > 0 Or InStr(secondvalue, "," & locreq & "}") > 0 Then
						If InStr(locitmstr, "=") > 0 Then locans = "-1" Else locans = "0"
					End If
					typeno = 1
					
				Case "E02"
					' Bit test: any position where both the braced pattern and the value hold '1'
					' is a hit, so {0110} against 0100 hits at position 2; secondvalue is empty
					' here, so the filler is empty and a NULL test hits only an empty value.
					If InStr(locitmstr, "=") > 0 Then locans = "0" Else locans = "-1"
					If locreq = Nothing Then
						locreq = New String("9"c, Len(secondvalue))
					End If
					If InStr(locitmstr, "NULL") > 0 Then
						If locreq = New String("9"c, Len(secondvalue)) Then
							If InStr(locitmstr, "=") > 0 Then locans = "-1" Else locans = "0"
						End If
					Else
						secondvalue = Mid(locitmstr, InStr(locitmstr, "{") + 1, InStr(locitmstr, "}") - InStr(locitmstr, "{") - 1)
						For i = 1 To Len(secondvalue)
							If Mid(secondvalue, i, 1) = "1" And Mid(locreq, i, 1) = "1" Then
								If InStr(locitmstr, "=") Then locans = "-1" Else locans = "0"
								Exit For
							End If
						Next 
					End If
					typeno = 2
					
				Case "E06"
					If locreq = Nothing Then
						locreq = "999aa999"
					End If
					If InStr(locitmstr, "=") > 0 Then locans = "0" Else locans = "-1"
					If InStr(locitmstr, "NULL") > 0 Then
						If locreq = "999aa999" Then
							If InStr(locitmstr, "=") > 0 Then locans = "-1" Else locans = "0"
						End If
					Else
						' Dots and parentheses are dropped, so 12.3 becomes 123. 'S' after '#'
						' selects the E01 list test; otherwise the bounds after '!' are compared
						' as strings, so 123 lies in !100,200} but 99 does not, since '9' sorts
						' after '2'.
						strippedreq = Nothing
						For i = 1 To Len(locreq)
							if mid(locreq,i,1) <> "." and mid(locreq,i,1) <> "(" and  mid(locreq,i,1) <> ")" then 
							strippedreq = strippedreq & Mid(locreq, i, 1)
							end if
						Next 
						locreq = strippedreq
						If Mid(locitmstr, InStr(locitmstr, "#") + 1, 1) = "S" Then
							secondvalue = Mid(locitmstr, InStr(locitmstr, ","), Len(locitmstr))
							If InStr(secondvalue, "," & locreq & ",") > 0 Or InStr(secondvalue, "{" & locreq & "}") > 0 Or InStr(secondvalue, "{" & locreq & ",") > 0 Or InStr(secondvalue, "," & locreq & "}") > 0 Then
								If InStr(locitmstr, "=") > 0 Then locans = "-1" Else locans = "0"
							End If
						Else
							bangsw = InStr(locitmstr, "!")
							commasw = InStr(bangsw, locitmstr, ",")
							firstvalue = Mid(locitmstr, bangsw + 1, commasw - bangsw - 1)
							secondvalue2 = Mid(locitmstr, commasw + 1, InStr(locitmstr, "}") - commasw - 1)
							If locreq >= firstvalue And locreq <= secondvalue2 Then
								If InStr(locitmstr, "=") > 0 Then locans = "-1" Else locans = "0"
							End If
						End If
					End If
					typeno = 6
					
				' These codes pass the raw value on for the comparisons below; only E10 converts,
				' giving a day count.
				Case "E07"
					locans = locreq
					typeno = 7
					
				Case "E09"
					If locreq = Nothing Then
						locans = locreq
					Else
						locans = locreq
					End If
					typeno = 9
					
				Case "E10"
					If locreq = Nothing Then
						locans = locreq
					Else
						locans = Equation_Convert_Date(locreq)
					End If
					typeno = 10
					
				Case "E11"
					If locreq = Nothing Then
						locans = locreq
					Else
						locans = locreq 
					End If
					typeno = 11
					
				Case "E18"
					locans = locreq
					typeno = 18
					
				' Other codes take their type number from characters 2-3, so E05 gives 5.
				Case Else
					locans = locreq
					typeno = Val(Mid(locitmstr, 2, 2))
			End Select
			' One slot per item, so item n sits at index n-1, which is how Tnn references are
			' resolved below.
			ReDim Preserve eqresultarry(indexno)
			ReDim Preserve varsrcearry(indexno)
			eqresultarry(indexno) = locans
			varsrcearry(indexno) = typeno
			indexno = indexno + 1
			locsw1 = locsw2
			locsw2 = InStr(locsw2 + 1, eqstrin, ";") 'find next question ending index
		Loop 
		
		'PARSE EQUATION STRING
		
		locsw1 = colonsw + 1
		' Each term is three '|' fields, first operand, operator and second operand, optionally
		' followed by a connective that becomes '|' for OR or '&' for AND; field text starts two
		' characters past the first colon.
		locsw3 = InStr(locsw1 + 1, eqstrin, "|") 'finds the first item in the string
		Do While locsw3 > 0
			firstsw = Mid(eqstrin, locsw1 + 1, locsw3 - 1 - locsw1) ' pull first substring from eqstrin
			locsw1 = locsw3 'reset to find second index
			locsw3 = InStr(locsw3 + 1, eqstrin, "|")
			relop = Mid(eqstrin, locsw1 + 1, locsw3 - 1 - locsw1)
			locsw1 = locsw3
			locsw3 = InStr(locsw3 + 1, eqstrin, "|")
			secondsw = Mid(eqstrin, locsw1 + 1, locsw3 - 1 - locsw1)
			locsw1 = locsw3
			locsw3 = InStr(locsw3 + 1, eqstrin, "|")
			If locsw3 > 0 Then ' if there are more substrings
				rtop = UCase(Mid(eqstrin, locsw1 + 1, locsw3 - 1 - locsw1))
				If InStr(rtop, "OR") > 0 Then loczz2 = Replace(rtop, "OR", "|") Else loczz2 = Replace(rtop, "AND", "&")
				rtop = Trim(loczz2)
				locsw1 = locsw3 ' reset to find next substring
				locsw3 = InStr(locsw3 + 1, eqstrin, "|")
			Else
				rtop = Nothing
			End If
			firstvariable = Nothing
			typeno = 0
			prequote = Nothing
			' Leading '(' here and trailing ')' on the second operand are moved out, so grouping
			' stays outside the parentheses added around each comparison.
			If InStr(firstsw, "(") > 0 Then
				For i = 1 To Len(firstsw)
					If Mid(firstsw, i, 1) = "(" Then
						prequote = prequote & "("
					Else
						firstsw = Mid(firstsw, i, Len(firstsw))
						Exit For
					End If
				Next 
			End If
			' 'T' plus two digits names an item: text before it is kept and text after the digits
			' appended, so with item 2 valued 5, xT02y becomes x5y; an empty item leaves only the
			' prefix. An operand without 'T' is a constant, and constside records its side.
			tsw = InStr(firstsw, "T")
			If tsw > 0 Then
				typeno = varsrcearry(Val(Mid(firstsw, tsw + 1, 2)) - 1)
				loczz = Nothing
				If eqresultarry(Val(Mid(firstsw, tsw + 1, 2)) - 1) <> Nothing Then
					If tsw > 1 Then loczz = Mid(firstsw, 1, tsw - 1)
					loczz = loczz + eqresultarry(Val(Mid(firstsw, tsw + 1, 2)) - 1)
					If tsw + 2 <> Len(firstsw) Then loczz = loczz & Mid(firstsw, tsw + 3, Len(firstsw))
				Else
					If tsw > 1 Then
						loczz = Mid(firstsw, 1, tsw - 1)
					End If
				End If
				firstsw = loczz
			Else
				firstvariable = firstsw
				constside = 1
			End If
			' ANY on the second side is never a reference; that side's type number replaces the
			' first only when its item has a value.
			If InStr(secondsw, "ANY") = 0 Then tsw = InStr(secondsw, "T") Else tsw = 0
			noprequote = Nothing
			If InStr(secondsw, ")") > 0 Then
				For i = Len(secondsw) To 1 Step -1
					If Mid(secondsw, i, 1) = ")" Then
						noprequote = noprequote & ")"
					Else
						secondsw = Mid(secondsw, 1, i)
						Exit For
					End If
				Next 
			End If
			If tsw > 0 Then
				loczz = Nothing
				If eqresultarry(Val(Mid(secondsw, tsw + 1, 2)) - 1) <> Nothing Then
					If tsw > 1 Then loczz = Mid(secondsw, 1, tsw - 1)
					loczz = loczz + eqresultarry(Val(Mid(secondsw, tsw + 1, 2)) - 1)
					If tsw + 2 <> Len(secondsw) Then loczz = loczz & Mid(secondsw, tsw + 3, Len(secondsw))
					typeno = varsrcearry(Val(Mid(secondsw, tsw + 1, 2)) - 1)
				Else
					If tsw > 1 Then loczz = Mid(secondsw, 1, tsw - 1)
				End If
				secondsw = loczz
			Else
				firstvariable = secondsw
				constside = 2
			End If
			' A constant facing a type 10 item becomes a day count too, so both sides compare as
			' numbers; types 9 and 11 keep the text.
			If firstvariable <> Nothing And Mid(firstvariable, 1, 3) <> "ANY" And (typeno = 11 Or typeno = 10 Or typeno = 9) Then
				loczz = Nothing
				If typeno = 11 Then
					loczz = firstvariable
				ElseIf typeno = 10 Then
					loczz = Equation_Convert_Date(firstvariable)
				ElseIf typeno = 9 Then
					loczz = firstvariable
				End If
				If constside = 1 Then
					firstsw = loczz
				Else
					secondsw = loczz
				End If
			End If
			' '<>' with exactly one side empty gives -1=-1 (true); '=' with both empty, or ANY
			' after a value, is true; NULL is true for a blank first side without '<>' or a
			' non-blank one with '<>'; anything else gives -1=0 (false).
			If firstsw = Nothing Or secondsw = Nothing Or Mid(secondsw, 1, 3) = "ANY" Or secondsw = "NULL" Then
				If relop = "<>" And ((firstsw = Nothing And secondsw <> Nothing) Or (secondsw = Nothing And firstsw <> Nothing)) And secondsw <> "NULL" Then
					firstsw = "-1"
					secondsw = "-1"
					relop = "="
				ElseIf InStr(relop, "=") > 0 And ((firstsw = Nothing And secondsw = Nothing) Or (firstsw <> Nothing And Mid(secondsw, 1, 3) = "ANY")) And secondsw <> "NULL" Then
					firstsw = "-1"
					secondsw = "-1"
					relop = "="
				ElseIf secondsw = "NULL" Then
					secondsw = "-1"
					If Len(Trim(firstsw)) > 0 Then
						If relop = "<>" Then firstsw = "-1" Else firstsw = "0"
					Else
						If relop = "<>" Then firstsw = "0" Else firstsw = "-1"
					End If
					relop = "="
				Else
					firstsw = "-1"
					secondsw = "0"
					relop = "="
				End If
			End If
			' Example: item 1 valued 5 with fields T01, >, 3, AND gives (5>3)&, and the next term
			' follows it.
			equationstring = equationstring & prequote & "(" & firstsw & relop & secondsw & ")" & noprequote & rtop
		Loop 
		
		'WRAP UP SECTION
		
		locresult = mathparser(equationstring, locanswer)
		' Only -1 from mathparser counts as true; any other answer leaves the False set above.
		If locanswer = -1 Then
			Equation_Screaming_Parse = True
			lastequationresult = -1
		End If
		Exit Function
error2: 
		System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
		Exit Function
	End Function
	
	''' <summary>
	''' Returns the day count since 01/01/1850 as text, or an empty string when the text is not a
	''' date or an error occurs.
	''' </summary>
	Private Function Equation_Convert_Date(ByVal locstrin As String) As String
		Dim i As Integer
		Dim newlocstrin As String
		
		On Error GoTo L2
		
		Equation_Convert_Date = vbNullString
		newlocstrin = Nothing
		
		' A space at position 1 or 4 becomes '0', one at position 2 or 5 becomes '1', and others
		' are dropped, so '0 / 5/1990' becomes '01/05/1990'.
		If InStr(locstrin, " ") > 0 Then
			For i = 1 To Len(locstrin)
				If Mid(locstrin, i, 1) = Space(1) Then
					Select Case i - 1
						Case 0, 3
							'IF LEN IS ZERO OR IS FOUR AND THERE IS A SPACE
							'THEN ADD LEADING ZERO
							newlocstrin = newlocstrin & "0"
						Case 1, 4
							'IF LEN IS TWO OR IS FIVE AND THERE IS A SPACE
							'THEN ADD 01
							newlocstrin = newlocstrin & "1"
					End Select
				Else
					'MISSED A SPACE ACCORDINGLY
					newlocstrin = newlocstrin & Mid(locstrin, i, 1)
				End If
			Next 
		Else
			newlocstrin = locstrin
		End If
		
		If IsDate(newlocstrin) Then
			Equation_Convert_Date = Trim(Str(FuDateDiff("d", "01/01/1850", newlocstrin)))
		End If
		Exit Function
L2: 
	End Function
	
	''' <summary>
	''' Returns the DateDiff count in the unit named by dtfmt from date1 to date2; the caller above
	''' passes 'd'.
	''' </summary>
	Private Function FuDateDiff(ByVal dtfmt As String, ByVal date1 As String, ByVal date2 As String)
		Dim yearNumber As Integer
		Dim datestr As String
		
		If Len(date2) = 10 Then
			yearNumber = Val(Mid(date2, 7, 4))
			' A 10-character date with a year of 0 to 99 has character 8 set to "1". "03/15/0095"
			' becomes "03/15/0195", and the length of those 100 years is then taken off the count.
			If yearNumber >= 0 And yearNumber <= 99 Then
				datestr = Mid(date2, 1, 7) & "1" & Mid(date2, 9, 2)
				FuDateDiff = DateDiff(dtfmt, date1, datestr) - DateDiff(dtfmt, DateAdd("yyyy", -100, datestr), datestr)
				Exit Function
			End If
		End If
		FuDateDiff = DateDiff(dtfmt, date1, date2)
	End Function
	
	''' <summary>
	''' Sources are tried in order: the validation dataset when its flag is set, the VarCollection
	''' entry, then the table that holds the field. Appending vbNullString turns a missing database
	''' value into an empty string.
	''' </summary>
	Public Function Equation_GetVar_Value(ByVal dictconn As String, ByRef dataconn As String, ByVal VarCollection As Collection, ByVal item_name As String, ByVal overridetable As String, ByVal qid As String) As Object
		Dim querystring, tablename As String
		Dim staticvalue As String = "z"
		Dim ZRecordSet As System.Data.DataSet
		Dim ZWord As System.Data.DataRow
		
		On Error Resume Next
		
		If de_public.UseValidateMultipleRecordset = True Then
			Equation_GetVar_Value = de_public.ValidateMultipledataset.Tables("BASE").Rows(0).Item(item_name) & vbNullString
			Exit Function
		End If
		' A missing key leaves the 'z' marker because errors resume, so a stored value of exactly
		' 'z' also counts as not found.
		staticvalue = VarCollection.Item(item_name).Value
		On Error GoTo L2
		If staticvalue = "z" Then
			staticvalue = Nothing
			tablename = "z"
			On Error Resume Next
			tablename = SaveData.GetTableName(overridetable, item_name)
			On Error GoTo L2
			If tablename = "z" Then
				Equation_GetVar_Value = Nothing
				Exit Function
			End If
			
			On Error Resume Next
			Dim templocalfile As String = "z"
			templocalfile = ScreensetRecordSets.Item(tablename).pcfile
			On Error GoTo L2
			' A screen-set entry with a pcfile is read from the first row of its in-memory table,
			' not the database.
			If templocalfile <> "z" Then
				ZWord = ScreensetRecordSets.Item(tablename).zDataTable.rows(0)
				staticvalue = ZWord.Item(item_name) & vbNullString
			Else
				' The keyed query runs first and an error jumps to L0 for the qid query, with its
				' quotes doubled; if neither returns a row, staticvalue is still Nothing and is
				' returned.
				querystring = "select " & item_name & " from " & tablename & " where " & BuildKeyFieldWhereSQL(qid)
				On Error GoTo L0
				ZRecordSet = OpenRecordset(querystring, dataconn)
				If ZRecordSet.Tables("BASE").Rows.Count > 0 Then
					staticvalue = ZRecordSet.Tables("BASE").Rows(0).Item(item_name) & vbNullString
					Equation_GetVar_Value = staticvalue
					ZRecordSet.Dispose()
					Exit Function
				Else
					ZRecordSet.Dispose()
				End If
L0: 
				On Error GoTo L2
				querystring = "select " & item_name & " from " & tablename & " where qid='" & Replace(de_public.public_de_qid, "'", "''") & "'"
				On Error GoTo L1
				ZRecordSet = OpenRecordset(querystring, dataconn)
				If ZRecordSet.Tables("BASE").Rows.Count > 0 Then
					staticvalue = ZRecordSet.Tables("BASE").Rows(0).Item(item_name) & vbNullString
					Equation_GetVar_Value = staticvalue
					ZRecordSet.Dispose()
					Exit Function
				Else
					ZRecordSet.Dispose()
				End If
				
L1: 
			End If
		End If
		
		Equation_GetVar_Value = staticvalue
		Exit Function
		
' Errors routed here return Nothing, since the result was never set.
L2: 
	End Function
End Module
