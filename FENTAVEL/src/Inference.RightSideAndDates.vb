' Resolves the right side of a rule comparison into a value string and, when asked, into readable
' English, and supplies the date helpers that work needs. GetRightSideValue first tries the right
' side as a key into the variable collection. A hit yields that field's value; a miss treats the
' text as a literal or as a two-field span such as BUSINESS_DAYS(A-B). Spans become a count of
' business days, whole days or fractional days, with ValidDate screening both values and BizDays,
' IsHoliday and LookupHoliday counting working days. FireLookup strips an action string down to
' its argument and passes it to Lookup_Value.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module Inference

  Function GetRightSideValue(ByVal Varcollection As Collection _
                             , ByVal rightside As String _
                             , ByVal value_type As Integer _
                             , ByVal do_english As Boolean _
                             , ByRef english As String _
                             , ByVal english_only As Boolean _
                             , ByRef english_values As String _
                             , ByVal left_side_value_for_date_time As String) As String
    Dim datestr1, datestr2, startstr, endstr As String
    datestr1 = Nothing : datestr2 = Nothing : startstr = Nothing : endstr = Nothing
    Dim datetype1, datetype2, i, j As Integer
    Dim partstr As String
    On Error GoTo L1
    ' The sentinel survives only when the collection lookup below raises an error, which On Error
    ' Resume Next swallows, so it marks "not a field name".
    Dim rightsidevar = "zebraskunk"
    On Error Resume Next
    rightsidevar = Varcollection.Item(rightside).value
    On Error GoTo L1
    If do_english = True Then
      english = "" : english_values = ""
    End If
    If rightsidevar = "zebraskunk" Then
      rightsidevar = rightside
      If rightsidevar = "" Then
        rightsidevar = "@"
      End If
      ' For these value types a literal always ends with ";", so a single value and a list share
      ' one form.
      If value_type = 18 Or value_type = 30 Or value_type = 1 Or value_type = 0 Or value_type = 2 Then
        'num  = text  date  list  logic
        If InStr(rightsidevar, ";") = 0 Then rightsidevar = rightside & ";"
      End If
      If InStr(rightside, "BUSINESS_DAYS") > 0 Then
        'must recalculate this on the fly
        rightsidevar = "BADVALUE"
        If InStr(rightside, "-") > 0 Then
          Dim span_text As String
          ' For "BUSINESS_DAYS(START-END)", the text after "(" is "START-END)", the last character
          ' is cut, and the split on "-" gives "START" and "END". Any failed field lookup jumps to
          ' L1 and returns "BADVALUE".
          span_text = Mid(rightside, InStr(rightside, "(") + 1, 9999)
          span_text = Mid(span_text, 1, Len(span_text) - 1)
          startstr = Mid(span_text, 1, InStr(span_text, "-") - 1)
          endstr = Mid(span_text, InStr(span_text, "-") + 1, 9999)
          datestr1 = Varcollection.Item(startstr).value
          datestr2 = Varcollection.Item(endstr).value
          datetype1 = Varcollection.Item(startstr).edittype
          datetype2 = Varcollection.Item(endstr).edittype
          If ValidDate(datestr1, datetype1) = True And ValidDate(datestr2, datetype2) = True Then rightsidevar = Trim(Str(BizDays(DateValue(datestr1), DateValue(datestr2))))
        End If
        ' value_type is ByVal, so this only changes the local copy.
        value_type = 7
        If do_english = True Then
          ' The English names the end field first and the start field second, the reverse of the
          ' argument order passed to BizDays.
          english = "Business Days Between '" & Varcollection.Item(endstr).title & "' and '" & Varcollection.Item(startstr).title & "'"
          If english_only = False Then english_values = "Business Days Between " & datestr2 & " and " & datestr1 & ""
        End If
      Else
        If InStr(rightside, "-") > 0 Then
          Dim span_text As String
          span_text = Mid(rightside, InStr(rightside, "(") + 1, 9999)
          If Right(span_text, 1) = ")" Then span_text = Mid(span_text, 1, Len(span_text) - 1)
          startstr = Mid(span_text, 1, InStr(span_text, "-") - 1)
          endstr = Mid(span_text, InStr(span_text, "-") + 1, 9999)
          ' A side that is not two fields, such as "-1", fails a lookup and stays the literal.
          datestr1 = Varcollection.Item(startstr).value
          datestr2 = Varcollection.Item(endstr).value
          datetype1 = Varcollection.Item(startstr).edittype
          datetype2 = Varcollection.Item(endstr).edittype
          rightsidevar = "BADVALUE"
          ' Branch order matters: a type 10 field on either side wins. The both-11 branch below is
          ' reached only when the left-side value contains ".", because the next branch already
          ' takes any single type 11 side without one.
          If datetype1 = 10 Or datetype2 = 10 Then
            ' DateDiff counts whole days from the start value to the end value, so an end before
            ' the start gives a negative number.
            If ValidDate(datestr1, datetype1) = True And ValidDate(datestr2, datetype2) = True Then rightsidevar = Trim(Str(DateDiff("d", DateValue(datestr1), DateValue(datestr2), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)))
            If do_english = True Then
              english = "Calendar Days Between '" & Varcollection.Item(endstr).title & "' and '" & Varcollection.Item(startstr).title & "'"
              If english_only = False Then english_values = "Calendar Days Between " & datestr2 & " and " & datestr1 & ""
            End If

          ElseIf (datetype1 = 11 Or datetype2 = 11) And (InStr(left_side_value_for_date_time, ".") = 0) Then
            If ValidDate(datestr1, datetype1) = True And ValidDate(datestr2, datetype2) = True Then rightsidevar = Trim(Str(DateDiff("d", DateValue(datestr1), DateValue(datestr2), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)))
            If do_english = True Then
              english = "Calendar Days Between '" & Varcollection.Item(endstr).title & "' and '" & Varcollection.Item(startstr).title & "'"
              If english_only = False Then english_values = "Calendar Days Between " & datestr2 & " and " & datestr1 & ""
            End If

          ElseIf datetype1 = 7 And datetype2 = 7 Then
            'do nothing for dates - too many conditions
          ElseIf datetype1 = 11 And datetype2 = 11 Then
            If ValidDate(datestr1, datetype1) = True And ValidDate(datestr2, datetype2) = True Then
              ' A ten-character, date-only value is treated as midday, so it counts from "12:00".
              If Len(Trim(datestr1)) = 10 Then
                Dim mdate As Date : mdate = DateValue(datestr1) : datestr1 = Format(mdate, "MM/dd/yyyy") & " 12:00"
              End If
              If Len(Trim(datestr2)) = 10 Then
                Dim mdate As Date : mdate = DateValue(datestr2) : datestr2 = Format(mdate, "MM/dd/yyyy") & " 12:00"
              End If
              ' Hours run from the end value to the start value, the reverse of the day branches.
              ' For example, a start 36 hours after the end gives 36, and 36 / 24 is formatted as
              ' "1.5".
              rightsidevar = Trim(Str(DateDiff("h", CDate(datestr2), CDate(datestr1), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)))
            End If
            ' A failed ValidDate leaves "BADVALUE", whose Val is 0, so this branch returns "0.0"
            ' rather than "BADVALUE".
            If Val(rightsidevar) <= 0 Then
              rightsidevar = "0.0"
            Else
              rightsidevar = Format(Val(rightsidevar) / 24, "###.##")
              ' "###.##" has no mandatory digits, so if formatting leaves only the point, "0.0" is
              ' returned instead.
              If rightsidevar = "." Then rightsidevar = "0.0"
            End If
            If do_english = True Then
              english = "Calendar Days Between (including hours) '" & Varcollection.Item(endstr).title & "' and '" & Varcollection.Item(startstr).title & "'"
              If english_only = False Then english_values = "Calendar Days Between (including hours) " & datestr2 & " and " & datestr1 & ""
            End If
          End If
          value_type = 7
        Else
          If do_english = True Then
            If rightside = "@" Or rightside = "" Then
              english = "Null"
            Else
              ' Each ";" part is quoted, shown as Null when empty or "@", and joined with " OR ".
              If InStr(rightside, ";") > 0 Then
                i = Share.CountFor(rightside, ";")
                For j = 0 To i - 1
                  partstr = Share.ParseChar(rightside, j, ";")
                  If partstr = "" Or partstr = "@" Then
                    partstr = "Null"
                  Else
                    partstr = "'" & partstr & "'"
                  End If
                  english = english & "" & partstr & "" & IIf(j < i - 1, " OR ", "")
                Next
              Else
                If value_type = 2 Then
                  If rightside = "1" Then
                    english = "'Yes'"
                  Else
                    english = "'" & rightside & "'"
                  End If
                Else
                  english = "'" & rightside & "'"
                End If
              End If
            End If
            If english_only = False Then english_values = english
          End If
        End If

      End If
    Else
      If do_english = True Then
        ' For a field, the English shows its title and english_values shows its current value,
        ' with Null for an empty value or "@".
        english = "'" & Varcollection.Item(rightside).title & "'"
        If english_only = False Then english_values = IIf(rightsidevar = "" Or rightsidevar = "@", "Null", rightsidevar)
      End If

      ' In VB an empty string equals Nothing, so an empty field value becomes "@" here.
      If rightsidevar = Nothing Then rightsidevar = "@"
      value_type = Varcollection.Item(rightside).edittype
      If value_type = 18 Or value_type = 30 Or value_type = 1 Then
        If InStr(rightsidevar, ";") = 0 Then rightsidevar = rightsidevar & ";"
      End If
    End If
    GetRightSideValue = rightsidevar
    Exit Function
