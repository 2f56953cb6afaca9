' Applies DISABLE and ENABLE rules to a collection of variables: each action variable's disabled
' flag is set from the result of EvaluateLogic, and newly disabled items can have their values
' cleared and saved. FireAllDisableRules walks every rule set in the rule collection once.
' FireItemDisableRules handles only the rule set keyed by one item name, follows FIRERULE links
' into other rule sets, and re-runs itself for each variable whose value it has just cleared. Both
' change the shared Varcollection in place and stop silently on the first runtime error.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports ADODB
Partial Module Inference
	
    ''' <summary>
    ''' Each item of Rulecollection must expose a Rules list whose entries carry rule_type and
    ''' expressions. Rule types other than DISABLE and ENABLE, including FIRERULE, are skipped here.
    ''' </summary>
    Public Sub FireAllDisableRules(ByVal dictconn As String, ByRef Varcollection As Collection, ByVal Rulecollection As Collection, ByVal clear_values As Boolean)
        Dim rule_index, expr_index, action_var_index, i As Integer
        Dim orig_value As String = vbNullString
        Dim disable_item As Boolean
        Dim logic_flag As Boolean
        Dim current_rule_type As String
        Dim name As String
        Dim DisabledLine As String = vbNullString



        ' Any error, such as a missing member on a rule, jumps to ErrHandler and abandons all
        ' remaining rules without reporting anything.
        On Error GoTo ErrHandler

        For i = 1 To Rulecollection.Count
            With Rulecollection.Item(i)
                For rule_index = 1 To .Rules.Count
                    current_rule_type = .Rules(rule_index).rule_type
                    If current_rule_type = "DISABLE" Or current_rule_type = "ENABLE" Then

                        disable_item = False
                        ' For DISABLE the result is used directly: a true condition means disable.
                        disable_item = EvaluateLogic(.Rules(rule_index).expressions, Varcollection, Rulecollection, expr_index, False, "", False, current_rule_type, DisabledLine, logic_flag)
                        If current_rule_type = "ENABLE" Then
                            ' For ENABLE the result is inverted, so disable_item always means the
                            ' item should be disabled.
                            If disable_item = True Then disable_item = False Else disable_item = True
                        End If
                        ' The action variables come from the expression at expr_index, the same
                        ' index variable that was handed to EvaluateLogic.
                        For action_var_index = 1 To .Rules(rule_index).expressions(expr_index).action_variables.Count
                            name = .Rules(rule_index).expressions(expr_index).action_variables(action_var_index).name

                            ' If the lookup below fails because name is not a key of
                            ' Varcollection, the error is swallowed and orig_value keeps this
                            ' marker. The test that follows uses it to tell a missing variable
                            ' from a present one.
                            orig_value = "zebraskunk"

                            On Error Resume Next
                            orig_value = Varcollection.Item(name).fieldname
                            On Error GoTo ErrHandler

                            If orig_value <> "zebraskunk" Then
                                ' Only a change of state counts. A variable already in the wanted
                                ' state keeps its value and is not flagged as action_triggered.
                                If Varcollection.Item(name).disabled <> disable_item Then
                                    Varcollection.Item(name).action_triggered = True
                                    Varcollection.Item(name).disabled = disable_item

                                    ' Enabling never restores a value. Only disabling clears, and
                                    ' only non-empty values are cleared and written back.
                                    If disable_item Then
                                        If clear_values Then
                                            If Varcollection.Item(name).value <> "" Then
                                                Varcollection.Item(name).value = vbNullString
                                                Call Save_Item_To_Database(Nothing, dictconn, de_public.public_de_dataconn, name, Varcollection, de_public.public_de_overridetable, de_public.public_de_qid)
                                            End If
                                        End If
                                    End If
                                End If
                            Else
                                '			State var may not be defined in the current section
                                If disable_item Then
                                    ' For a variable absent from Varcollection, the save is called
                                    ' whenever the rule disables and clear_values is set, with no
                                    ' check of a stored value.
                                    If clear_values Then
                                        Call Save_Item_To_Database(Nothing, dictconn, de_public.public_de_dataconn, name, Varcollection, de_public.public_de_overridetable, de_public.public_de_qid)
                                    End If
                                End If
                            End If
                        Next action_var_index
                    End If
                Next rule_index
            End With
        Next i
        Exit Sub
