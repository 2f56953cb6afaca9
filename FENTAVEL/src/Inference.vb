' Validates one field of a set of up to three day intervals that a single rule expression
' describes, and reports the first ordering or contiguity rule that the field's current value
' breaks. EvalInterval reads the expression text from the first item of the expressions collection
' and cuts it into intervals on ';'. It then cuts each interval into a begin field, an end field
' and a right-hand side on '^'. All six field values are fetched through
' basInferenceOld.Equation_GetVar_Value, using the connections, override table and id held in
' PublicDeclares.de_public. Only the checks for the field named by current_fieldname run, and
' Option Strict Off is what lets the expression item be read late-bound.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports ADODB


Imports ICSharpCode.SharpZipLib.Zip
Partial Module Inference

    ''' <summary>
    ''' Returns True when the current field's value breaks an interval rule, with return_message set
    ''' to the text to show. Returns False when no rule is broken, when the named field matches none
    ''' of the parsed field names, when its own value is blank, and after any exception. When SILENT
    ''' is defined the body is compiled out and the function returns the default False.
    ''' </summary>
    Public Function EvalInterval(ByVal current_fieldname As String, ByRef expressions As Collection, ByRef Varcollection As Collection, ByRef Rulescollection As Collection, ByRef ExpressionID As Integer, ByVal do_english As Boolean, ByRef english As String, ByVal english_only As Boolean, ByVal rule_type As String, ByRef lastequation As String, ByRef lastequationresult As Boolean, ByRef return_message As String) As Boolean
