Namespace My

    Partial Friend NotInheritable Class MySettings
        ''' <summary>
        ''' Mono saves a setting that still holds its default as an empty value, which the next
        ''' start would read back. Giving such a setting its own value again has it saved as it is.
        ''' </summary>
        Private Sub MySettings_SettingsSaving(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each tValue As System.Configuration.SettingsPropertyValue In PropertyValues
                If tValue.UsingDefaultValue Then tValue.PropertyValue = tValue.PropertyValue
            Next
        End Sub
    End Class

End Namespace
