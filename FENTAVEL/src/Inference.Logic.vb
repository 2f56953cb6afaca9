Option Strict Off
Option Explicit On
Partial Module Inference

    ''' <summary>
    ''' Evaluates a rule's expressions in order and returns True with expr_index on the first whose
    ''' condition holds; when none holds expr_index is 1, so callers can still read its action
    ''' variables. An empty condition holds. lastequation gets the last condition evaluated and
    ''' logic_flag its result.
    ''' Condition: terms "left op right" (op =, &lt;&gt;, &lt;, &gt;, &lt;=, &gt;=) joined by AND / OR (AND first),
    ''' with parentheses; the sides are read by GetLeftSideValue / GetRightSideValue (field value or
    ''' literal, "@" for empty, "A-B" days between two dates, "v1;v2;" any of a list).
    ''' </summary>
    Public Function EvaluateLogic(ByRef expressions As Collection, ByRef Varcollection As Collection, ByRef Rulecollection As Collection, ByRef expr_index As Integer, ByVal do_english As Boolean, ByRef english As String, ByVal english_only As Boolean, ByVal rule_type As String, ByRef lastequation As String, ByRef logic_flag As Boolean) As Boolean
        Dim k As Integer
        expr_index = 1
        For k = 1 To expressions.Count
            lastequation = expressions(k).medquest_logical_expression & vbNullString
            logic_flag = ConditionHolds(lastequation, Varcollection)
            If logic_flag Then
                expr_index = k
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' True when the condition text holds; a condition that cannot be read does not hold.
    ''' </summary>
    Private Function ConditionHolds(ByVal condition As String, ByVal Varcollection As Collection) As Boolean
        Dim tokens As New List(Of String)
        Dim pos As Integer
        Dim i As Integer = 1
        Dim depth As Integer
        Dim c As String, word As String

        If Trim(condition) = vbNullString Then Return True
        ' Tokens: "(", ")", operators, and words; a word keeps its own parentheses, e.g. BUSINESS_DAYS(A-B).
        Do While i <= Len(condition)
            c = Mid(condition, i, 1)
            If c = " " Or c = vbTab Or c = vbCr Or c = vbLf Then
                i += 1
            ElseIf c = "(" Or c = ")" Then
                tokens.Add(c) : i += 1
            ElseIf InStr("<>=", c) > 0 Then
                word = c : i += 1
                If i <= Len(condition) AndAlso InStr("<>=", Mid(condition, i, 1)) > 0 Then word &= Mid(condition, i, 1) : i += 1
                tokens.Add(word)
            Else
                word = vbNullString : depth = 0
                Do While i <= Len(condition)
                    c = Mid(condition, i, 1)
                    If depth = 0 And (c = " " Or c = ")" Or InStr("<>=", c) > 0) Then Exit Do
                    If c = "(" Then depth += 1
                    If c = ")" Then depth -= 1
                    word &= c : i += 1
                Loop
                tokens.Add(word)
            End If
        Loop
        Try
            ConditionHolds = ParseOr(tokens, pos, Varcollection)
            If pos < tokens.Count Then Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function ParseOr(ByVal tokens As List(Of String), ByRef pos As Integer, ByVal Varcollection As Collection) As Boolean
        ParseOr = ParseAnd(tokens, pos, Varcollection)
        Do While pos < tokens.Count AndAlso UCase(tokens(pos)) = "OR"
            pos += 1
            ParseOr = ParseAnd(tokens, pos, Varcollection) Or ParseOr
        Loop
    End Function

    Private Function ParseAnd(ByVal tokens As List(Of String), ByRef pos As Integer, ByVal Varcollection As Collection) As Boolean
        ParseAnd = ParseTerm(tokens, pos, Varcollection)
        Do While pos < tokens.Count AndAlso UCase(tokens(pos)) = "AND"
            pos += 1
            ParseAnd = ParseTerm(tokens, pos, Varcollection) And ParseAnd
        Loop
    End Function

    Private Function ParseTerm(ByVal tokens As List(Of String), ByRef pos As Integer, ByVal Varcollection As Collection) As Boolean
        If tokens(pos) = "(" Then
            pos += 1
            ParseTerm = ParseOr(tokens, pos, Varcollection)
            If tokens(pos) <> ")" Then Throw New FormatException(")")
            pos += 1
        Else
            ParseTerm = CompareSides(tokens(pos), tokens(pos + 1), tokens(pos + 2), Varcollection)
            pos += 3
        End If
    End Function

    ''' <summary>
    ''' One term. "=" holds when the left value equals any entry of the right side's list, "&lt;&gt;"
    ''' when it equals none; the order operators compare numbers, then dates, then text, and never
    ''' hold for an empty value. Numbers (edit type 7, day counts) compare by value, other values as
    ''' text without regard to case.
    ''' </summary>
    Private Function CompareSides(ByVal leftside As String, ByVal oper As String, ByVal rightside As String, ByVal Varcollection As Collection) As Boolean
        Dim value_type As Integer
        Dim leftvalue As String, rightvalue As String
        Dim found As Boolean
        Dim difference As Double

        If Varcollection.Contains(leftside) Then
            value_type = Varcollection(leftside).edittype
        ElseIf InStr(leftside, "-") > 0 Then
            value_type = 7
        End If
        leftvalue = Trim(GetLeftSideValue(Varcollection, leftside, value_type, False, "", False, "", rightside))
        rightvalue = Trim(GetRightSideValue(Varcollection, rightside, value_type, False, "", False, "", leftvalue))
        If leftvalue = "BADVALUE" Or rightvalue = "BADVALUE" Then Return False
        Select Case oper
            Case "=", "<>"
                For Each item As String In Split(rightvalue, ";")
                    If item <> vbNullString Or InStr(rightvalue, ";") = 0 Then
                        If value_type = 7 And IsNumeric(leftvalue) And IsNumeric(item) Then
                            found = found Or (CDbl(leftvalue) = CDbl(item))
                        Else
                            found = found Or (StrComp(leftvalue, Trim(item), CompareMethod.Text) = 0)
                        End If
                    End If
                Next
                Return IIf(oper = "=", found, Not found)
            Case Else
                rightvalue = Split(rightvalue, ";")(0)
                If leftvalue = "@" Or rightvalue = "@" Then Return False
                If IsNumeric(leftvalue) And IsNumeric(rightvalue) Then
                    difference = CDbl(leftvalue) - CDbl(rightvalue)
                ElseIf IsDate(leftvalue) And IsDate(rightvalue) Then
                    difference = DateDiff(DateInterval.Day, CDate(rightvalue), CDate(leftvalue))
                Else
                    difference = StrComp(leftvalue, rightvalue, CompareMethod.Text)
                End If
                Select Case oper
                    Case "<" : Return difference < 0
                    Case ">" : Return difference > 0
                    Case "<=", "=<" : Return difference <= 0
                    Case ">=", "=>" : Return difference >= 0
                End Select
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Runs the validation rules filed under item_name: a VALIDATE rule fails when its condition
    ''' holds (its message is the expression's action), an INTERVAL rule when EvalInterval finds a
    ''' broken interval; with do_firerule the rules of a FIRERULE target are run too. The first failure
    ''' is shown (show_message), noted in de_public.have_displayed_warning_popup (set_warning_popup)
    ''' and returns True.
    ''' </summary>
    Public Function FireItemValidateRules(ByRef cmbgoto As ComboBox, ByVal theindex As Integer, ByVal item_name As String, ByRef Varcollection As Collection, ByRef Rules As Collection, ByVal lastequation As String, ByVal show_message As Boolean, ByVal set_warning_popup As Boolean, ByVal do_firerule As Boolean) As Boolean
        Dim expr_index As Integer
        Dim logic_flag As Boolean
        Dim message As String = Nothing

        If Rules Is Nothing OrElse Not Rules.Contains(item_name) Then Return False
        For Each locrule As clsRule In Rules(item_name).Rules
            Select Case locrule.rule_type
                Case "VALIDATE"
                    If EvaluateLogic(locrule.expressions, Varcollection, Rules, expr_index, False, "", False, locrule.rule_type, lastequation, logic_flag) Then
                        message = locrule.expressions(expr_index).action
                        If message = vbNullString Then message = "The entry breaks the rule " & lastequation
                    End If
                Case "INTERVAL"
                    EvalInterval(item_name, locrule.expressions, Varcollection, Rules, expr_index, False, "", False, locrule.rule_type, lastequation, logic_flag, message)
                Case "FIRERULE"
                    If do_firerule AndAlso FireItemValidateRules(cmbgoto, theindex, locrule.fire_rule_id, Varcollection, Rules, lastequation, show_message, set_warning_popup, False) Then Return True
            End Select
            If message <> vbNullString Then
                If show_message Then Share.MsgBox(message, MessageBoxIcon.Hand)
                If set_warning_popup Then de_public.have_displayed_warning_popup = True
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Fires the SAVE and DERIVE rules filed under every key of Rules (leaving the screen).
    ''' </summary>
    Public Sub FireAllSaveRules(ByVal dictconn As String, ByRef Varcollection As Collection, ByVal Rules As Collection)
        Dim depth As Integer
        If Rules Is Nothing Then Exit Sub
        For Each locrules As clsRules In Rules
            depth = 1
            FireItemSaveRules(dictconn, locrules.name, Varcollection, Rules, depth, False, False)
        Next
    End Sub

    ''' <summary>
    ''' The value a SAVE or DERIVE rule stores from its action: Nothing (clear) for "" or "@", the
    ''' lookup for LOOKUP(...), the value of a field on the screen, or the literal itself.
    ''' </summary>
    Public Function Save_Item(ByVal action As String, ByVal dictconn As String, ByRef Varcollection As Collection, ByVal fieldname As String) As String
        If action = vbNullString Or action = "@" Then Return Nothing
        If UCase(Left(action, 7)) = "LOOKUP(" Then Return FireLookup(dictconn, Varcollection, action)
        If Varcollection.Contains(action) Then Return Varcollection(action).value
        Return action
    End Function

End Module