#If Not SILENT Then
        Dim k As Integer

        ' Field names parsed from the expression. Each stays Nothing when its interval or its '^'
        ' part is absent, and a Nothing name makes the matching value lookup below skip.
        Dim BeginDayInterval1lhsFormula As String
        Dim BeginDayInterval2lhsFormula As String
        Dim BeginDayInterval3lhsFormula As String

        Dim EndDayInterval1lhsFormula As String
        Dim EndDayInterval2lhsFormula As String
        Dim EndDayInterval3lhsFormula As String

        ' Trimmed field values as text. VB string comparison treats a blank value as equal to
        ' Nothing, so an empty field counts as missing and every check that depends on it is
        ' skipped.
        Dim BeginDayInterval1lhsValue As String
        Dim BeginDayInterval2lhsValue As String
        Dim BeginDayInterval3lhsValue As String

        Dim EndDayInterval1lhsValue As String
        Dim EndDayInterval2lhsValue As String
        Dim EndDayInterval3lhsValue As String

        ' Raw text of each interval, built by the ';' split. It stays Nothing when the expression
        ' has fewer parts.
        Dim Interval1 As String = Nothing
        Dim Interval2 As String = Nothing
        Dim Interval3 As String = Nothing

        Dim NumberOfIntervals As Integer
        Dim expr_formulas As String
        Dim Interval1rhsFormula As String
        Dim Interval2rhsFormula As String
        Dim Interval3rhsFormula As String
        ' Counts the separators seen so far, which picks the output string each character goes to.
        ' The same counter serves the ';' split and each '^' split, so it must be reset to zero
        ' between them.
        Dim num_parens As Integer = 0

        BeginDayInterval1lhsFormula = Nothing
        BeginDayInterval2lhsFormula = Nothing
        BeginDayInterval3lhsFormula = Nothing

        EndDayInterval1lhsFormula = Nothing
        EndDayInterval2lhsFormula = Nothing
        EndDayInterval3lhsFormula = Nothing

        BeginDayInterval1lhsValue = Nothing
        BeginDayInterval2lhsValue = Nothing
        BeginDayInterval3lhsValue = Nothing

        EndDayInterval1lhsValue = Nothing
        EndDayInterval2lhsValue = Nothing
        EndDayInterval3lhsValue = Nothing

        Interval1rhsFormula = Nothing
        Interval2rhsFormula = Nothing
        Interval3rhsFormula = Nothing

        NumberOfIntervals = 0

        Try
            ' Tells the caller, through the ByRef argument, that expression number 1 is the one
            ' evaluated. Only that item of the collection is read.
            ExpressionID = 1

            ' Split the expression into its three interval parts
            For k = 1 To Len(expressions.Item(1).medquest_logical_expression)
                expr_formulas = Mid(expressions.Item(1).medquest_logical_expression, k, 1)
                ' Characters go to Interval1, Interval2 or Interval3 according to how many ';'
                ' came before them. The separators themselves are dropped, and anything after a
                ' third ';' is ignored: for example, 'P;Q;R;S' gives P, Q and R, and S is lost.
                If expr_formulas = ";" Then
                    num_parens = num_parens + 1
                Else
                    If num_parens = 0 Then
                        Interval1 = Interval1 & expr_formulas
                    ElseIf num_parens = 1 Then
                        Interval2 = Interval2 & expr_formulas
                    ElseIf num_parens = 2 Then
                        Interval3 = Interval3 & expr_formulas
                    End If
                End If
            Next

            ' Reset so that the '^' split of interval 1 starts in the begin-field slot.
            num_parens = 0

            ' Split interval 1 into begin field, end field and right-hand side
            If Not Interval1 = Nothing Then
                ' Reading starts at character 11, so the first ten characters of each interval
                ' never reach the field names. After that, '^' separates the begin field, the end
                ' field and the right-hand side. If the text after those ten characters is
                ' 'B1^E1^=1', the begin field is B1, the end field is E1 and the right-hand side
                ' is '=1'. A missing '^' leaves the later parts Nothing.
                For k = 11 To Len(Interval1) Step 1
                    expr_formulas = Mid(Interval1, k, 1)
                    If expr_formulas = "^" Then
                        num_parens = num_parens + 1
                    Else
                        If num_parens = 0 Then
                            BeginDayInterval1lhsFormula = BeginDayInterval1lhsFormula & expr_formulas
                        ElseIf num_parens = 1 Then
                            EndDayInterval1lhsFormula = EndDayInterval1lhsFormula & expr_formulas
                        ElseIf num_parens = 2 Then
                            Interval1rhsFormula = Interval1rhsFormula & expr_formulas
                        End If
                    End If
                Next
            End If

            ' Reset before splitting interval 2. Without it the counter could still be 2 from
            ' interval 1, and every character of interval 2 would land in its right-hand side.
            num_parens = 0

            ' Split interval 2 into begin field, end field and right-hand side
            If Not Interval2 = Nothing Then
                ' Same layout and skipped prefix as interval 1. Later code only tests this
                ' interval's right-hand side for presence, and a non-empty one turns on the
                ' contiguity checks between intervals 1 and 2.
                For k = 11 To Len(Interval2) Step 1
                    expr_formulas = Mid(Interval2, k, 1)
                    If expr_formulas = "^" Then
                        num_parens = num_parens + 1
                    Else
                        If num_parens = 0 Then
                            BeginDayInterval2lhsFormula = BeginDayInterval2lhsFormula & expr_formulas
                        ElseIf num_parens = 1 Then
                            EndDayInterval2lhsFormula = EndDayInterval2lhsFormula & expr_formulas
                        ElseIf num_parens = 2 Then
                            Interval2rhsFormula = Interval2rhsFormula & expr_formulas
                        End If
                    End If
                Next
            End If

            ' Reset before splitting interval 3, for the same reason as above.
            num_parens = 0

            ' Split interval 3 into begin field, end field and right-hand side
            If Not Interval3 = Nothing Then
                ' Same layout as the other intervals. A non-empty right-hand side here turns on
                ' the contiguity checks between intervals 2 and 3.
                For k = 11 To Len(Interval3) Step 1
                    expr_formulas = Mid(Interval3, k, 1)
                    If expr_formulas = "^" Then
                        num_parens = num_parens + 1
                    Else
                        If num_parens = 0 Then
                            BeginDayInterval3lhsFormula = BeginDayInterval3lhsFormula & expr_formulas
                        ElseIf num_parens = 1 Then
                            EndDayInterval3lhsFormula = EndDayInterval3lhsFormula & expr_formulas
                        ElseIf num_parens = 2 Then
                            Interval3rhsFormula = Interval3rhsFormula & expr_formulas
                        End If
                    End If
                Next
            End If

            ' Look up the current values of the begin and end day fields
            If Not BeginDayInterval1lhsFormula = Nothing Then
                ' All six values are fetched whichever field is being checked, because each branch
                ' below compares the current field with its neighbours. Appending vbNullString
                ' before Trim turns a Nothing result into an empty string, which the later '=
                ' Nothing' tests treat as missing.
                BeginDayInterval1lhsValue = Trim(basInferenceOld.Equation_GetVar_Value(PublicDeclares.de_public.pubdictconn, PublicDeclares.de_public.public_de_dataconn, Varcollection, BeginDayInterval1lhsFormula, PublicDeclares.de_public.public_de_overridetable, PublicDeclares.de_public.public_de_qid) & vbNullString)
            End If

            If Not BeginDayInterval2lhsFormula = Nothing Then
                BeginDayInterval2lhsValue = Trim(basInferenceOld.Equation_GetVar_Value(PublicDeclares.de_public.pubdictconn, PublicDeclares.de_public.public_de_dataconn, Varcollection, BeginDayInterval2lhsFormula, PublicDeclares.de_public.public_de_overridetable, PublicDeclares.de_public.public_de_qid) & vbNullString)
            End If

            If Not BeginDayInterval3lhsFormula = Nothing Then
                BeginDayInterval3lhsValue = Trim(basInferenceOld.Equation_GetVar_Value(PublicDeclares.de_public.pubdictconn, PublicDeclares.de_public.public_de_dataconn, Varcollection, BeginDayInterval3lhsFormula, PublicDeclares.de_public.public_de_overridetable, PublicDeclares.de_public.public_de_qid) & vbNullString)
            End If

            If Not EndDayInterval1lhsFormula = Nothing Then
                EndDayInterval1lhsValue = Trim(basInferenceOld.Equation_GetVar_Value(PublicDeclares.de_public.pubdictconn, PublicDeclares.de_public.public_de_dataconn, Varcollection, EndDayInterval1lhsFormula, PublicDeclares.de_public.public_de_overridetable, PublicDeclares.de_public.public_de_qid) & vbNullString)
            End If

            If Not EndDayInterval2lhsFormula = Nothing Then
                EndDayInterval2lhsValue = Trim(basInferenceOld.Equation_GetVar_Value(PublicDeclares.de_public.pubdictconn, PublicDeclares.de_public.public_de_dataconn, Varcollection, EndDayInterval2lhsFormula, PublicDeclares.de_public.public_de_overridetable, PublicDeclares.de_public.public_de_qid) & vbNullString)
            End If

            If Not EndDayInterval3lhsFormula = Nothing Then
                EndDayInterval3lhsValue = Trim(basInferenceOld.Equation_GetVar_Value(PublicDeclares.de_public.pubdictconn, PublicDeclares.de_public.public_de_dataconn, Varcollection, EndDayInterval3lhsFormula, PublicDeclares.de_public.public_de_overridetable, PublicDeclares.de_public.public_de_qid) & vbNullString)
            End If

            ' Check the value of the current field against the other intervals
            If current_fieldname = BeginDayInterval1lhsFormula Then
                ' Branches are tried in the order Begin1, End1, Begin2, End2, Begin3, End3, and
                ' only the first whose field name equals current_fieldname runs. The current
                ' field's own value must be non-blank or no check is made. Inside a branch the
                ' checks run in order and the first failure returns, so its message is the one the
                ' caller sees.
                If Not BeginDayInterval1lhsValue = Nothing Then
                    If Not Interval1rhsFormula = Nothing Then
                        ' Keeps only what follows the first '=' in the right-hand side. When there
                        ' is no '=', InStr returns 0 and the whole text is kept, and the length of
                        ' 999 takes the rest of the string. Only one branch runs, so rewriting
                        ' Interval1rhsFormula in place affects no other check.
                        Interval1rhsFormula = Mid(Interval1rhsFormula, InStr(Interval1rhsFormula, "=") + 1, 999)
                        ' This is a string comparison, not a numeric one. With a right-hand side
                        ' of '=1', a value of '1' passes, while '01' or '2' fails with 'must be
                        ' equal to 1.'. The message shows the untrimmed text.
                        If Not Trim(Interval1rhsFormula) = BeginDayInterval1lhsValue Then
                            return_message = "Begin Day Interval 1 must be equal to " & Interval1rhsFormula & "."
                            Return True
                        End If
                    End If
                    ' From here on, values go through CDbl. A non-numeric value throws, which is
                    ' caught below and ends in False with an error box instead of a rule message.
                    If Not EndDayInterval1lhsValue = Nothing Then
                        If CDbl(BeginDayInterval1lhsValue) > CDbl(EndDayInterval1lhsValue) Then
                            return_message = "Begin Day Interval 1 cannot be greater than End Day Interval 1."
                            Return True
                        End If
                    End If
                    ' Begin day 1 must be strictly below every later begin or end day that has a
                    ' value. For example, Begin1 = 5 with Begin2 = 5 fails, because equal days are
                    ' not allowed across intervals.
                    If Not BeginDayInterval2lhsValue = Nothing Then
                        If CDbl(BeginDayInterval1lhsValue) >= CDbl(BeginDayInterval2lhsValue) Then
                            return_message = "Begin Day Interval 1 must be less than later intervals."
                            Return True
                        End If
                    End If
                    If Not EndDayInterval2lhsValue = Nothing Then
                        If CDbl(BeginDayInterval1lhsValue) >= CDbl(EndDayInterval2lhsValue) Then
                            return_message = "Begin Day Interval 1 must be less than later intervals."
                            Return True
                        End If
                    End If
                    If Not BeginDayInterval3lhsValue = Nothing Then
                        If CDbl(BeginDayInterval1lhsValue) >= CDbl(BeginDayInterval3lhsValue) Then
                            return_message = "Begin Day Interval 1 must be less than later intervals."
                            Return True
                        End If
                    End If
                    If Not EndDayInterval3lhsValue = Nothing Then
                        If CDbl(BeginDayInterval1lhsValue) >= CDbl(EndDayInterval3lhsValue) Then
                            return_message = "Begin Day Interval 1 must be less than later intervals."
                            Return True
                        End If
                    End If
                End If
            ElseIf current_fieldname = EndDayInterval1lhsFormula Then
                ' For end day 1, the interval 1 right-hand side is a numeric lower bound, not an
                ' exact value. With '=7', End1 = 6 fails while 7 or more passes, and a right-hand
                ' side that is not a number after the '=' makes CDbl throw.
                If Not EndDayInterval1lhsValue = Nothing Then
                    If Not Interval1rhsFormula = Nothing Then
                        Interval1rhsFormula = Mid(Interval1rhsFormula, InStr(Interval1rhsFormula, "=") + 1, 999)
                        If CDbl(EndDayInterval1lhsValue) < CDbl(Interval1rhsFormula) Then
                            return_message = "End Day Interval 1 cannot be less than " & Interval1rhsFormula & "."
                            Return True
                        End If
                    End If
                    If Not BeginDayInterval1lhsValue = Nothing Then
                        If CDbl(EndDayInterval1lhsValue) < CDbl(BeginDayInterval1lhsValue) Then
                            return_message = "End Day Interval 1 cannot be less than Begin Day Interval 1."
                            Return True
                        End If
                    End If
                    ' When interval 2 has a right-hand side, the intervals must be contiguous, so
                    ' End1 must be exactly Begin2 minus one; Begin2 = 8 requires End1 = 7. This
                    ' test runs before the general ordering test, so End1 = 9 with Begin2 = 8
                    ' reports the contiguity message. Without that right-hand side, only End1 <
                    ' Begin2 is required and gaps are allowed.
                    If Not BeginDayInterval2lhsValue = Nothing Then
                        If Not Interval2rhsFormula = Nothing Then
                            If CDbl(EndDayInterval1lhsValue) <> CDbl(BeginDayInterval2lhsValue) - 1 Then
                                return_message = "The end day for this interval must be equal to the begin day for the next interval minus one."
                                Return True
                            End If
                        End If
                        If CDbl(EndDayInterval1lhsValue) >= CDbl(BeginDayInterval2lhsValue) Then
                            return_message = "End Day Interval 1 cannot be greater than or equal to a later interval."
                            Return True
                        End If
                    End If
                    ' End day 1 must also be strictly below each value of interval 2 and interval
                    ' 3 that is present.
                    If Not EndDayInterval2lhsValue = Nothing Then
                        If CDbl(EndDayInterval1lhsValue) >= CDbl(EndDayInterval2lhsValue) Then
                            return_message = "End Day Interval 1 cannot be greater than or equal to a later interval."
                            Return True
                        End If
                    End If
                    If Not BeginDayInterval3lhsValue = Nothing Then
                        If CDbl(EndDayInterval1lhsValue) >= CDbl(BeginDayInterval3lhsValue) Then
                            return_message = "End Day Interval 1 cannot be greater than or equal to a later interval."
                            Return True
                        End If
                    End If
                    If Not EndDayInterval3lhsValue = Nothing Then
                        If CDbl(EndDayInterval1lhsValue) >= CDbl(EndDayInterval3lhsValue) Then
                            return_message = "End Day Interval 1 cannot be greater than or equal to a later interval."
                            Return True
                        End If
                    End If
                End If
            ElseIf current_fieldname = BeginDayInterval2lhsFormula Then
                ' Begin day 2 must be strictly above both interval 1 values and no higher than
                ' End2.
                If Not BeginDayInterval2lhsValue = Nothing Then
                    If Not BeginDayInterval1lhsValue = Nothing Then
                        If CDbl(BeginDayInterval2lhsValue) <= CDbl(BeginDayInterval1lhsValue) Then
                            return_message = "Begin Day Interval 2 cannot be less than or equal to an earlier interval."
                            Return True
                        End If
                    End If
                    ' Mirror of the end-day-1 contiguity rule, again turned on by a right-hand
                    ' side on interval 2. With End1 = 7, Begin2 must be exactly 8.
                    If Not EndDayInterval1lhsValue = Nothing Then
                        If Not Interval2rhsFormula = Nothing Then
                            If CDbl(EndDayInterval1lhsValue) + 1 <> CDbl(BeginDayInterval2lhsValue) Then
                                return_message = "The begin day for this interval must be equal to the end day for the previous interval plus one."
                                Return True
                            End If
                        End If
                        If CDbl(BeginDayInterval2lhsValue) <= CDbl(EndDayInterval1lhsValue) Then
                            return_message = "Begin Day Interval 2 cannot be less than or equal to an earlier interval."
                            Return True
                        End If
                    End If
                    If Not EndDayInterval2lhsValue = Nothing Then
                        If CDbl(BeginDayInterval2lhsValue) > CDbl(EndDayInterval2lhsValue) Then
                            return_message = "Begin Day Interval 2 cannot be greater than End Day Interval 2."
                            Return True
                        End If
                    End If
                    ' Begin day 2 must also be strictly below both interval 3 values.
                    If Not BeginDayInterval3lhsValue = Nothing Then
                        If CDbl(BeginDayInterval2lhsValue) >= CDbl(BeginDayInterval3lhsValue) Then
                            return_message = "Begin Day Interval 2 cannot be greater than or equal to a later interval."
                            Return True
                        End If
                    End If
                    If Not EndDayInterval3lhsValue = Nothing Then
                        If CDbl(BeginDayInterval2lhsValue) >= CDbl(EndDayInterval3lhsValue) Then
                            return_message = "Begin Day Interval 2 cannot be greater than or equal to a later interval."
                            Return True
                        End If
                    End If
                End If
            ElseIf current_fieldname = EndDayInterval2lhsFormula Then
                ' End day 2 must be strictly above both interval 1 values and not below Begin2.
                ' Equal begin and end days within one interval are allowed; only overlap across
                ' intervals is rejected.
                If Not EndDayInterval2lhsValue = Nothing Then
                    If Not BeginDayInterval1lhsValue = Nothing Then
                        If CDbl(EndDayInterval2lhsValue) <= CDbl(BeginDayInterval1lhsValue) Then
                            return_message = "End Day Interval 2 cannot be less than or equal to an earlier interval."
                            Return True
                        End If
                    End If
                    If Not EndDayInterval1lhsValue = Nothing Then
                        If CDbl(EndDayInterval2lhsValue) <= CDbl(EndDayInterval1lhsValue) Then
                            return_message = "End Day Interval 2 cannot be less than or equal to an earlier interval."
                            Return True
                        End If
                    End If
                    If Not BeginDayInterval2lhsValue = Nothing Then
                        If CDbl(EndDayInterval2lhsValue) < CDbl(BeginDayInterval2lhsValue) Then
                            return_message = "End Day Interval 2 cannot be less than Begin Day Interval 2."
                            Return True
                        End If
                    End If
                    ' Contiguity between intervals 2 and 3 depends on interval 3's right-hand
                    ' side. With Begin3 = 15, End2 must be 14.
                    If Not BeginDayInterval3lhsValue = Nothing Then
                        If Not Interval3rhsFormula = Nothing Then
                            If CDbl(EndDayInterval2lhsValue) <> CDbl(BeginDayInterval3lhsValue) - 1 Then
                                return_message = "The end day for this interval must be equal to the begin day for the next interval minus one."
                                Return True
                            End If
                        End If
                        If CDbl(EndDayInterval2lhsValue) >= CDbl(BeginDayInterval3lhsValue) Then
                            return_message = "End Day Interval 2 cannot be greater than or equal to a later interval."
                            Return True
                        End If
                    End If
                    ' End day 2 must also be strictly below End3.
                    If Not EndDayInterval3lhsValue = Nothing Then
                        If CDbl(EndDayInterval2lhsValue) >= CDbl(EndDayInterval3lhsValue) Then
                            return_message = "End Day Interval 2 cannot be greater than or equal to a later interval."
                            Return True
                        End If
                    End If
                End If
            ElseIf current_fieldname = BeginDayInterval3lhsFormula Then
                ' Begin day 3 must be strictly above all three earlier values that are present and
                ' no higher than End3.
                If Not BeginDayInterval3lhsValue = Nothing Then
                    If Not BeginDayInterval1lhsValue = Nothing Then
                        If CDbl(BeginDayInterval3lhsValue) <= CDbl(BeginDayInterval1lhsValue) Then
                            return_message = "Begin Day Interval 3 cannot be less than or equal to an earlier interval."
                            Return True
                        End If
                    End If
                    If Not EndDayInterval1lhsValue = Nothing Then
                        If CDbl(BeginDayInterval3lhsValue) <= CDbl(EndDayInterval1lhsValue) Then
                            return_message = "Begin Day Interval 3 cannot be less than or equal to an earlier interval."
                            Return True
                        End If
                    End If
                    If Not BeginDayInterval2lhsValue = Nothing Then
                        If CDbl(BeginDayInterval3lhsValue) <= CDbl(BeginDayInterval2lhsValue) Then
                            return_message = "Begin Day Interval 3 cannot be less than or equal to an earlier interval."
                            Return True
                        End If
                    End If
                    ' Mirror contiguity rule: with End2 = 14 and a right-hand side on interval 3,
                    ' Begin3 must be exactly 15.
                    If Not EndDayInterval2lhsValue = Nothing Then
                        If Not Interval3rhsFormula = Nothing Then
                            If CDbl(EndDayInterval2lhsValue) + 1 <> CDbl(BeginDayInterval3lhsValue) Then
                                return_message = "The begin day for this interval must be equal to the end day for the previous interval plus one."
                                Return True
                            End If
                        End If
                        If CDbl(BeginDayInterval3lhsValue) <= CDbl(EndDayInterval2lhsValue) Then
                            return_message = "Begin Day Interval 3 cannot be less than or equal to an earlier interval."
                            Return True
                        End If
                    End If
                    If Not EndDayInterval3lhsValue = Nothing Then
                        If CDbl(BeginDayInterval3lhsValue) > CDbl(EndDayInterval3lhsValue) Then
                            return_message = "Begin Day Interval 3 cannot be greater than End Day Interval 3."
                            Return True
                        End If
                    End If
                End If
            ElseIf current_fieldname = EndDayInterval3lhsFormula Then
                ' End day 3 has no later interval to check against. It must be strictly above the
                ' four earlier values and not below Begin3, where equality is allowed.
                If Not EndDayInterval3lhsValue = Nothing Then
                    If Not BeginDayInterval1lhsValue = Nothing Then
                        If CDbl(EndDayInterval3lhsValue) <= CDbl(BeginDayInterval1lhsValue) Then
                            return_message = "End Day Interval 3 cannot be less than or equal to an earlier interval."
                            Return True
                        End If
                    End If
                    If Not EndDayInterval1lhsValue = Nothing Then
                        If CDbl(EndDayInterval3lhsValue) <= CDbl(EndDayInterval1lhsValue) Then
                            return_message = "End Day Interval 3 cannot be less than or equal to an earlier interval."
                            Return True
                        End If
                    End If
                    If Not BeginDayInterval2lhsValue = Nothing Then
                        If CDbl(EndDayInterval3lhsValue) <= CDbl(BeginDayInterval2lhsValue) Then
                            return_message = "End Day Interval 3 cannot be less than or equal to an earlier interval."
                            Return True
                        End If
                    End If
                    If Not EndDayInterval2lhsValue = Nothing Then
                        If CDbl(EndDayInterval3lhsValue) <= CDbl(EndDayInterval2lhsValue) Then
                            return_message = "End Day Interval 3 cannot be less than or equal to an earlier interval."
                            Return True
                        End If
                    End If
                    If Not BeginDayInterval3lhsValue = Nothing Then
                        If CDbl(EndDayInterval3lhsValue) < CDbl(BeginDayInterval3lhsValue) Then
                            return_message = "End Day Interval 3 cannot be less than Begin Day Interval 3."
                            Return True
                        End If
                    End If
                End If
            End If

            ' Reached when no check failed, when the current field matches none of the six names,
            ' or when its own value is blank. In each of these cases return_message is left as the
            ' caller passed it.
            Return False

        Catch ex As Exception
            ' Any exception, such as CDbl on a non-numeric value or an expression item without the
            ' expected member, is shown to the user, and the function reports no violation.
            EvalInterval = False
            Share.MsgBox("Error:" & ex.Message, MessageBoxIcon.Hand)
            Exit Function
        End Try
#End If 'SILENT
    End Function
End Module