' On any error the function returns whatever rightsidevar holds so far, which may be the literal,
' the sentinel or "BADVALUE".
L1:
    GetRightSideValue = rightsidevar
  End Function
  ''' <summary>
  ''' The function returns False unless a check reaches the assignment to True. Any edittype other
  ''' than 10 or 11 always returns False.
  ''' </summary>
  Function ValidDate(ByVal datestr As String, ByVal edittype As Integer) As Boolean

    Dim datestr1, hourstr, minstr As String
    If edittype = 10 Then
      If Trim(datestr) = Nothing Then Exit Function
      If Not IsDate(datestr) Then Exit Function
      If Len(Trim(datestr)) <> "10" Then Exit Function
      ' Month digits are read at positions 1 to 2 and day digits at positions 4 to 5, so the value
      ' is expected in "MM/DD/YYYY" layout.
      datestr1 = Mid(datestr, 1, 2)
      If Val(datestr1) > 12 Then Exit Function
      datestr1 = Mid(datestr, 4, 2)
      If Val(datestr1) > 31 Then Exit Function
      ValidDate = True
    ElseIf edittype = 11 Then
      If Trim(datestr) = Nothing Then Exit Function
      If Not IsDate(datestr) Then Exit Function
      If Len(Trim(datestr)) = 16 Or Len(Trim(datestr)) = 10 Then

        datestr1 = Mid(datestr, 1, 2)
        If Val(datestr1) > 12 Then Exit Function
        datestr1 = Mid(datestr, 4, 2)
        If Val(datestr1) > 31 Then Exit Function
        ' For a ten-character value, Mid past the end returns "", so Val gives 0 and the hour and
        ' minute checks pass.
        hourstr = Mid(datestr, 12, 2)
        If Val(hourstr) > 24 Then Exit Function
        minstr = Mid(datestr, 15, 2)
        If Val(minstr) > 59 Then Exit Function
        ValidDate = True
      Else
        Exit Function
      End If
    End If

  End Function

  ''' <summary>
  ''' The count covers the day after date1 through date2, inclusive, skipping Saturdays, Sundays and
  ''' days IsHoliday reports. For example, from one Monday to the next, the loop visits Tuesday to
  ''' Monday and returns 5 if none is a holiday.
  ''' </summary>
  Public Function BizDays(ByVal date1 As Date, ByVal date2 As Date) As Integer
    Dim i, dow As Integer
    Dim bizdaycounter As Long
    Dim hdate1, prev_month As String
    hdate1 = Nothing : prev_month = Nothing
    Dim datenow As Date
    Dim numdays As Long
    numdays = DateDiff("d", date1, date2, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
    datenow = DateAdd("d", 1, date1)
    ' Spans of more than 1000 days return a fixed 100 instead of being walked.
    If numdays > 1000 Then
      BizDays = 100
      Exit Function
    End If
    ' When date2 is not after date1, numdays is zero or negative, the loop does not run, and the
    ' result is 0.
    For i = 1 To numdays
      dow = Weekday(datenow)
      If CDbl(prev_month) <> Month(datenow) Then hdate1 = Nothing
      If dow > 1 And dow < 7 Then
        If IsHoliday(datenow, dow, hdate1) = False Then
          bizdaycounter = bizdaycounter + 1
        End If
      End If
      prev_month = Month(datenow)
      datenow = DateAdd("d", 1, datenow)
    Next
    BizDays = bizdaycounter
  End Function
  ''' <summary>
  ''' IsHoliday is preset to True, so each Exit Function means "holiday" and only falling through
  ''' reaches False. dow uses Weekday numbering, with 1 as Sunday and 7 as Saturday.
  ''' </summary>
  Public Function IsHoliday(ByVal thedate As Date, ByVal dow As Integer, ByVal looked_up_holidays As String) As Boolean

    Dim lmonth, lday, lyear As Integer
    lmonth = Month(thedate)
    lday = Microsoft.VisualBasic.DateAndTime.Day(thedate)
    lyear = Year(thedate)
    IsHoliday = True
    Select Case lmonth
      Case 1
        If lday = 1 And dow <> 1 And dow <> 7 Then Exit Function
        If lday = 2 And dow = 2 Then Exit Function
        looked_up_holidays = LookupHoliday(lday, lmonth, lyear, 3, 2)
        If DateValue(looked_up_holidays) = thedate Then Exit Function
      Case 2
        looked_up_holidays = LookupHoliday(lday, lmonth, lyear, 3, 2)
        If DateValue(looked_up_holidays) = thedate Then Exit Function
      Case 5
        looked_up_holidays = LookupHoliday(lday, lmonth, lyear, 9, 2)
        If DateValue(looked_up_holidays) = thedate Then Exit Function
      Case 7
        ' A fixed date counts on a weekday. When it falls on a weekend, the Friday before (dow 6)
        ' or the Monday after (dow 2) counts instead.
        If lday = 4 And dow <> 1 And dow <> 7 Then Exit Function
        If lday = 3 And dow = 6 Then Exit Function
        If lday = 5 And dow = 2 Then Exit Function
      Case 9
        looked_up_holidays = LookupHoliday(lday, lmonth, lyear, 1, 2)
        If DateValue(looked_up_holidays) = thedate Then Exit Function
      Case 10
        looked_up_holidays = LookupHoliday(lday, lmonth, lyear, 2, 2)
        If DateValue(looked_up_holidays) = thedate Then Exit Function
      Case 11
        If lday = 11 And dow <> 1 And dow <> 7 Then Exit Function
        If lday = 10 And dow = 6 Then Exit Function
        If lday = 12 And dow = 2 Then Exit Function
        ' This case asks LookupHoliday for the fourth day with weekday 5 in the month. Other cases
        ' use the occurrence number given in their call.
        looked_up_holidays = LookupHoliday(lday, lmonth, lyear, 4, 5)
        If DateValue(looked_up_holidays) = thedate Then Exit Function
      Case 12
        If lday = 25 And dow <> 1 And dow <> 7 Then Exit Function
        If lday = 24 And dow = 6 Then Exit Function
        If lday = 26 And dow = 2 Then Exit Function
        If lday = 31 And dow = 6 Then Exit Function
    End Select
    IsHoliday = False
  End Function
  ''' <summary>
  ''' Starting from the 1st of the month, the loop walks day by day and counts days whose Weekday
  ''' equals dayofweek. It stops at the dayoccur-th match and returns that date as "MM/dd/yyyy".
  ''' lday is not used.
  ''' </summary>
  Function LookupHoliday(ByVal lday As Integer, ByVal lmonth As Integer, ByVal lyear As Integer, ByVal dayoccur As Integer, ByVal dayofweek As Integer) As String
    Dim dd As Date
    dd = DateValue(Trim(Str(lmonth)) & "/01" & "/" & Trim(Str(lyear)))
    Dim i, cntr As Integer
    Dim tp As Date
    For i = 1 To 31
      If Weekday(dd) = dayofweek Then
        tp = dd : cntr = cntr + 1
        If cntr = dayoccur Then Exit For
      End If
      dd = DateAdd("d", 1, dd)
    Next
    LookupHoliday = Format(tp, "MM/dd/yyyy")
  End Function
  Function FireLookup(ByVal dictconn As String _
                      , ByRef Varcollection As Collection _
                      , ByVal action As String) As String

    Dim txt As String

    ' The action is cut by its first seven characters and its last character, and the remaining
    ' text is the key passed to Lookup_Value.
    txt = Mid(action, 8, 9999)
    txt = Mid(txt, 1, Len(txt) - 1)
    FireLookup = Lookup_Value(dictconn, Varcollection, txt)
  End Function

End Module
