' Serves as the main window of a desktop messaging program. On load it fills status labels with
' the program type, today's Persian date, the remaining credit and the sender, and reads a default
' record count from the database into the shared settings. It then starts a background worker and
' a thread-pool task that checks for a program or database update, and on the user's consent opens
' a download page and ends the process. The toolbar buttons open the other forms with this window
' as owner, and closing the window asks for confirmation.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Data.OleDb
Imports Altevo.Products.Desktop

Public Class FrmMain

#Region "Form Methods"
    ''' <summary>
    ''' Only a No answer sets Cancel, so if showing the question itself throws, the error is
    ''' displayed and the window still closes.
    ''' </summary>
    Private Sub FrmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            Dim DialogRes As DialogResult = MessageBox.Show("آیا مایل به بستن برنامه میباشید؟", "خروج", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign Or MessageBoxOptions.RtlReading, False)
            If DialogRes = Windows.Forms.DialogResult.No Then
                e.Cancel = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "خطا")
        End Try
    End Sub

    ''' <summary>
    ''' Only the first column of the first returned row is read, and the connection is opened first
    ''' and left open afterwards. Any failure, including a value that cannot become a Short, is
    ''' swallowed and leaves AppSettings.NumberOfRecords unchanged.
    ''' </summary>
    Private Shared Sub GetDefaultNumberOfRecords()
        Dim cmd As OleDbCommand, sqlStr As String
        Try
            sqlStr = "Select LCIndex from LCIndexTbl"
            Database2.SetConnectionState(ConnectionState.Open)
            cmd = New OleDbCommand(sqlStr, Database2.DbConn)
            Dim res As Short = cmd.ExecuteScalar
            cmd.Dispose()
            AppSettings.NumberOfRecords = res
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The try block runs in order, so an exception from the balance lookup skips the record count
    ''' read. The sender label and the two background starts after the block still run.
    ''' </summary>
    Private Sub FrmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim painter As New BackgroundPainter
        painter.SetActiveForm(Me, BackgroundImage)
        Try
            UserNameLabel.Text = "نوع برنامه: " & AppSettings.AppVersion
            Dim shamsi As New PersianCalendar
            ' The arguments are day, month, year, so the text reads year/month/day, e.g. day 5,
            ' month 9, year 1403 gives "1403/9/5".
            DateLabel.Text = String.Format("{2}/{1}/{0}", shamsi.GetDayOfMonth(Now), shamsi.GetMonth(Now), shamsi.GetYear(Now))
            ' The balance is fetched on the UI thread while the form loads.
            CreditsLabel.Text = String.Format("اعتبار باقیمانده: {0}", SMSManager.Functions.GetBalance.ToString)
            GetDefaultNumberOfRecords()
        Catch ex As Exception
            MsgBox(ex.Message & ex.StackTrace)
        End Try

        ' An empty sender number shows a warning text instead of a number.
        If AppSettings.CurrentSenderNumber = String.Empty Then
            SenderNameLabel.Text = "تعیین فرستنده اتفاق نیافتد!"
        Else
            SenderNameLabel.Text = "فرستنده پیام: " & AppSettings.CurrentSenderNumber
        End If

        UpdateWorker.RunWorkerAsync()
        ' CheckForUpdate runs on a thread-pool thread, so its update question does not hold up
        ' loading.
        Task.Factory.StartNew(AddressOf CheckForUpdate)
    End Sub

    Private Sub CheckForUpdate()
        Dim version As Integer, sqlstr As String = String.Empty, url As String
        ' The code treats a returned version of 0 as a program update and any other value as a
        ' database update, and an empty returned url means there is nothing to offer.
        url = AutoUpdate.CheckUpdate("SoltetecSMS.xml", SettingsProvider.GetSettings.CurrentVersion, version, sqlstr)
        If url <> String.Empty Then
            Dim msg As String = String.Empty
            If version = 0 Then
                msg = "بروزرسانی برنامه جدید وجود دارد. آیا مایلید برنامه این به روز کنید؟ "
            Else
                msg = "بروزرسانی بانک اطلاعاتی جدید موجود است. آیا مایل به بروزرسانی بانک اطلاعاتی هستید؟"
            End If
            If MessageBox.Show(msg, "بروزرسانی", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign) = Windows.Forms.DialogResult.Yes Then
                Try
                    Process.Start("http://maarefcompany.com/download/?file=SoltetecSMS.zip")
                    ' This is reached only if opening the download page did not throw, and it ends
                    ' the process at once with code 0. On failure the catch shows a message and
                    ' the program keeps running.
                    Environment.Exit(0)
                Catch ex As Exception
                    MessageBox.Show("خطایی هنگام اجرا رخ داد. لطفا جهت انجام این امر به وب سایت سازنده مراجعه فرمایید. www.SoltetecCompany.com", "بروزرسانی", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign)
                End Try
            End If
        End If
    End Sub

#End Region

    Private Sub EditNumbersButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditNumbersButton.Click
        ' Setting Owner keeps this form above the main window. Show returns at once, unlike
        ' ShowDialog in DatabaseButton_Click, which blocks until the wizard closes.
        FrmEditNumbers.Owner = Me
        FrmEditNumbers.Show()
    End Sub

    Private Sub UpdateWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles UpdateWorker.DoWork
    End Sub

    Private Sub DatabaseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DatabaseButton.Click
        FrmDataBaseWizard.Owner = Me
        FrmDataBaseWizard.ShowDialog()
    End Sub

    Private Sub ProxyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProxyButton.Click
        FrmProxy.Owner = Me
        FrmProxy.Show()
    End Sub

    Private Sub SpecialSmsButton_Click(sender As System.Object, e As System.EventArgs) Handles SpecialSmsButton.Click
        FrmSpecialSMSToTeacher.Owner = Me
        FrmSpecialSMSToTeacher.Show()
    End Sub
End Class
