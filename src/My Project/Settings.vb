Namespace My

    Partial Friend NotInheritable Class MySettings

        ' Mono saves a setting that still holds its default value as an empty value, which would
        ' turn the ";" separator into "" after the first exit. Assigning it once when the settings
        ' load makes it saved as the value it holds.
        Private Sub MySettings_SettingsLoaded(ByVal sender As Object, ByVal e As System.Configuration.SettingsLoadedEventArgs) Handles Me.SettingsLoaded
            Me.SQLSeparatorText = Me.SQLSeparatorText
        End Sub

    End Class

End Namespace
