' Applies the rules stored for one item after its value is saved, then follows their effects
' onward through a recursive cascade. FIRERULE entries re-run this routine for another rule set,
' SAVE entries write an action value into the target variables when their logic evaluates true,
' and DERIVE entries run an SQL statement and copy the resulting column back. Each changed
' variable is persisted, has its disable rules re-run, and then has its own save rules fired.
' Depth is limited by a counter that every call lowers by one.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module Inference
    
    ''' <summary>
    ''' Varcollection holds the live variables keyed by name, and Rulecollection holds a rule set
    ''' keyed by item name. cascade_rule_number is shared ByRef, so nested saves along one chain
    ''' draw on the same remaining budget.
    ''' </summary>
    Public Sub FireItemSaveRules(ByVal dictconn As String, ByVal item_name As String, ByRef Varcollection As Collection, ByVal Rulecollection As Collection, ByRef cascade_rule_number As Integer, ByRef do_firerule As Boolean, ByRef fired_by_dataentry As Boolean)
        On Error GoTo errget
        Dim oldlvalue As String = Nothing
        Dim logic_flag As Boolean
        Dim cascaderule As Integer
        Dim save_column As String
        Dim derive_field_name As String
        Dim fire_rule_name As String
        Dim expr_index As Integer
        Dim valuev_value As String
        Dim derive_sql As String
        Dim s_rule_type As String
        Dim i As Integer
        Dim j As Integer
        Dim ubound_rule As Integer
        Dim v As Object
        Dim idx As Integer
        Dim datasethandle As DataSet = Nothing
        ' Keeps the entry depth; a FIRERULE chain is handed a copy of it, one lower, rather than the
        ' shared counter.
        cascaderule = cascade_rule_number
        ' With a budget of 3, the counter falls to 2 here. A FIRERULE gets its own copy (3 - 1 =
        ' 2), while a recursive save passes the shared 2, and that call lowers it to 1. A call
        ' that receives 0 does nothing.
        If cascade_rule_number = 0 Then
            Exit Sub
        End If
        cascade_rule_number -= 1
        ' If this lookup fails, control goes to errget, and the routine ends unless the error is
        ' 91.
        v = Rulecollection.Item(item_name)
        ubound_rule = CInt(v.Rules.Count)
        For i = 1 To ubound_rule
            s_rule_type = CStr(v.Rules(i).rule_type)
            If s_rule_type = "FIRERULE" And do_firerule Then
                idx = cascaderule - 1
                fire_rule_name = CStr(v.Rules(i).fire_rule_id)
                FireItemSaveRules(dictconn, fire_rule_name, Varcollection, Rulecollection, idx, do_firerule, fired_by_dataentry)
            ElseIf s_rule_type = "SAVE" Then
                Dim save_rule As Boolean = False
                ' EvaluateLogic sets expr_index to the expression whose action variables get
                ' written.
                save_rule = EvaluateLogic(v.Rules(i).expressions, Varcollection, Rulecollection, expr_index, False, "", False, s_rule_type, oldlvalue, logic_flag)
                If save_rule Then
                    ' Every action variable of the chosen expression takes the same action value.
                    For j = 1 To v.Rules(i).expressions(expr_index).action_variables.Count
                        save_column = CStr(v.Rules(i).expressions(expr_index).action_variables(j).name)
                        ' The marker survives only if the lookup below fails under Resume Next,
                        ' which means the target is not a live variable.
                        valuev_value = "zebraskunk"
                        On Error Resume Next
                        'UPGRADE_WARNING: Couldn't resolve default property of object Varcollection.Item().value. Click for more: 'ms-help://MS.VSCC.v90/dv_common/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        valuev_value = CStr(Varcollection.Item(save_column).fieldname)
                        On Error GoTo errget
                        If valuev_value <> "zebraskunk" Then
                            ' Only a value that actually changes is written and cascaded, so an
                            ' unchanged value stops the chain early.
                            If Varcollection.Item(save_column).value <> v.Rules(i).expressions(expr_index).action Then
                                Varcollection.Item(save_column).action_triggered = True
                                'UPGRADE_WARNING: Couldn't resolve default property of object Save_Item() value. Click for more: 'ms-help://MS.VSCC.v90/dv_common/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                                Varcollection.Item(save_column).value = Save_Item(CStr(v.Rules(i).expressions(expr_index).action), dictconn, Varcollection, save_column)
                                ' The order matters. The in-memory value is set first, so the
                                ' database write and the later rules all see the new value.
                                SaveData.Save_Item_To_Database(CStr(Varcollection.Item(save_column).value), dictconn, de_public.public_de_dataconn, save_column, Varcollection, de_public.public_de_overridetable, de_public.public_de_qid)
                                FireItemDisableRules(dictconn, save_column, Varcollection, Rulecollection, True, 1, do_firerule)
                                FireItemSaveRules(dictconn, save_column, Varcollection, Rulecollection, cascade_rule_number, do_firerule, fired_by_dataentry)
                            End If
                        Else
                            'UPGRADE_WARNING: Couldn't resolve default property of object Save_Item(). Click for more: 'ms-help://MS.VSCC.v90/dv_common/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            SaveData.Save_Item_To_Database(Save_Item(CStr(v.Rules(i).expressions(expr_index).action), dictconn, Varcollection, save_column), dictconn, de_public.public_de_dataconn, save_column, Varcollection, de_public.public_de_overridetable, de_public.public_de_qid)
                        End If
                    Next j
                End If
            ElseIf s_rule_type = "DERIVE" Then
                ' DERIVE uses only the first expression and its first action variable.
                derive_field_name = CStr(v.Rules(i).expressions(1).action_variables(1).name)
                valuev_value = "zebraskunk"
                On Error Resume Next
                'UPGRADE_WARNING: Couldn't resolve default property of object Varcollection.Item().value. Click for more: 'ms-help://MS.VSCC.v90/dv_common/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                valuev_value = CStr(Varcollection.Item(derive_field_name).fieldname)
                On Error GoTo errget
                derive_sql = CStr(v.Rules(i).expressions(1).eqtag)
                ' A statement without this prefix ends the whole routine, so any later rules for
                ' this item are not processed.
                If InStr(derive_sql, "JETENGINE:") = 0 Then Exit Sub
                ' Mid from position 11 drops the ten-character prefix. For example,
                ' "JETENGINE:UPDATE t SET a=1 WHERE b=2" becomes "UPDATE t SET a=1 WHERE b=2 AND
                ' qid = '...'". Quotes inside qid are doubled.
                derive_sql = VB.Mid(derive_sql, 11) & " AND qid = '" & Replace(de_public.public_de_qid, "'", "''") & "'"
                Call Transaction.TransactionExecute(ModuleDataConn, derive_sql)
                datasethandle = Transaction.OpenRecordset("SELECT " & derive_field_name & " FROM " & ModuleName & " WHERE qid = '" & Replace(de_public.public_de_qid, "'", "''") & "'", ModuleDataConn)
                ' Appending an empty string turns a database null into "", and the trimmed result
                ' becomes the action value fed to Save_Item below.
                v.Rules(i).expressions(1).action = Trim(CStr(datasethandle.Tables("BASE").Rows(0).Item(derive_field_name) & ""))
                datasethandle.Dispose()
                If valuev_value <> "zebraskunk" Then
                    Varcollection.Item(derive_field_name).action_triggered = True
                    'UPGRADE_WARNING: Couldn't resolve default property of object Save_Item(). Click for more: 'ms-help://MS.VSCC.v90/dv_common/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    Varcollection.Item(derive_field_name).value = Save_Item(CStr(v.Rules(i).expressions(1).action), dictconn, Varcollection, derive_field_name)
                    SaveData.Save_Item_To_Database(CStr(Varcollection.Item(derive_field_name).value), dictconn, de_public.public_de_dataconn, derive_field_name, Varcollection, de_public.public_de_overridetable, de_public.public_de_qid)
                    FireItemDisableRules(dictconn, derive_field_name, Varcollection, Rulecollection, True, 1, do_firerule)
                    FireItemSaveRules(dictconn, derive_field_name, Varcollection, Rulecollection, cascade_rule_number, do_firerule, fired_by_dataentry)
                End If
            End If
        Next i
        v = Nothing
        Exit Sub
errget:
        ' Error 91 resumes at the statement after the failing one. Any other error leaves the
        ' routine without raising it to the caller.
        If Err.Number = 91 Then Resume Next
    End Sub
    

End Module
