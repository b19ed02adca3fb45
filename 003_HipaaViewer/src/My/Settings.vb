Namespace My

    Partial Friend NotInheritable Class MySettings

        Private Sub MySettings_SettingsSaving(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            'Mono saves a setting still at its default value as empty text: give each its own value
            For Each oProperty As System.Configuration.SettingsProperty In Me.Properties
                Me(oProperty.Name) = Me(oProperty.Name)
            Next
        End Sub

    End Class

End Namespace
