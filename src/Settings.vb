Namespace My
    Partial Friend NotInheritable Class MySettings
        ' Mono's settings provider passes over the userSettings in the program's .config file and
        ' keeps the built-in defaults, so Server is taken from there once the settings are loaded.
        Private Sub MySettings_SettingsLoaded(sender As Object, e As System.Configuration.SettingsLoadedEventArgs) Handles MyBase.SettingsLoaded
            Dim section As System.Configuration.ClientSettingsSection = System.Configuration.ConfigurationManager.GetSection("userSettings/MinecraftREAL.My.MySettings")
            If section IsNot Nothing Then
                Me("Server") = section.Settings.Get("Server").Value.ValueXml.InnerText
            End If
        End Sub
    End Class
End Namespace
