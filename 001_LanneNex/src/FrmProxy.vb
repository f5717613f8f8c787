''' <summary>
''' Edits the proxy settings kept in My.MySettings and pushes them into SMSManager.proxy. OK_Button
''' checks the four proxy fields only when the proxy radio is checked, saves the settings, then
''' copies the saved values to the shared proxy object. OK leaves the form open; only Cancel closes
''' it.
''' </summary>
Public Class FrmProxy
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim MySettings As My.MySettings = SettingsProvider.GetSettings()
        If RadioProxySettings.Checked = True Then
            ' Fields are checked in order: server, port, user, password. The first blank one
            ' (whitespace only counts as blank) shows a prompt, takes focus and stops the save.
            If txtProxyServer.Text.Trim = String.Empty Then
                MsgBox("لطفا آدرس سرور را وارد نمائید", MsgBoxStyle.Information, String.Empty)
                txtProxyServer.Focus()
                Exit Sub
            End If
            If txtProxyPort.Text.Trim = String.Empty Then
                MsgBox("لطفا شماره درگاه را وارد نمائید", MsgBoxStyle.Information, String.Empty)
                txtProxyPort.Focus()
                Exit Sub
            End If
            If txtProxyUser.Text.Trim = String.Empty Then
                MsgBox("لطفا نام کاربری را وارد نمائید", MsgBoxStyle.Information, String.Empty)
                txtProxyUser.Focus()
                Exit Sub
            End If
            If txtProxyPassword.Text.Trim = String.Empty Then
                MsgBox("لطفا کلمه عبور را وارد نمائید", MsgBoxStyle.Information, String.Empty)
                txtProxyPassword.Focus()
                Exit Sub
            End If
            ' Values are stored untrimmed, so spaces around a valid entry are kept.
            MySettings.P_UseProxy = True
            MySettings.P_ProxyServer = txtProxyServer.Text
            MySettings.P_ProxyPort = txtProxyPort.Text
            MySettings.P_ProxyUser = txtProxyUser.Text
            MySettings.P_ProxyPassword = txtProxyPassword.Text
        Else
            MySettings.P_UseProxy = False
        End If
        MySettings.Save()
        ' These values are read back from MySettings, not the text boxes, so with the proxy off
        ' the previously saved server, port, user and password are still copied.
        SMSManager.proxy.UseProxy = MySettings.P_UseProxy
        ' If any assignment fails, the rest are skipped and the error is swallowed, so the success
        ' message still appears.
        Try
            SMSManager.proxy.ProxyPassword = MySettings.P_ProxyPassword
            SMSManager.proxy.ProxyPort = MySettings.P_ProxyPort
            SMSManager.proxy.ProxyServer = MySettings.P_ProxyServer
            SMSManager.proxy.ProxyUser = MySettings.P_ProxyUser
        Catch ex As Exception

        End Try
        MsgBox("عملیات با موفقیت انجام شد", MsgBoxStyle.OkOnly, String.Empty)

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub txtProxyPort_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtProxyPort.KeyPress
        ' Non-digit characters are discarded unless they equal Back or Delete converted to a char.
        If e.KeyChar < "0"c OrElse e.KeyChar > "9"c Then
            If e.KeyChar <> Convert.ToChar(Keys.Back) _
            AndAlso e.KeyChar <> Convert.ToChar(Keys.Delete) Then
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub RadioProxySettings_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioProxySettings.CheckedChanged
        ' Disabling the panel blocks input to the proxy fields while the other option is chosen.
        PanelProxy.Enabled = RadioProxySettings.Checked
    End Sub

    Private Sub FrmProxy_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormHelper.ApplyFontOnForm(Me)
    End Sub
End Class