' Errors end the sub quietly, so callers cannot tell a full pass from a partial one.
ErrHandler:
        Exit Sub
    End Sub

    Public Sub FireItemDisableRules(ByVal dictconn As String, ByVal item_name As String, ByRef Varcollection As Collection, ByVal Rulecollection As Collection, ByVal clear_values As Boolean, ByRef cascade_rule_number As Integer, ByRef do_firerule As Boolean)
        Dim rule_index, expr_index, action_var_index, ret As Integer
        Dim orig_value As String = vbNullString
        Dim disable_item As Boolean
        Dim logic_flag As Boolean
        Dim current_rule_type As String
        Dim name As String
        Dim DisabledLine As String

        On Error GoTo ErrHandler

        DisabledLine = vbNullString

        ' cascade_rule_number is a remaining-depth budget. A call that receives 0 does nothing;
        ' otherwise the caller's variable is lowered by one before any work is done.
        If cascade_rule_number = 0 Then Exit Sub
        cascade_rule_number = cascade_rule_number - 1

        ' If item_name is not a key of Rulecollection, Item raises an error and the sub exits
        ' through ErrHandler, so items without rules are ignored.
        With Rulecollection.Item(item_name)
            For rule_index = 1 To .Rules.Count
                current_rule_type = .Rules(rule_index).rule_type
                If current_rule_type = "FIRERULE" Then
                    ' The fired rule starts with the already decremented count, for example 2. Its
                    ' own decrement lands in ret, not in cascade_rule_number.
                    ret = cascade_rule_number
                    ' Each FIRERULE rule gets a fresh copy of the budget, so sibling FIRERULE
                    ' rules in one set all start from the same value.
                    FireItemDisableRules(dictconn, .Rules(rule_index).fire_rule_id, Varcollection, Rulecollection, clear_values, ret, do_firerule)
                ElseIf current_rule_type = "DISABLE" Or current_rule_type = "ENABLE" Then

                    disable_item = False
                    disable_item = EvaluateLogic(.Rules(rule_index).expressions, Varcollection, Rulecollection, expr_index, False, "", False, current_rule_type, DisabledLine, logic_flag)
                    If current_rule_type = "ENABLE" Then
                        If disable_item = True Then disable_item = False Else disable_item = True
                    End If
                    For action_var_index = 1 To .Rules(rule_index).expressions(expr_index).action_variables.Count
                        name = .Rules(rule_index).expressions(expr_index).action_variables(action_var_index).name
                        orig_value = "zebraskunk"
                        On Error Resume Next
                        orig_value = Varcollection.Item(name).fieldname
                        On Error GoTo ErrHandler
                        If orig_value <> "zebraskunk" Then
                            If Varcollection.Item(name).disabled <> disable_item Then
                                Varcollection.Item(name).action_triggered = True
                                Varcollection.Item(name).disabled = disable_item


                                If disable_item Then
                                    If clear_values Then
                                        If Varcollection.Item(name).value <> vbNullString Then
                                            Varcollection.Item(name).value = vbNullString
                                            Call Save_Item_To_Database(Nothing, dictconn, de_public.public_de_dataconn, name, Varcollection, de_public.public_de_overridetable, de_public.public_de_qid)

                                            ' After a value is cleared, the rules keyed by that
                                            ' variable are applied too. The budget argument is an
                                            ' expression, so the callee decrements a temporary.
                                            ' For example, with 3 on entry this call holds 2 and
                                            ' passes 3, and its own count stays at 2.
                                            FireItemDisableRules(dictconn, name, Varcollection, Rulecollection, clear_values, cascade_rule_number + 1, do_firerule)

                                        End If
                                    End If
                                End If
                            End If
                        Else
                            '			State var may not be defined in the current section
                            If disable_item Then
                                ' As in FireAllDisableRules, a variable missing from Varcollection
                                ' is saved without clearing and without a cascade.
                                If clear_values Then
                                    Call Save_Item_To_Database(Nothing, dictconn, de_public.public_de_dataconn, name, Varcollection, de_public.public_de_overridetable, de_public.public_de_qid)
                                End If
                            End If
                        End If
                    Next action_var_index
                End If
            Next rule_index
        End With
        Exit Sub
ErrHandler:
        Exit Sub
    End Sub
	
End Module
