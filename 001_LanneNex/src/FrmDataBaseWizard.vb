Imports System.Math
Imports System.Data.SqlServerCe
Imports System.Data.OleDb
Imports SMSManagerDll.SMSDatabase.clsDataBase
''' <summary>
''' Lets the user choose a database file, preselect a combo entry from a value stored in that file,
''' and then create the database and record the choice in settings. All work goes through the shared
''' Database2 connection object and the AppSettings store. Browsing calls LoadMarhalah, which points
''' Database2 at the chosen file only for the duration of one query and then restores the previous
''' path. OkButton_Click opens the chosen file, runs a copy command and a path-update command on the
''' target connection, and saves the name, path and combo index. Both browsing and OK then try to
''' grant the current Windows user full control of the file and ignore any failure.
''' </summary>
Public Class FrmDataBaseWizard

    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click
        Me.Close()
    End Sub

    Private Sub FrmDataBaseWizard_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        GenderComboBox.Text = String.Empty
        ' The path saved by an earlier successful OK is preloaded, so OK can work without browsing
        ' again.
        PathTextBox.Text = AppSettings.NewDatabaseAddress
        StatusLabel.Text = "فایل در حال ساخت" + AppSettings.DatabaseName
        SaveButton.Enabled = True
    End Sub


    ''' <summary>
    ''' An empty Address queries whatever file Database2 already has open; a non-empty one swaps the
    ''' connection to that file for this query only.
    ''' </summary>
    Private Sub LoadMarhalah(ByVal Address As String)
        Try
            Dim CmdMarh As OleDbCommand, SqlPr As String
            ' The current path is kept so the connection can be pointed back at it once the value
            ' has been read.
            Dim oldfilename As String = Database2.DatabasePath

            Try
                If Address <> String.Empty Then
                    ' A failure while closing is ignored, so the switch to the new path still goes
                    ' ahead.
                    Try
                        Database2.SetConnectionState(ConnectionState.Closed)
                    Catch ex As Exception

                    End Try
                    Database2.DatabasePath = Address
                    ' The file path is substituted into the Jet connection format to give the full
                    ' connection string.
                    Database2.ConnectionString = String.Format(Database2.JetConnectionFormat, Address)
                    Database2.DbConn.ConnectionString = Database2.ConnectionString
                End If

                Database2.SetConnectionState(ConnectionState.Open)
            Catch ex As Exception
                ' The message names the path that failed: the given address, or the current path
                ' when the address is empty.
                MessageBox.Show(String.Format(ErrorOpeningDatabase, CaptionShowing, IIf(Address = String.Empty, Database2.DatabasePath, Address)), CaptionShowing, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            End Try

            SqlPr = "Select R_Marhalah From C_Raste "
            CmdMarh = New OleDbCommand(SqlPr, Database2.DbConn)
            ' Appending an empty string turns a Nothing or DBNull result into "", so Val yields 0;
            ' a stored "3" yields 3. A value outside the Short range throws, and the outer handler
            ' shows the message.
            AppSettings.R_Marhalah = CShort(Val(CmdMarh.ExecuteScalar & String.Empty))
            CmdMarh.Dispose()

            ' A negative stored value selects the first entry. An index past the item count
            ' throws, and the error is swallowed so the selection stays as it was.
            If Val(AppSettings.R_Marhalah) < 0 Then
                SofoofComboBox.SelectedIndex = 0
            Else
                Try
                    SofoofComboBox.SelectedIndex = Val(AppSettings.R_Marhalah)

                Catch ex As Exception

                End Try
            End If

            Try
                ' The previous path is restored only when it was swapped out above.
                If Address <> String.Empty Then

                    Database2.SetConnectionState(ConnectionState.Closed)
                    Database2.DatabasePath = oldfilename
                    Database2.ConnectionString = String.Format(Database2.JetConnectionFormat, oldfilename)
                    Database2.DbConn.ConnectionString = Database2.ConnectionString
                End If
            Catch ex As Exception
            End Try
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub


    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click

        Dim newDbAddress As String = PathTextBox.Text.Trim

        Try
            Try
                ' With an empty path, the currently configured file is opened instead, and the
                ' user is asked for a path further down.
                If newDbAddress <> String.Empty Then

                    Try
                        Database2.SetConnectionState(ConnectionState.Closed)
                    Catch ex As Exception

                    End Try
                    Database2.DatabasePath = newDbAddress
                    Database2.ConnectionString = String.Format(Database2.JetConnectionFormat, newDbAddress)
                    Database2.DbConn.ConnectionString = Database2.ConnectionString
                End If

                Database2.SetConnectionState(ConnectionState.Open)
            Catch ex As Exception
                MessageBox.Show(String.Format(ErrorOpeningDatabase, CaptionShowing, IIf(newDbAddress = String.Empty, Database2.DatabasePath, newDbAddress)), CaptionShowing, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            End Try

            SaveButton.Enabled = True
            SaveButton.Text = "در حال ایجاد پایگاه اطلاعاتی"
            MainToolStrip.Refresh()
            Me.Refresh()
            ' The user is told to pick a path and the dialog is shown, then the handler returns,
            ' so OK must be pressed again.
            If newDbAddress = String.Empty Then
                MessageBox.Show(notepathdatabase, String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign Or MessageBoxOptions.RtlReading)
                FileDialog.ShowDialog()
                Exit Sub
            End If

            ' The combo text becomes the database name that is formatted into the copy command.
            Dim databaseName As String = GenderComboBox.Text
            ' The copy and the path update run on the target connection, not on DbConn.
            Database2.SetTargetConnectionState(ConnectionState.Open)


            Dim cmd As OleDbCommand = New OleDbCommand(String.Format(CopyDatabase, databaseName), Database2.DbConnTarget)
            cmd.ExecuteNonQuery()
            cmd.Dispose()
            Dim cmd2 As New OleDbCommand(String.Format(UpdateSenter, newDbAddress), Database2.DbConnTarget)
            cmd2.ExecuteNonQuery()
            ' Settings are updated only after both commands have succeeded, so a failed command
            ' leaves the stored name and path unchanged.
            AppSettings.DatabaseName = databaseName
            AppSettings.NewDatabaseAddress = newDbAddress
            Database2.DatabasePath = newDbAddress
            ' The combo index is persisted as the level value that LoadMarhalah later reads back.
            SettingsProvider.GetSettings().R_Marhalah = SofoofComboBox.SelectedIndex
            SettingsProvider.GetSettings().Save()
            MessageBox.Show("پایگاه اطلاعاتی با موفقیت ایجاد شد.", "دستور شما انجام شد.", MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign Or MessageBoxOptions.RtlReading)
            SaveButton.Text = "ذخیره تنظیمات"
            Me.Refresh()
            ' Setting DialogResult on a modal form closes it with OK.
            Me.DialogResult = Windows.Forms.DialogResult.OK


        Catch ex As Exception
            ' After any failure the button text is restored and the error is shown, while the form
            ' stays open.
            SaveButton.Enabled = True
            SaveButton.Text = "ذخیره تنظیمات"
            Me.Refresh()
            MsgBox(ex.Message)
        End Try


        ' This block runs after success and after a caught failure, but not after the early Exit
        ' Sub returns. Adding a full-control rule for the current user merges it into the existing
        ' ACL, and errors are ignored.
        Try
            Dim fileInfo As System.IO.FileInfo = New System.IO.FileInfo(newDbAddress)
            Dim sid As System.Security.Principal.SecurityIdentifier = System.Security.Principal.WindowsIdentity.GetCurrent().User
            Dim fileSecurity As System.Security.AccessControl.FileSecurity = fileInfo.GetAccessControl
            Dim accessRule As System.Security.AccessControl.AccessRule = New System.Security.AccessControl.FileSystemAccessRule(sid, System.Security.AccessControl.FileSystemRights.FullControl, System.Security.AccessControl.AccessControlType.Allow)
            Dim result As Boolean
            fileSecurity.ModifyAccessRule(System.Security.AccessControl.AccessControlModification.Add, accessRule, result)
            fileInfo.SetAccessControl(fileSecurity)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub GenderComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles GenderComboBox.SelectedIndexChanged
    End Sub

    Private Sub BrowseButton_Click(sender As Object, e As EventArgs) Handles BrowseButton.Click
        If FileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim FileName As String = FileDialog.FileName
        ' A path made only of whitespace is treated as no selection.
        If FileName.Trim() = String.Empty Then Exit Sub
        PathTextBox.Text = FileName

        Try

            Dim fileInfo As System.IO.FileInfo = New System.IO.FileInfo(FileName)
            Dim sid As System.Security.Principal.SecurityIdentifier = System.Security.Principal.WindowsIdentity.GetCurrent().User
            Dim fileSecurity As System.Security.AccessControl.FileSecurity = fileInfo.GetAccessControl
            Dim accessRule As System.Security.AccessControl.AccessRule = New System.Security.AccessControl.FileSystemAccessRule(sid, System.Security.AccessControl.FileSystemRights.FullControl, System.Security.AccessControl.AccessControlType.Allow)
            Dim result As Boolean
            fileSecurity.ModifyAccessRule(System.Security.AccessControl.AccessControlModification.Add, accessRule, result)
            fileInfo.SetAccessControl(fileSecurity)

        Catch ex As Exception

        End Try
        ' The level value is read after the access change, so the preselection reflects the chosen
        ' file.
        LoadMarhalah(FileName)
    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
