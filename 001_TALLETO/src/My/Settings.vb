Namespace My

    'This class allows you to handle specific events on the settings class:
    ' The SettingChanging event is raised before a setting's value is changed.
    ' The PropertyChanged event is raised after a setting's value is changed.
    ' The SettingsLoaded event is raised after the setting values are loaded.
    ' The SettingsSaving event is raised before the setting values are saved.
    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Mono's settings provider writes an empty value into user.config for every setting that
        ''' still holds its default (its SerializedValue stays Nothing), and reads that back as
        ''' whitespace on the next start. Setting each untouched value to itself makes it
        ''' serialize normally; on .NET Framework this only writes the defaults explicitly.
        ''' </summary>
        Private Sub MySettings_SettingsSaving(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.SettingsSaving
            For Each v As Global.System.Configuration.SettingsPropertyValue In Me.PropertyValues
                If Not v.IsDirty Then
                    v.PropertyValue = v.PropertyValue
                End If
            Next
        End Sub

    End Class

End Namespace
