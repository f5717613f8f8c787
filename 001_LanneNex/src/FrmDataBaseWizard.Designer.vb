<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDataBaseWizard
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDataBaseWizard))
        Me.MainToolStrip = New System.Windows.Forms.ToolStrip()
        Me.SaveButton = New System.Windows.Forms.ToolStripButton()
        Me.MainToolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitButton = New System.Windows.Forms.ToolStripButton()
        Me.InfoLabel = New System.Windows.Forms.Label()
        Me.StatusBar = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.GenderComboBox = New System.Windows.Forms.ComboBox()
        Me.BrowseButton = New System.Windows.Forms.Button()
        Me.PathTextBox = New System.Windows.Forms.TextBox()
        Me.DatabaseLabel = New System.Windows.Forms.Label()
        Me.FileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.PathErrorLabel = New System.Windows.Forms.Label()
        Me.NameErrorLabel = New System.Windows.Forms.Label()
        Me.ConnectionErrorLabel = New System.Windows.Forms.Label()
        Me.SofoofComboBox = New System.Windows.Forms.ComboBox()
        Me.TypeLabel = New System.Windows.Forms.Label()
        Me.HeaderLabel = New System.Windows.Forms.Label()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.TopDivider = New System.Windows.Forms.Label()
        Me.BottomDivider = New System.Windows.Forms.Label()
        Me.MainToolStrip.SuspendLayout()
        Me.StatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainToolStrip
        '
        Me.MainToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MainToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveButton, Me.MainToolStripSeparator, Me.ExitButton})
        Me.MainToolStrip.Location = New System.Drawing.Point(277, 244)
        Me.MainToolStrip.Name = "ToolStrip1"
        Me.MainToolStrip.Size = New System.Drawing.Size(159, 25)
        Me.MainToolStrip.TabIndex = 0
        Me.MainToolStrip.Text = "ToolStrip1"
        Me.MainToolStrip.Visible = False
        '
        'SaveButton
        '
        Me.SaveButton.Enabled = False
        Me.SaveButton.Image = CType(ImageResources.SaveImage, System.Drawing.Image)
        Me.SaveButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveButton.Name = "btnSave"
        Me.SaveButton.Size = New System.Drawing.Size(83, 22)
        Me.SaveButton.Text = "ذخیره تنظیمات"
        '
        'MainToolStripSeparator
        '
        Me.MainToolStripSeparator.Name = "ToolStripSeparator1"
        Me.MainToolStripSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'ExitButton
        '
        Me.ExitButton.Image = CType(ImageResources.ExitImage, System.Drawing.Image)
        Me.ExitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExitButton.Name = "btnExit"
        Me.ExitButton.Size = New System.Drawing.Size(58, 22)
        Me.ExitButton.Text = "Cancel"
        '
        'InfoLabel
        '
        Me.InfoLabel.AutoSize = True
        Me.InfoLabel.BackColor = System.Drawing.Color.Transparent
        Me.InfoLabel.ForeColor = System.Drawing.Color.Blue
        Me.InfoLabel.Location = New System.Drawing.Point(345, 167)
        Me.InfoLabel.Name = "Label2"
        Me.InfoLabel.Size = New System.Drawing.Size(98, 13)
        Me.InfoLabel.TabIndex = 16
        Me.InfoLabel.Text = "سامانه استان تحت : "
        '
        'StatusBar
        '
        Me.StatusBar.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel})
        Me.StatusBar.Location = New System.Drawing.Point(30, 244)
        Me.StatusBar.Name = "StatusStrip1"
        Me.StatusBar.Size = New System.Drawing.Size(202, 22)
        Me.StatusBar.TabIndex = 18
        Me.StatusBar.Text = "StatusStrip1"
        Me.StatusBar.Visible = False
        '
        'StatusLabel
        '
        Me.StatusLabel.ForeColor = System.Drawing.Color.Navy
        Me.StatusLabel.Name = "ToolStripStatusLabel1"
        Me.StatusLabel.Size = New System.Drawing.Size(107, 17)
        Me.StatusLabel.Text = "فایل در حال ساخت"
        Me.StatusLabel.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        Me.StatusLabel.Visible = False
        '
        'GenderComboBox
        '
        Me.GenderComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GenderComboBox.FormattingEnabled = True
        Me.GenderComboBox.Items.AddRange(New Object() {"کارگاه", "ادارات"})
        Me.GenderComboBox.Location = New System.Drawing.Point(86, 163)
        Me.GenderComboBox.Name = "cboGender"
        Me.GenderComboBox.Size = New System.Drawing.Size(253, 21)
        Me.GenderComboBox.TabIndex = 17
        '
        'BrowseButton
        '
        Me.BrowseButton.Image = CType(ImageResources._34, System.Drawing.Image)
        Me.BrowseButton.Location = New System.Drawing.Point(52, 87)
        Me.BrowseButton.Name = "Button1"
        Me.BrowseButton.Size = New System.Drawing.Size(28, 20)
        Me.BrowseButton.TabIndex = 20
        Me.BrowseButton.UseVisualStyleBackColor = True
        '
        'PathTextBox
        '
        Me.PathTextBox.BackColor = System.Drawing.Color.PeachPuff
        Me.PathTextBox.Location = New System.Drawing.Point(86, 84)
        Me.PathTextBox.Name = "txtPath"
        Me.PathTextBox.ReadOnly = True
        Me.PathTextBox.Size = New System.Drawing.Size(253, 20)
        Me.PathTextBox.TabIndex = 17
        Me.PathTextBox.Text = "فایلی انتخاب نشده است."
        '
        'DatabaseLabel
        '
        Me.DatabaseLabel.AutoSize = True
        Me.DatabaseLabel.BackColor = System.Drawing.Color.Transparent
        Me.DatabaseLabel.ForeColor = System.Drawing.Color.Blue
        Me.DatabaseLabel.Location = New System.Drawing.Point(345, 87)
        Me.DatabaseLabel.Name = "Label1"
        Me.DatabaseLabel.Size = New System.Drawing.Size(96, 13)
        Me.DatabaseLabel.TabIndex = 16
        Me.DatabaseLabel.Text = "آدرس فایل جدید : "
        '
        'FileDialog
        '
        Me.FileDialog.Filter = "Jalsanor SMS DataBase|*.sdf"
        '
        'PathErrorLabel
        '
        Me.PathErrorLabel.AutoSize = True
        Me.PathErrorLabel.BackColor = System.Drawing.Color.Transparent
        Me.PathErrorLabel.ForeColor = System.Drawing.Color.Red
        Me.PathErrorLabel.Location = New System.Drawing.Point(336, 113)
        Me.PathErrorLabel.Name = "Label3"
        Me.PathErrorLabel.Size = New System.Drawing.Size(49, 13)
        Me.PathErrorLabel.TabIndex = 16
        Me.PathErrorLabel.Text = "(*اختیاری)"
        '
        'NameErrorLabel
        '
        Me.NameErrorLabel.AutoSize = True
        Me.NameErrorLabel.BackColor = System.Drawing.Color.Transparent
        Me.NameErrorLabel.ForeColor = System.Drawing.Color.Red
        Me.NameErrorLabel.Location = New System.Drawing.Point(62, 113)
        Me.NameErrorLabel.Name = "Label4"
        Me.NameErrorLabel.Size = New System.Drawing.Size(270, 13)
        Me.NameErrorLabel.TabIndex = 16
        Me.NameErrorLabel.Text = "در صورت صلاح مدیر ، از اطلاعات قبلی استفاده شود."
        '
        'ConnectionErrorLabel
        '
        Me.ConnectionErrorLabel.AutoSize = True
        Me.ConnectionErrorLabel.BackColor = System.Drawing.Color.Transparent
        Me.ConnectionErrorLabel.ForeColor = System.Drawing.Color.Red
        Me.ConnectionErrorLabel.Location = New System.Drawing.Point(202, 136)
        Me.ConnectionErrorLabel.Name = "Label5"
        Me.ConnectionErrorLabel.Size = New System.Drawing.Size(120, 13)
        Me.ConnectionErrorLabel.TabIndex = 16
        Me.ConnectionErrorLabel.Text = "فایلی انتخاب نشده است."
        '
        'SofoofComboBox
        '
        Me.SofoofComboBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SofoofComboBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.SofoofComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SofoofComboBox.Items.AddRange(New Object() {"مدیریت ارشد نیروی انتظامی داراب", "مدیریت ارشد نیروی انتظامی فسا", "مدیریت ارشد نیروی انتظامی استهبان", "مدیریت ارشد نیروی انتظامی شیراز"})
        Me.SofoofComboBox.Location = New System.Drawing.Point(86, 206)
        Me.SofoofComboBox.Name = "CmbSofoof"
        Me.SofoofComboBox.Size = New System.Drawing.Size(253, 21)
        Me.SofoofComboBox.TabIndex = 17
        '
        'TypeLabel
        '
        Me.TypeLabel.AutoSize = True
        Me.TypeLabel.BackColor = System.Drawing.Color.Transparent
        Me.TypeLabel.ForeColor = System.Drawing.Color.Blue
        Me.TypeLabel.Location = New System.Drawing.Point(345, 209)
        Me.TypeLabel.Name = "Label6"
        Me.TypeLabel.Size = New System.Drawing.Size(106, 13)
        Me.TypeLabel.TabIndex = 16
        Me.TypeLabel.Text = "ماخذ /سرجمع ( آمار )"
        '
        'HeaderLabel
        '
        Me.HeaderLabel.AutoSize = True
        Me.HeaderLabel.BackColor = System.Drawing.Color.Transparent
        Me.HeaderLabel.Font = New System.Drawing.Font("B Titr", 12.0!, System.Drawing.FontStyle.Bold)
        Me.HeaderLabel.ForeColor = System.Drawing.Color.Navy
        Me.HeaderLabel.Location = New System.Drawing.Point(151, 31)
        Me.HeaderLabel.Name = "Label7"
        Me.HeaderLabel.Size = New System.Drawing.Size(169, 19)
        Me.HeaderLabel.TabIndex = 16
        Me.HeaderLabel.Text = "ایجاد پایگاه اطلاعاتی جدید"
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(257, 249)
        Me.OkButton.Name = "BtnOk"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 20
        Me.OkButton.Text = "ok"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.Location = New System.Drawing.Point(151, 249)
        Me.CancelButton.Name = "BtnCancel"
        Me.CancelButton.Size = New System.Drawing.Size(100, 23)
        Me.CancelButton.TabIndex = 20
        Me.CancelButton.Text = "لغو عملیات"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'TopDivider
        '
        Me.TopDivider.BackColor = System.Drawing.Color.Blue
        Me.TopDivider.ForeColor = System.Drawing.Color.Blue
        Me.TopDivider.Location = New System.Drawing.Point(4, 70)
        Me.TopDivider.Name = "Label8"
        Me.TopDivider.Size = New System.Drawing.Size(500, 1)
        Me.TopDivider.TabIndex = 16
        Me.TopDivider.Text = "سامانه استان تحت : "
        '
        'BottomDivider
        '
        Me.BottomDivider.BackColor = System.Drawing.Color.Blue
        Me.BottomDivider.ForeColor = System.Drawing.Color.Blue
        Me.BottomDivider.Location = New System.Drawing.Point(-12, 236)
        Me.BottomDivider.Name = "Label9"
        Me.BottomDivider.Size = New System.Drawing.Size(500, 1)
        Me.BottomDivider.TabIndex = 21
        Me.BottomDivider.Text = "سامانه استان تحت : "
        '
        'FrmDataBaseWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightGray
        Me.BackgroundImage = CType(ImageResources._17__2_, System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(476, 294)
        Me.Controls.Add(Me.BottomDivider)
        Me.Controls.Add(Me.SofoofComboBox)
        Me.Controls.Add(Me.GenderComboBox)
        Me.Controls.Add(Me.TypeLabel)
        Me.Controls.Add(Me.BrowseButton)
        Me.Controls.Add(Me.TopDivider)
        Me.Controls.Add(Me.InfoLabel)
        Me.Controls.Add(Me.PathTextBox)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.DatabaseLabel)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.ConnectionErrorLabel)
        Me.Controls.Add(Me.NameErrorLabel)
        Me.Controls.Add(Me.HeaderLabel)
        Me.Controls.Add(Me.PathErrorLabel)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.MainToolStrip)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmDataBaseWizard"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ایجاد پایگاه اطلاعاتی جدید"
        Me.TransparencyKey = System.Drawing.Color.LightGray
        Me.MainToolStrip.ResumeLayout(False)
        Me.MainToolStrip.PerformLayout()
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MainToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents SaveButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents MainToolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents StatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents DatabaseLabel As System.Windows.Forms.Label
    Friend WithEvents FileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents PathTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents PathErrorLabel As System.Windows.Forms.Label
    Friend WithEvents NameErrorLabel As System.Windows.Forms.Label
    Friend WithEvents ConnectionErrorLabel As System.Windows.Forms.Label
    Friend WithEvents GenderComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents TypeLabel As System.Windows.Forms.Label
    Friend WithEvents SofoofComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents HeaderLabel As System.Windows.Forms.Label
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend Shadows WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents TopDivider As System.Windows.Forms.Label
    Friend WithEvents BottomDivider As System.Windows.Forms.Label
End Class
