Namespace My

    Partial Friend NotInheritable Class MySettings

        ' Under Mono a save writes every setting that still holds its default value as an empty
        ' one, so the next start reads "" (MainLang, SubFont ...). Giving each value again first
        ' makes the save write the value itself.
        Private Sub MySettings_SettingsSaving(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each v As System.Configuration.SettingsPropertyValue In Me.PropertyValues
                v.PropertyValue = v.PropertyValue
            Next
        End Sub

    End Class

End Namespace
