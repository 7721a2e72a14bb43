Namespace My

    Partial Friend NotInheritable Class MySettings

        ' Mono saves a setting still at its default as empty, which drops the defaults of the
        ' string settings: each value is set again before a save.
        Private Sub MySettings_SettingsSaving(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each p As Global.System.Configuration.SettingsProperty In Me.Properties
                Me(p.Name) = Me(p.Name)
            Next
        End Sub

    End Class

End Namespace
