''' <summary>
''' Lets the user list mobile numbers in a grid and write one message, then sends that message
''' through the SMS library from the sender number AppSettings holds. Load gives the window the
''' shared font and colours; the send handler checks the text, gathers and filters the grid's
''' numbers, and shows the panel's reply.
''' </summary>
Public Class FrmSpecialSMSToTeacher

    Private Sub FrmSpecialSMSToTeacher_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormHelper.ApplyStyle(Me)
    End Sub

    ''' <summary>
    ''' Keeps the grid's valid numbers and sends the message to them from the current sender; an empty
    ''' message or no valid number is refused and nothing is sent.
    ''' </summary>
    Private Sub SendButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendButton.Click
        ' Trim makes a message of only spaces or line breaks count as empty.
        If MessageTextBox.Text.Trim = String.Empty Then
            MsgBox("لطفا متن پیام را وارد نمائید", MsgBoxStyle.Information, String.Empty)
            MessageTextBox.Focus()
            Exit Sub
        End If
        Dim numbers As New List(Of String)
        For Each row As DataGridViewRow In NumbersGrid.Rows
            ' The grid's blank entry row is skipped.
            If Not row.IsNewRow Then numbers.Add(CStr(row.Cells(NumberColumn.Name).Value))
        Next
        Dim validNumbers As String = String.Join(",", numbers)
        SMSManager.Mobile.FilterNumbers(validNumbers, True)
        ' This is tested after the call, so the library's filtered list must come back in the same
        ' variable.
        If validNumbers = String.Empty Then
            MsgBox("لطفا حداقل یک شماره همراه معتبر وارد نمائید", MsgBoxStyle.Information, String.Empty)
            NumbersGrid.Focus()
            Exit Sub
        End If
        Dim answer As String = SMSManager.SMS.Send("LanneNex", AppSettings.AppVersion, "&Numbers=" & validNumbers, AppSettings.CurrentSenderNumber, MessageTextBox.Text, "true")
        ' Whatever text the panel returns is shown as it is.
        MsgBox(answer, MsgBoxStyle.Information, "ارسال پیام")
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub
End Class
