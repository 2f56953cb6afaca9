Module RunDerived
    Public Sub Run_Derived_After_Entry(ByVal dictconn As String, ByRef Varcollection As Collection, ByVal refresh_screen As Boolean, ByRef Rules As Collection)
        'Put any code here that needs to be run when the data entry screen is opending and after Init_Run_Derived is done is running

        Inference.FireAllSaveRules(dictconn, Varcollection, Rules)
        Dim a As Integer
        ' After all save rules fire, action_triggered is cleared on every item so flags raised in
        ' this pass do not carry into later entries.
        For a = 1 To Varcollection.Count
            Varcollection(a).action_triggered = False
        Next a
    End Sub

    Public Sub Run_Derived_Before_Entry(ByVal dictconn As String, ByRef Varcollection As Collection, ByVal refresh_screen As Boolean, ByRef Rules As Collection)
        'Put any code here that needs to be run when the data entry screen is opening and before Init_Run_Derived is done is running
        Inference.FireItemSaveRules(dictconn, "DATA_ENTRY_START", Varcollection, Rules, 2, False, False)


    End Sub

    Public Sub Run_Derive_After_Item_Entry(ByVal dictconn As String, ByVal item_name As String, ByRef Varcollection As Collection, ByVal DEform As System.Windows.Forms.Form, ByVal refresh_screen As Boolean, ByRef Rules As Collection, ByVal Controlcollection As Collection)
        'This function is run after each time an item is entered in data entry.  The function is 
        'Run by ana_entry and derive_general.  If you do not wish to use derived items, comment out the 
        'functions in those two routines.  Do NOT delete the Run_derive_after_item_entry,
        'as it must be defined for the system to run.
        'perform derived calculatoin and verification here
        On Error GoTo run_derive_after_item_entry_err
        ' Rules fire and controls reload only when Valid_Value accepts the item; otherwise nothing
        ' changes.
        If Valid_Value(item_name, Varcollection) Then
            Inference.FireItemSaveRules(dictconn, item_name, Varcollection, Rules, 2, True, True)
            FormProperties.Load_Changed_Items_Enable_Value_Properties(Varcollection, Controlcollection)
        End If
        ' Any error goes to the empty handler, ending the sub without reloading controls.
        Exit Sub
run_derive_after_item_entry_err:

    End Sub

    Public Sub Update_Controls_After_Item_Entry(ByVal dictconn As String, ByVal item_name As String, ByRef Varcollection As Collection, ByVal Controlcollection As Collection)
        'This function may be called to update any controls related to the item item_name
        'in the database and control collection after it has been updated.
        ' i.e. Make this call while processing command_button Click and KeyPress events.
        On Error GoTo Update_Controls_After_Item_Entry_err
        ' Controls reload only when Update_Value changed and saved the value.
        If Update_Value(item_name, Varcollection) Then
            FormProperties.Load_Changed_Items_Enable_Value_Properties(Varcollection, Controlcollection)
        End If
        Exit Sub
Update_Controls_After_Item_Entry_err:
        Resume Next
    End Sub

    Public Function Update_Value(ByVal item_name As Object, ByRef varcollection As Object) As Boolean
        'This function sets any value that needs to be changed to conform to
        'formatting or any other requirements that are not handled by the system automatically.
        '
        Dim format_length, decimal_position As Integer
        Dim decstring, stringvalue As String
        decstring = Nothing
        stringvalue = Nothing
        On Error GoTo update_value_err
        ' Only edit type 7 items with a dot in dataformat are padded; format_length counts the
        ' characters after the first dot, so "99.999" gives 3.
        If varcollection(item_name).edittype = 7 Then
            If InStr(varcollection(item_name).dataformat, ".") > 0 Then 'decimal
                format_length = Len(Right(varcollection(item_name).dataformat, Len(varcollection(item_name).dataformat) - InStr(varcollection(item_name).dataformat, ".")))
                stringvalue = varcollection(item_name).value
                ' String comparison with Nothing also matches an empty string, so blank values
                ' stay unchanged and False is returned.
                If stringvalue = Nothing Then Exit Function
                decimal_position = InStr(stringvalue, ".")
                ' With no decimal point the value gets a dot plus format_length zeros: "12" with
                ' format length 3 becomes "12.000".
                If decimal_position <= 0 Then
                    varcollection(item_name).value = varcollection(item_name).value & "." & StringChars(format_length, "0")
                    varcollection(item_name).action_triggered = True 'this is not to call for execution of dictionary logic, but for controls to update next time
                    Call Save_Item_To_Database(Nothing, PublicDeclares.de_public.pubdictconn, PublicDeclares.de_public.public_de_dataconn, item_name, varcollection, PublicDeclares.de_public.public_de_overridetable, PublicDeclares.de_public.public_de_qid)
                    Return True
                Else
                    ' pad zeros after decimal
                    decstring = Mid(stringvalue, decimal_position + 1, 999)
                    ' Short fractions are padded to format_length, so "12.5" becomes "12.500";
                    ' longer fractions are left as they are and False is returned.
                    If Len(decstring) < format_length Then
                        varcollection(item_name).value = varcollection(item_name).value & StringChars(format_length - Len(decstring), "0")
                        varcollection(item_name).action_triggered = True 'this is not to call for execution of dictionary logic, but for controls to update next time
                        Call Save_Item_To_Database(Nothing, PublicDeclares.de_public.pubdictconn, PublicDeclares.de_public.public_de_dataconn, item_name, varcollection, PublicDeclares.de_public.public_de_overridetable, PublicDeclares.de_public.public_de_qid)
                        Return True
                    End If
                End If

            End If
        End If
        Exit Function
update_value_err:
        ' Any error ends the function and returns False.
        Return False

    End Function

End Module
