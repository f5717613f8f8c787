''' <summary>
''' Hands out the program's user settings.
''' </summary>
Friend NotInheritable Class SettingsProvider

    Public Shared Function GetSettings() As My.MySettings
        Return My.Settings
    End Function

End Class
