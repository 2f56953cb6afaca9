Module SaveItemData

    ''' <summary>
    ''' Puts what the user entered into the field's value, as it is stored: for a choice (edit types
    ''' 1, 39, 40) item_number is the 1-based option and its code is kept; for a check box (edit type
    ''' 2) item_value "1"/"0" sets the option's character in the flag string (option n at character
    ''' n with NOLSBF, otherwise the last option at character 1 and option n at n+1, as LoadData reads
    ''' it). Without an option number the text is kept as it is (frmDataEntry has already made an
    ''' empty date mask empty).
    ''' flag marks the field action_triggered, so its controls are redrawn from the stored value.
    ''' </summary>
    Public Sub Save_Item_to_Collection(ByVal item_value As String, ByVal item_number As String, ByVal item_name As String, ByRef Varcollection As Collection, ByVal flag As Boolean)
        Dim flags As String
        Dim position As Integer

        With Varcollection.Item(item_name)
            Select Case .edittype
                Case 1, 39, 40
                    If item_number <> vbNullString Then item_value = .lookup(CInt(item_number)).govalue
                Case 2
                    If item_number <> vbNullString Then
                        flags = Left(.value & StrDup(.lookup.Count, "0"), .lookup.Count)
                        position = CInt(item_number)
                        If InStr(.additional_properties, "NOLSBF") = 0 Then position = IIf(position = .lookup.Count, 1, position + 1)
                        Mid(flags, position, 1) = IIf(item_value = "1", "1", "0")
                        item_value = flags
                    End If
            End Select
            .value = item_value
            If flag Then .action_triggered = True
        End With
    End Sub

End Module
