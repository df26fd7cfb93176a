Namespace My

    ' Settings events of MySettings.
    Partial Friend NotInheritable Class MySettings

        ''' <summary>
        ''' Mono's settings provider saves a setting that still holds its default value as an empty
        ''' string, so after the login form's My.Settings.Save() the next start would find XServer,
        ''' XDatabase, Lang... empty. Handing each loaded value back to itself makes Save write the
        ''' value itself.
        ''' </summary>
        Private Sub MySettings_SettingsLoaded(sender As Object, e As System.Configuration.SettingsLoadedEventArgs) Handles Me.SettingsLoaded
            For Each value As System.Configuration.SettingsPropertyValue In PropertyValues
                value.PropertyValue = value.PropertyValue
            Next
        End Sub
    End Class
End Namespace
