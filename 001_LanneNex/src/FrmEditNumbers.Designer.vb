<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEditNumbers
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.ColstName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Colnumberh = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ColMobile = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ColEdited = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ColumnSafNAme = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ColumnFasel = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.BtnUpload = New System.Windows.Forms.Button
        Me.chlAllSofoof = New System.Windows.Forms.CheckBox
        Me.chkAllFosool = New System.Windows.Forms.CheckBox
        Me.cmbFosool = New System.Windows.Forms.ComboBox
        Me.CmbSofoof = New System.Windows.Forms.ComboBox
        Me.ButSearch = New System.Windows.Forms.Button
        Me.txtNumber = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lblSend = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.PicEdit = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PicEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.BackgroundColor = My.MySettings.Default.GridBackColor
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColstName, Me.Colnumberh, Me.ColMobile, Me.ColEdited, Me.ColumnSafNAme, Me.ColumnFasel})
        Me.DataGridView1.DataBindings.Add(New System.Windows.Forms.Binding("GridColor", My.MySettings.Default, "GridBackColor", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle4
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(3, 16)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(380, 246)
        Me.DataGridView1.TabIndex = 1
        '
        'ColstName
        '
        Me.ColstName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ColstName.DataPropertyName = "Number"
        Me.ColstName.HeaderText = "شماره"
        Me.ColstName.Name = "ColstName"
        Me.ColstName.ReadOnly = True
        '
        'Colnumberh
        '
        Me.Colnumberh.DataPropertyName = "idID"
        Me.Colnumberh.HeaderText = "idID"
        Me.Colnumberh.Name = "Colnumberh"
        Me.Colnumberh.Visible = False
        '
        'ColMobile
        '
        Me.ColMobile.DataPropertyName = "sare_name"
        Me.ColMobile.HeaderText = "صارع"
        Me.ColMobile.Name = "ColMobile"
        Me.ColMobile.Width = 120
        '
        'ColEdited
        '
        Me.ColEdited.HeaderText = "DataGridViewTextBoxColumn4"
        Me.ColEdited.Name = "ColEdited"
        Me.ColEdited.Visible = False
        '
        'ColumnSafNAme
        '
        Me.ColumnSafNAme.DataPropertyName = "name"
        Me.ColumnSafNAme.HeaderText = "نام"
        Me.ColumnSafNAme.Name = "ColumnSafNAme"
        Me.ColumnSafNAme.Visible = False
        '
        'ColumnFasel
        '
        Me.ColumnFasel.DataPropertyName = "notic"
        Me.ColumnFasel.HeaderText = "نکته"
        Me.ColumnFasel.Name = "ColumnFasel"
        Me.ColumnFasel.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BtnUpload)
        Me.GroupBox1.Controls.Add(Me.chlAllSofoof)
        Me.GroupBox1.Controls.Add(Me.chkAllFosool)
        Me.GroupBox1.Controls.Add(Me.cmbFosool)
        Me.GroupBox1.Controls.Add(Me.CmbSofoof)
        Me.GroupBox1.Controls.Add(Me.ButSearch)
        Me.GroupBox1.Controls.Add(Me.txtNumber)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.txtName)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(93, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(386, 159)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "جستجو"
        '
        'BtnUpload
        '
        Me.BtnUpload.Location = New System.Drawing.Point(60, 123)
        Me.BtnUpload.Name = "BtnUpload"
        Me.BtnUpload.Size = New System.Drawing.Size(120, 23)
        Me.BtnUpload.TabIndex = 56
        Me.BtnUpload.Text = "همگام سازی"
        Me.BtnUpload.UseVisualStyleBackColor = True
        '
        'chlAllSofoof
        '
        Me.chlAllSofoof.AutoSize = True
        Me.chlAllSofoof.Checked = True
        Me.chlAllSofoof.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chlAllSofoof.Location = New System.Drawing.Point(245, 21)
        Me.chlAllSofoof.Name = "chlAllSofoof"
        Me.chlAllSofoof.Size = New System.Drawing.Size(93, 17)
        Me.chlAllSofoof.TabIndex = 55
        Me.chlAllSofoof.Text = "همه سطوف"
        Me.chlAllSofoof.UseVisualStyleBackColor = True
        '
        'chkAllFosool
        '
        Me.chkAllFosool.AutoSize = True
        Me.chkAllFosool.Checked = True
        Me.chkAllFosool.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAllFosool.Location = New System.Drawing.Point(245, 46)
        Me.chkAllFosool.Name = "chkAllFosool"
        Me.chkAllFosool.Size = New System.Drawing.Size(93, 17)
        Me.chkAllFosool.TabIndex = 54
        Me.chkAllFosool.Text = "همه فصول"
        Me.chkAllFosool.UseVisualStyleBackColor = True
        '
        'cmbFosool
        '
        Me.cmbFosool.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmbFosool.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbFosool.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFosool.Enabled = False
        Me.cmbFosool.Location = New System.Drawing.Point(60, 44)
        Me.cmbFosool.Name = "cmbFosool"
        Me.cmbFosool.Size = New System.Drawing.Size(179, 21)
        Me.cmbFosool.TabIndex = 52
        '
        'CmbSofoof
        '
        Me.CmbSofoof.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CmbSofoof.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CmbSofoof.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbSofoof.Enabled = False
        Me.CmbSofoof.Location = New System.Drawing.Point(60, 19)
        Me.CmbSofoof.Name = "CmbSofoof"
        Me.CmbSofoof.Size = New System.Drawing.Size(179, 21)
        Me.CmbSofoof.TabIndex = 53
        '
        'ButSearch
        '
        Me.ButSearch.Location = New System.Drawing.Point(186, 123)
        Me.ButSearch.Name = "ButSearch"
        Me.ButSearch.Size = New System.Drawing.Size(52, 23)
        Me.ButSearch.TabIndex = 2
        Me.ButSearch.Text = "جستجو"
        Me.ButSearch.UseVisualStyleBackColor = True
        '
        'txtNumber
        '
        Me.txtNumber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtNumber.Location = New System.Drawing.Point(60, 97)
        Me.txtNumber.Name = "txtNumber"
        Me.txtNumber.Size = New System.Drawing.Size(179, 20)
        Me.txtNumber.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(245, 99)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "جستجو در شماره:"
        '
        'txtName
        '
        Me.txtName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtName.Location = New System.Drawing.Point(60, 71)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(179, 20)
        Me.txtName.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(245, 78)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "جستجو در نام:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.DataGridView1)
        Me.GroupBox2.Location = New System.Drawing.Point(93, 171)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(386, 265)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "شماره ها"
        '
        'lblSend
        '
        Me.lblSend.AutoSize = True
        Me.lblSend.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSend.Location = New System.Drawing.Point(20, 186)
        Me.lblSend.Name = "lblSend"
        Me.lblSend.Size = New System.Drawing.Size(45, 13)
        Me.lblSend.TabIndex = 28
        Me.lblSend.Text = "جستجو"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Label7.Location = New System.Drawing.Point(5, 281)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(76, 13)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "ثبت تغییرات"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.AntiqueWhite
        Me.Panel1.Controls.Add(Me.PicEdit)
        Me.Panel1.Controls.Add(Me.PictureBox3)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.lblSend)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(87, 464)
        Me.Panel1.TabIndex = 40
        '
        'PicEdit
        '
        Me.PicEdit.BackColor = System.Drawing.Color.Transparent
        Me.PicEdit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicEdit.Image = ImageResources.GetSearchImage()
        Me.PicEdit.Location = New System.Drawing.Point(18, 132)
        Me.PicEdit.Name = "PicEdit"
        Me.PicEdit.Size = New System.Drawing.Size(48, 48)
        Me.PicEdit.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicEdit.TabIndex = 35
        Me.PicEdit.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox3.Image = ImageResources.GetSaveImage()
        Me.PictureBox3.Location = New System.Drawing.Point(18, 227)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox3.TabIndex = 35
        Me.PictureBox3.TabStop = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 464)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(481, 22)
        Me.StatusStrip1.TabIndex = 41
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(352, 442)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(125, 13)
        Me.Label3.TabIndex = 42
        Me.Label3.Text = "تعداد شماره های مشخص:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Red
        Me.Label4.ForeColor = System.Drawing.Color.Yellow
        Me.Label4.Location = New System.Drawing.Point(310, 442)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 13)
        Me.Label4.TabIndex = 42
        Me.Label4.Text = "41654"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(190, 442)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(116, 13)
        Me.Label5.TabIndex = 42
        Me.Label5.Text = "شماره های معتبر دارای نام:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.LightGreen
        Me.Label6.ForeColor = System.Drawing.Color.Red
        Me.Label6.Location = New System.Drawing.Point(117, 442)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(67, 13)
        Me.Label6.TabIndex = 42
        Me.Label6.Text = "شماره معتبر"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(121, 157)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(265, 23)
        Me.ProgressBar1.TabIndex = 2
        Me.ProgressBar1.Visible = False
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "Number"
        Me.DataGridViewTextBoxColumn1.HeaderText = "شماره"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "idID"
        Me.DataGridViewTextBoxColumn2.HeaderText = "idID"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.Visible = False
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "sare_name"
        Me.DataGridViewTextBoxColumn3.HeaderText = "صارع"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Width = 150
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.Visible = False
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.DataPropertyName = "name"
        Me.DataGridViewTextBoxColumn5.HeaderText = "نام"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.Visible = False
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.DataPropertyName = "notic"
        Me.DataGridViewTextBoxColumn6.HeaderText = "نکته"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.Visible = False
        '
        'FrmEditNumbers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(481, 486)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "FrmEditNumbers"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ویرایش سطوف و فصول شماره ها"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PicEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButSearch As System.Windows.Forms.Button
    Friend WithEvents lblSend As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PicEdit As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chlAllSofoof As System.Windows.Forms.CheckBox
    Friend WithEvents chkAllFosool As System.Windows.Forms.CheckBox
    Friend WithEvents cmbFosool As System.Windows.Forms.ComboBox
    Friend WithEvents CmbSofoof As System.Windows.Forms.ComboBox
    Friend WithEvents BtnUpload As System.Windows.Forms.Button
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColstName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Colnumberh As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColMobile As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColEdited As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnSafNAme As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColumnFasel As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
