Namespace My

    Partial Friend NotInheritable Class MySettings

        ' Mono writes a setting that was never assigned as an empty value when the settings are saved, so every
        ' value is assigned before they are saved.
        Private Sub MySettings_SettingsSaving(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each p As System.Configuration.SettingsProperty In Me.Properties
                Me(p.Name) = Me(p.Name)
            Next
        End Sub

    End Class

End Namespace
