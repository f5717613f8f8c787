' Searches rows of the LanneNex table over Database2's OleDb connection, lets the user correct
' mobile numbers in a grid, writes flagged rows back, and sends every row to the Groups and
' Contacts calls. LoadData builds a WHERE clause from two text boxes and two cascading combo
' boxes, binds the result and lets ChangeBackcolor paint rows with unusable numbers red.
' ReadSofoof fills the first combo, and each change of its selection makes ReadFosool refill the
' second. A cell edit sets the row's edited cell to "1", which SaveEditedMobiles uses to pick rows
' to update before it reloads. Upload runs SyncWithPanel on a worker thread that reports through
' invoke helpers marshalling back to the UI thread.
#Region "---------------------------- Imports ----------------------------"
Imports SMSManager
#End Region

Public Class FrmEditNumbers

#Region "----------------------------- Private Members ----------------------------"
    ''' <summary>
    ''' Parameterless signature that lets IncPercent and FinishedPercent re-enter themselves on the
    ''' UI thread.
    ''' </summary>
    Private Delegate Sub ProgressStepDelegate()
#End Region

    ''' <summary>
    ''' Filters are ANDed in a fixed order. For example, name "Ali", number "12", group id 3 and all
    ''' subgroups checked gives " name LIKE '%Ali%' AND notic LIKE '%12%' AND idID = 3 AND NOT (tand
    ''' IS  NULL)". With no filter at all the clause becomes "1=1", so the tand condition is added
    ''' only when some filter is set.
    ''' </summary>
    Public Sub LoadData()
        Try
            Dim whereClause As String = String.Empty
            If Me.txtName.Text.Trim <> String.Empty Then
                ' Doubling each single quote keeps typed text inside the SQL string literal.
                whereClause = String.Format(" name LIKE '%{0}%'", Me.txtName.Text.Trim.Replace("'", "''"))
            End If
            If Me.txtNumber.Text.Trim <> String.Empty AndAlso whereClause = String.Empty Then
                whereClause = String.Format("notic LIKE '%{0}%'", Me.txtNumber.Text.Trim.Replace("'", "''"))
            ElseIf Me.txtNumber.Text.Trim <> String.Empty AndAlso whereClause <> String.Empty Then
                whereClause += String.Format(" AND notic LIKE '%{0}%'", Me.txtNumber.Text.Trim.Replace("'", "''"))
            End If
            If Not Me.chlAllSofoof.Checked Then
                ' A missing selection converts to 0 and stops the search with a message. On form
                ' load this runs before ReadSofoof binds the combo.
                Dim idID As Short = Me.CmbSofoof.SelectedValue
                If idID = 0 Then
                    MessageBox.Show("لطفا سطوف خود را انتخاب کنید", "خطا", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign Or MessageBoxOptions.RtlReading)
                    Me.Refresh()
                    Exit Sub
                End If
                If whereClause = String.Empty Then
                    whereClause = " idID = " & idID
                Else
                    whereClause = String.Format("{0} AND idID = {1}", whereClause, idID)
                End If
            End If
            ' The subgroup filter compares notic to the second combo's value as an unquoted
            ' number, so it is added even when the number text box already filtered notic with
            ' LIKE.
            If Not Me.chkAllFosool.Checked Then
                If whereClause = String.Empty Then
                    whereClause = String.Format("notic = {0}", Me.cmbFosool.SelectedValue)
                Else
                    whereClause = String.Format("{0} AND notic = {1}", whereClause, Me.cmbFosool.SelectedValue)
                End If
            End If
            ' The button is disabled and relabelled while loading; every exit path below restores
            ' it.
            Me.ButSearch.Enabled = False
            Me.ButSearch.Text = "در حال بارگیری"
            Me.ButSearch.Refresh()
            Me.Refresh()
            If whereClause = String.Empty Then
                whereClause = "1=1"
            Else
                whereClause += " AND NOT (tand IS  NULL)"
            End If
            ' The empty NewNames and NewNotic columns give the grid columns to bind to. INT(notic)
            ' makes the sort numeric rather than textual.
            Dim strSql As String = "SELECT Number, sare_name, notic, mobile, edited,'' as NewNames, '' as NewNotic, idID, name FROM LanneNex where " & whereClause & " ORDER BY INT(notic)"
            Try
                Database2.SetConnectionState(ConnectionState.Open)
            Catch ex As Exception
                MessageBox.Show(String.Format(My.Resources.Strings.MsgNoSqlServerCenet, My.Resources.Strings.AddonSqlSrv, Database2.strConnectionServer), My.Resources.Strings.ErrConnecToSql, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Me.ButSearch.Enabled = True
                Me.ButSearch.Text = "جستجو"
                Exit Sub
            End Try
            Dim da As New OleDb.OleDbDataAdapter(strSql, Database2.DbConn)
            Dim dt As New DataTable
            da.Fill(dt)
            da.Dispose()
            Me.ButSearch.Text = "جستجو"
            Me.ButSearch.Enabled = True
            Me.DataGridView1.AutoGenerateColumns = False
            Me.DataGridView1.DataSource = dt
            ChangeBackcolor()
        Catch ex As Exception
            Me.ButSearch.Enabled = True
            Me.ButSearch.Text = "جستجو"
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub ButSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButSearch.Click
        LoadData()
    End Sub

    Private Sub FrmEditNumbers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        FormHelper.ApplyStyle(Me)
        LoadData()
        ReadSofoof()
    End Sub

#Region "----------------------------------- Filters --------------------------------------------"
    ''' <summary>
    ''' Binding the data source raises SelectedIndexChanged and therefore ReadFosool. Resetting
    ''' SelectedIndex to -1 afterwards leaves nothing selected, so the second combo is filled only
    ''' once the user picks a group. Any other error is swallowed.
    ''' </summary>
    Private Sub ReadSofoof()
        Try
            Me.Refresh()
            Try
                Database2.SetConnectionState(ConnectionState.Open)
            Catch ex As Exception
                MessageBox.Show(String.Format(My.Resources.Strings.MsgNoSqlServerCenet, My.Resources.Strings.AddonSqlSrv, Database2.strConnectionServer), My.Resources.Strings.ErrConnecToSql, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            End Try
            With Me.CmbSofoof
                .DataSource = GroupLists.Load()
                .DisplayMember = "name"
                .ValueMember = "id"
            End With
            Me.CmbSofoof.SelectedIndex = -1
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' A SelectedValue of Nothing compares as 0 and exits. A value that can't be compared with a
    ''' number, such as during binding, throws into the inner Catch and also exits.
    ''' </summary>
    Private Sub ReadFosool()
        Try
            Try
                If Me.CmbSofoof.SelectedValue <= 0 Then Exit Sub
            Catch ex As Exception : Exit Sub
            End Try
            Me.Refresh()
            Try
                Database2.SetConnectionState(ConnectionState.Open)
            Catch ex As Exception
                MessageBox.Show(String.Format(My.Resources.Strings.MsgNoSqlServerCenet, My.Resources.Strings.AddonSqlSrv, Database2.strConnectionServer), My.Resources.Strings.ErrConnecToSql, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                Exit Sub
            End Try
            With Me.cmbFosool
                .DataSource = GroupLists.Load(CInt(Me.CmbSofoof.SelectedValue))
                .DisplayMember = "name"
                .ValueMember = "id"
            End With
        Catch ex As Exception
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Repaints every row after a load. The colour depends only on whether mobileNumber is empty
    ''' after being passed to Mobile.FilterNumbers, and any earlier green or red from editing is
    ''' replaced.
    ''' </summary>
    Private Sub ChangeBackcolor()
        Try
            Dim mobileNumber As String
            For Each dgr As DataGridViewRow In Me.DataGridView1.Rows
                mobileNumber = CStr(dgr.Cells(Me.ColMobile.Name).Value)
                Mobile.FilterNumbers(mobileNumber, False)
                If mobileNumber = String.Empty Then
                    Me.DataGridView1.Rows(dgr.Index).DefaultCellStyle.BackColor = Drawing.Color.Red
                Else
                    Me.DataGridView1.Rows(dgr.Index).DefaultCellStyle.BackColor = Drawing.Color.White
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Any finished edit flags the row with "1" in the edited column, whether or not the number is
    ''' usable. A row that was red and now holds a usable number turns light green to show it was
    ''' corrected.
    ''' </summary>
    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        Try
            Dim mobileNumber As String
            Dim dgr As DataGridViewRow = Me.DataGridView1.Rows(e.RowIndex)
            mobileNumber = CStr(dgr.Cells(Me.ColMobile.Name).Value)
            Mobile.FilterNumbers(mobileNumber, False)
            If mobileNumber = String.Empty Then
                dgr.DefaultCellStyle.BackColor = Drawing.Color.Red
                dgr.Cells(Me.ColEdited.Name).Value = "1"
            Else
                If dgr.DefaultCellStyle.BackColor = Drawing.Color.Red Then
                    dgr.DefaultCellStyle.BackColor = Drawing.Color.LightGreen
                Else
                    dgr.DefaultCellStyle.BackColor = Drawing.Color.White
                End If
                dgr.Cells(Me.ColEdited.Name).Value = "1"
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub PicEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicEdit.Click
        SaveEditedMobiles()
    End Sub
    ''' <summary>
    ''' Only rows whose edited cell reads as 1 are written. OleDb binds the ? placeholders by
    ''' position, so the two AddWithValue calls must stay in this order whatever names they carry.
    ''' Each row is its own command with no transaction, so an exception stops the loop after
    ''' earlier rows are already written, and shows the message.
    ''' </summary>
    Private Sub SaveEditedMobiles()
        Try
            Dim updated As Boolean = False
            For Each item As DataGridViewRow In Me.DataGridView1.Rows
                If Val(item.Cells(Me.ColEdited.Name).Value) = 1 Then
                    Database2.SetConnectionState(ConnectionState.Open)
                    Dim cmd As New OleDb.OleDbCommand
                    cmd.Connection = Database2.DbConn
                    With cmd
                        .CommandText = "Update LanneNex set sare_name = ? where number = ?"
                        .Parameters.AddWithValue("sare_name", item.Cells(Me.ColMobile.Name).Value)
                        .Parameters.AddWithValue("sare_name", item.Cells(Me.ColstName.Name).Value)
                        .ExecuteNonQuery()
                    End With
                    updated = True
                End If
            Next
            ' Reloading replaces the grid and its colours with what the database now holds, and it
            ' runs only if at least one row was written.
            If updated Then
                LoadData()
                MessageBox.Show("با موفقیت در پایگاه داده به روز شد", "به روز رسانی", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign Or MessageBoxOptions.RtlReading)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub chkAllFosool_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAllFosool.CheckedChanged
        Me.cmbFosool.Enabled = Not Me.chkAllFosool.Checked
    End Sub

    Private Sub chlAllSofoof_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chlAllSofoof.CheckedChanged
        Me.CmbSofoof.Enabled = Not Me.chlAllSofoof.Checked
    End Sub

    Private Sub CmbSofoof_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbSofoof.SelectedIndexChanged
        ReadFosool()
    End Sub

    Private Sub BtnUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUpload.Click
        Me.ProgressBar1.Visible = True
        Me.ProgressBar1.Value = 0
        ' IncPercent is called once for every row, skipped or not, so the bar reaches Maximum
        ' exactly when the loop ends; 50 rows give 50 steps.
        Me.ProgressBar1.Maximum = Me.DataGridView1.RowCount
        ' The worker reads the grid's rows, so search, edit and save wait until FinishedPercent.
        Me.GroupBox1.Enabled = False
        Me.GroupBox2.Enabled = False
        Me.Panel1.Enabled = False
        ' Runs on a worker thread, so every control update inside goes through the Invoke helpers
        ' below. A row that fails ends the sync, and its error is shown.
        Dim syncTask As Threading.Tasks.Task = Threading.Tasks.Task.Factory.StartNew(AddressOf SyncWithPanel)
        ' The continuation runs only if SyncWithPanel throws. It re-enables the form through
        ' FinishedPercent and reports the inner exception, because the task wraps it in an
        ' AggregateException.
        syncTask.ContinueWith(Sub(t)
                                  FinishedPercent()
                                  MsgBox(t.Exception.InnerException.Message, MsgBoxStyle.Critical, String.Empty)
                              End Sub, Threading.Tasks.TaskContinuationOptions.OnlyOnFaulted)
    End Sub
    ''' <summary>
    ''' A cell value that can't be assigned to a String, such as DBNull, is caught and leaves the
    ''' empty default, so that row is skipped as having no mobile number.
    ''' </summary>
    Private Sub SyncWithPanel()
        Dim subGroupId As Integer
        For Each dgr As DataGridViewRow In Me.DataGridView1.Rows
            Dim contactName As String = String.Empty, mobileNumber As String = String.Empty
            Try
                contactName = dgr.Cells(Me.ColstName.Name).Value
            Catch : End Try
            Try
                mobileNumber = dgr.Cells(Me.ColMobile.Name).Value
            Catch : End Try
            If mobileNumber = String.Empty Then
                IncPercent()
                ColoringRow(dgr.Index)
                Continue For
            Else
                Dim mainGroupName As String = dgr.Cells(Me.ColumnSafNAme.Name).Value.ToString
                Dim subGroupName As String = dgr.Cells(Me.ColumnFasel.Name).Value.ToString
                Dim mainGroupId As Integer

                ' Each answer is XML read into a DataSet. The id is taken from the third column of
                ' the first row of the first table, and the main group's id is passed on to create
                ' the subgroup. A non-numeric value there throws and faults the task.
                Dim answer As String = Groups.InsertMainGroup(mainGroupName, "گروه کاربران")
                Dim reader As IO.StringReader = New IO.StringReader(answer)
                Dim result As DataSet = New DataSet
                result.ReadXml(reader)
                mainGroupId = result.Tables(0).Rows.Item(0).Item(2).ToString
                answer = Groups.InsertSubGroup(mainGroupId, subGroupName, "گروه کاربران")
                reader = New IO.StringReader(answer)
                result = New DataSet
                result.ReadXml(reader)
                subGroupId = result.Tables(0).Rows.Item(0).Item(2).ToString

                ' The contact is filed under the subgroup id just obtained, with the row's mobile
                ' number and name.
                answer = Contacts.Insert(subGroupId.ToString, mobileNumber, "مخاطبین بدون عضویت", contactName)
                IncPercent()
                ColoringRow(dgr.Index)
            End If
        Next
        FinishedPercent()
        MsgBox("عملیات همگام سازی با موفقیت به پایان رسید", MsgBoxStyle.Information, String.Empty)
    End Sub

#Region "----------------------- Thread Safe -----------------------"
    ''' <summary>
    ''' Invoke is synchronous, so the worker waits until the step has been applied on the UI thread.
    ''' Pushing Value past Maximum throws, and the exception is swallowed.
    ''' </summary>
    Private Sub IncPercent()
        If Me.ProgressBar1.InvokeRequired Then
            Try
                Dim D As New ProgressStepDelegate(AddressOf IncPercent)
                Me.ProgressBar1.Invoke(D)
            Catch ex As Exception : End Try
        Else
            Try
                Me.ProgressBar1.Value += 1
            Catch ex As Exception : End Try
        End If
    End Sub
    Private Delegate Sub RowMarkDelegate(ByVal a As Integer)
    ''' <summary>
    ''' Marks a processed row beige and writes its 1-based position into the row header, so row
    ''' index 0 shows 1. The whole grid is refreshed after each row so that progress shows during
    ''' the sync.
    ''' </summary>
    Private Sub ColoringRow(ByVal Index As Integer)
        If Me.DataGridView1.InvokeRequired Then
            Try
                Dim D As New RowMarkDelegate(AddressOf ColoringRow)
                Me.DataGridView1.Invoke(D, New Object() {Index})
            Catch ex As Exception : End Try
        Else
            Try
                Me.DataGridView1.Rows(Index).DefaultCellStyle.BackColor = Drawing.Color.Beige
                Me.DataGridView1.Rows(Index).HeaderCell.Value = (Index + 1)
                Me.DataGridView1.Refresh()
            Catch ex As Exception : End Try
        End If
    End Sub

    ''' <summary>
    ''' Undoes what BtnUpload_Click disabled. It is reached both at the end of a completed sync and
    ''' from the fault continuation, so the form is unlocked either way.
    ''' </summary>
    Private Sub FinishedPercent()
        If Me.ProgressBar1.InvokeRequired Then
            Try
                Dim D As New ProgressStepDelegate(AddressOf FinishedPercent)
                Me.ProgressBar1.Invoke(D)
            Catch ex As Exception : End Try
        Else
            Try
                Me.ProgressBar1.Visible = False
                Me.GroupBox1.Enabled = True
                Me.GroupBox2.Enabled = True
                Me.Panel1.Enabled = True
            Catch ex As Exception : End Try
        End If
    End Sub
#End Region

#Region "------------------------------ Close -------------------------------------"
    ''' <summary>
    ''' Closes the form. An upload still running keeps its worker thread, whose invoke calls are
    ''' wrapped in Try blocks.
    ''' </summary>
    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        Me.Close()
    End Sub
#End Region
End Class
