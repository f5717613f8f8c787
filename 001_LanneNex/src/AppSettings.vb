''' <summary>
''' Values the windows share while the program runs; Load fills those that a setting holds.
''' </summary>
Module AppSettings
    Public NumberOfRecords As Short
    Public AppVersion As String = String.Empty
    Public CurrentSenderNumber As String = String.Empty
    Public NewDatabaseAddress As String = Database2.DatabasePath
    Public DatabaseName As String = String.Empty
    Public R_Marhalah As Integer

    Friend Sub Load()
        Dim settings As My.MySettings = SettingsProvider.GetSettings()
        AppVersion = settings.CurrentVersion
        CurrentSenderNumber = settings.R_DefultSender
        R_Marhalah = settings.R_Marhalah
    End Sub
End Module
