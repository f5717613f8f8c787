''' <summary>
''' Checks the proxy window: a blank field is reported and focused without storing anything, the
''' port box takes only digits, and OK stores the values in the settings and hands them to the SMS
''' library's proxy.
''' </summary>
Public Class ProxyWindowTests

    <Fact>
    Public Sub BlankFieldIsNamedAndFocusedAndNothingIsStored()
        Dim settings As Global.LanneNex.My.MySettings = Global.LanneNex.My.MySettings.Default
        settings.P_UseProxy = False
        Using boxes As New MessageBoxes(DialogResult.OK), form As New FrmProxy
            form.Show()
            ' Choosing the proxy option makes its fields required.
            form.RadioProxySettings.Checked = True
            form.txtProxyServer.Text = "127.0.0.1"
            ' The server is filled and the port left blank, so OK must stop at the port.
            form.OK_Button.PerformClick()
            Assert.Single(boxes.Texts)
            Assert.Same(form.txtProxyPort, form.ActiveControl)
            Assert.False(settings.P_UseProxy)
        End Using
    End Sub

    <Fact>
    Public Sub PortBoxTakesDigitsOnly()
        Using form As New FrmProxy
            form.Show()
            Dim letter As New KeyPressEventArgs("A"c), digit As New KeyPressEventArgs("7"c)
            ' Key presses go through the protected OnKeyPress, as typing would; Handled being true
            ' means the key is dropped.
            Raise(form.txtProxyPort, "OnKeyPress", letter)
            Raise(form.txtProxyPort, "OnKeyPress", digit)
            Assert.True(letter.Handled)
            Assert.False(digit.Handled)
        End Using
    End Sub

    <Fact>
    Public Sub OkStoresTheSettingsAndHandsThemToTheLibrary()
        Try
            Using boxes As New MessageBoxes(DialogResult.OK), form As New FrmProxy
                form.Show()
                form.RadioProxySettings.Checked = True
                form.txtProxyServer.Text = "proxy.school.test"
                form.txtProxyPort.Text = "3128"
                form.txtProxyUser.Text = "teacher"
                form.txtProxyPassword.Text = "pw"
                form.OK_Button.PerformClick()
                Assert.True(Global.LanneNex.My.MySettings.Default.P_UseProxy)
                ' The port is kept as text.
                Assert.Equal("3128", Global.LanneNex.My.MySettings.Default.P_ProxyPort)
                Assert.True(SMSManager.proxy.UseProxy)
                Assert.Equal("proxy.school.test", SMSManager.proxy.ProxyServer)
                Assert.Equal("teacher", SMSManager.proxy.ProxyUser)
            End Using
        Finally
            ' Both are reset, since the settings object and the library's proxy are shared by
            ' every later test.
            Global.LanneNex.My.MySettings.Default.P_UseProxy = False
            SMSManager.proxy.UseProxy = False
        End Try
    End Sub
End Class
