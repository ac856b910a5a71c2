Namespace My

    'This class allows you to handle specific events on the settings class:
    ' The SettingsSaving event is raised before the setting values are saved.
    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Under Mono a user setting still at its default value is saved empty and reads back empty
        ''' on the next run, so each one is given its own value before the save.
        ''' </summary>
        Private Sub MySettings_SettingsSaving(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each prop As Global.System.Configuration.SettingsProperty In Me.Properties
                If prop.Attributes.ContainsKey(GetType(Global.System.Configuration.UserScopedSettingAttribute)) Then
                    Me(prop.Name) = Me(prop.Name)
                End If
            Next
        End Sub

    End Class

End Namespace
