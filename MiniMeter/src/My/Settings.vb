Namespace My

    Partial Friend NotInheritable Class MySettings

        ' Mono's settings provider writes a setting that still holds its default as an empty value,
        ' which the next start then reads; so every setting is set to its own value before saving.
        Private Sub MySettings_SettingsSaving(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.SettingsSaving
            For Each value As System.Configuration.SettingsPropertyValue In Me.PropertyValues
                value.PropertyValue = value.PropertyValue
            Next
        End Sub

    End Class

End Namespace
