''' <summary>
''' Fires the disable rules for one item, then refreshes the affected controls from the updated
''' variable collection, reporting any failure in a message box instead of raising it.
''' </summary>
Module EnableDisable
    Public Sub Enable_Disable_Item(ByVal dictconn As String, ByVal item_value As String, ByVal item_name As String, ByRef Varcollection As Collection, ByVal DEform As System.Windows.Forms.Form, ByRef Rules As Collection, ByVal Controlcollection As Collection)
        Try
            Inference.FireItemDisableRules(dictconn, item_name, Varcollection, Rules, True, 3, True)
            ' This must follow the rule firing so that the controls show the enable states it just
            ' changed.
            FormProperties.Load_Changed_Items_Enable_Value_Properties(Varcollection, Controlcollection)
        Catch ex As Exception
            Share.MsgBox("Cannot Enable/Disable item: " & ex.Message, MessageBoxIcon.Hand)
        End Try
    End Sub

End Module
