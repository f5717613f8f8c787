Imports System.Globalization

Public Class MainWindowTests

    <Fact>
    Public Sub LoadFillsCreditDateAndSenderFromPanelAndSettings()
        ConnectPanel()
        Dim file As String = NewDatabase()
        ' The 42 in LCIndexTbl should reach AppSettings.NumberOfRecords as a Short.
        QueryValue(file, "INSERT INTO LCIndexTbl (LCIndex) VALUES (?)", 42)
        Global.LanneNex.My.MySettings.Default.R_DefultSender = "30001234"
        ' Load copies the new sender from the settings into AppSettings before the window reads
        ' it.
        AppSettings.Load()
        Dim credit As String = SMSManager.Functions.GetBalance().ToString()
        Using boxes As New MessageBoxes(DialogResult.Yes), form As New FrmMain
            form.Show()
            Dim shamsi As New PersianCalendar
            Assert.Equal("اعتبار باقیمانده: " & credit, form.CreditsLabel.Text)
            ' The date is the Persian calendar's year, month and day with no zero padding.
            Assert.Equal(String.Format("{0}/{1}/{2}", shamsi.GetYear(Now), shamsi.GetMonth(Now), shamsi.GetDayOfMonth(Now)), form.DateLabel.Text)
            Assert.Contains("30001234", form.SenderNameLabel.Text)
            Assert.Equal(42S, AppSettings.NumberOfRecords)
            ' Loading the window shows no message box.
            Assert.Empty(boxes.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingAsksAndNoKeepsTheWindow()
        ConnectPanel()
        NewDatabase()
        Dim form As New FrmMain
        form.Show()
        Using boxes As New MessageBoxes(DialogResult.No)
            ' Closing asks once; answering No cancels the close and the window stays visible.
            form.Close()
            Assert.Single(boxes.Texts)
            Assert.True(form.Visible)
        End Using
        Using boxes As New MessageBoxes(DialogResult.Yes)
            form.Close()
            ' Answering Yes lets the close go ahead, and the window is disposed.
            Assert.True(form.IsDisposed)
        End Using
    End Sub
End Class
