Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Connects the library to the panel from the settings, before the main window loads.
        ''' </summary>
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            ' Settings are read once, and every value below is copied into the library's shared
            ' state before the first call that reaches the panel.
            Dim settings As MySettings = SettingsProvider.GetSettings()
            SMSManager.proxy.UseProxy = settings.P_UseProxy
            SMSManager.proxy.ProxyServer = settings.P_ProxyServer
            SMSManager.proxy.ProxyPort = settings.P_ProxyPort
            SMSManager.proxy.ProxyUser = settings.P_ProxyUser
            SMSManager.proxy.ProxyPassword = settings.P_ProxyPassword
            SMSManager.User.UserName = settings.R_strUserName
            SMSManager.User.Password = settings.R_strPassWord
            ' Domain is set before GetAPI, and the account before CheckUser, the same order the
            ' tests' ConnectPanel follows.
            SMSManager.Provider.Domain = settings.API
            SMSManager.Provider.GetAPI(settings.VersionActivation)
            SMSManager.Functions.CheckUser()
            ' This comes last, so the version, sender number and R_Marhalah come from the same
            ' settings.
            AppSettings.Load()
        End Sub
    End Class
End Namespace
