<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.DatabaseButton = New System.Windows.Forms.PictureBox()
        Me.ProxyButton = New System.Windows.Forms.PictureBox()
        Me.DatabaseLabel = New System.Windows.Forms.Label()
        Me.ProxyLabel = New System.Windows.Forms.Label()
        Me.HelpToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.EditNumbersButton = New System.Windows.Forms.PictureBox()
        Me.LogoPictureBox = New System.Windows.Forms.PictureBox()
        Me.UserNameLabel = New System.Windows.Forms.Label()
        Me.CreditsLabel = New System.Windows.Forms.Label()
        Me.DateLabel = New System.Windows.Forms.Label()
        Me.EditNumbersLabel = New System.Windows.Forms.Label()
        Me.UpdateWorker = New System.ComponentModel.BackgroundWorker()
        Me.SenderNameLabel = New System.Windows.Forms.Label()
        Me.SpecialSmsButton = New System.Windows.Forms.PictureBox()
        Me.SpecialSmsLabel = New System.Windows.Forms.Label()
        CType(Me.DatabaseButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProxyButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EditNumbersButton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpecialSmsButton, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DatabaseButton
        '
        Me.DatabaseButton.BackColor = System.Drawing.Color.Transparent
        Me.DatabaseButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.DatabaseButton.Image = Global.ImageResources._Database
        Me.DatabaseButton.Location = New System.Drawing.Point(526, 115)
        Me.DatabaseButton.Name = "DatabaseButton"
        Me.DatabaseButton.Size = New System.Drawing.Size(64, 64)
        Me.DatabaseButton.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.DatabaseButton.TabIndex = 3
        Me.DatabaseButton.TabStop = False
        Me.HelpToolTip.SetToolTip(Me.DatabaseButton, "تنظیمات پایگاه داده")
        '
        'ProxyButton
        '
        Me.ProxyButton.BackColor = System.Drawing.Color.Transparent
        Me.ProxyButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ProxyButton.Image = Global.ImageResources.FindDatabase
        Me.ProxyButton.Location = New System.Drawing.Point(422, 115)
        Me.ProxyButton.Name = "ProxyButton"
        Me.ProxyButton.Size = New System.Drawing.Size(64, 64)
        Me.ProxyButton.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.ProxyButton.TabIndex = 3
        Me.ProxyButton.TabStop = False
        Me.HelpToolTip.SetToolTip(Me.ProxyButton, "جستجو در پایگاه داده")
        '
        'DatabaseLabel
        '
        Me.DatabaseLabel.AutoSize = True
        Me.DatabaseLabel.BackColor = System.Drawing.Color.Transparent
        Me.DatabaseLabel.Location = New System.Drawing.Point(500, 188)
        Me.DatabaseLabel.Name = "DatabaseLabel"
        Me.DatabaseLabel.Size = New System.Drawing.Size(107, 13)
        Me.DatabaseLabel.TabIndex = 7
        Me.DatabaseLabel.Text = "تنظیمات پایگاه داده"
        '
        'ProxyLabel
        '
        Me.ProxyLabel.AutoSize = True
        Me.ProxyLabel.BackColor = System.Drawing.Color.Transparent
        Me.ProxyLabel.Location = New System.Drawing.Point(406, 188)
        Me.ProxyLabel.Name = "ProxyLabel"
        Me.ProxyLabel.Size = New System.Drawing.Size(94, 13)
        Me.ProxyLabel.TabIndex = 7
        Me.ProxyLabel.Text = "جستجو در پایگاه داده"
        '
        'EditNumbersButton
        '
        Me.EditNumbersButton.BackColor = System.Drawing.Color.Transparent
        Me.EditNumbersButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.EditNumbersButton.Image = Global.ImageResources.email
        Me.EditNumbersButton.Location = New System.Drawing.Point(326, 115)
        Me.EditNumbersButton.Name = "EditNumbersButton"
        Me.EditNumbersButton.Size = New System.Drawing.Size(64, 64)
        Me.EditNumbersButton.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.EditNumbersButton.TabIndex = 15
        Me.EditNumbersButton.TabStop = False
        Me.HelpToolTip.SetToolTip(Me.EditNumbersButton, "ارسال پیام اس ام اس به معلمین")
        '
        'LogoPictureBox
        '
        Me.LogoPictureBox.BackColor = System.Drawing.Color.Transparent
        Me.LogoPictureBox.Image = Global.ImageResources.Logo
        Me.LogoPictureBox.Location = New System.Drawing.Point(12, 30)
        Me.LogoPictureBox.Name = "LogoPictureBox"
        Me.LogoPictureBox.Size = New System.Drawing.Size(194, 212)
        Me.LogoPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.LogoPictureBox.TabIndex = 17
        Me.LogoPictureBox.TabStop = False
        Me.HelpToolTip.SetToolTip(Me.LogoPictureBox, "لوگوی دبیرستان غیرانتفاعی سلام")
        '
        'UserNameLabel
        '
        Me.UserNameLabel.BackColor = System.Drawing.Color.Transparent
        Me.UserNameLabel.Font = New System.Drawing.Font("B Mitra", 12.0!, System.Drawing.FontStyle.Bold)
        Me.UserNameLabel.ForeColor = System.Drawing.Color.MidnightBlue
        Me.UserNameLabel.Location = New System.Drawing.Point(121, 244)
        Me.UserNameLabel.Name = "UserNameLabel"
        Me.UserNameLabel.Size = New System.Drawing.Size(473, 19)
        Me.UserNameLabel.TabIndex = 6
        Me.UserNameLabel.Text = "نام کاربری:"
        '
        'CreditsLabel
        '
        Me.CreditsLabel.BackColor = System.Drawing.Color.Transparent
        Me.CreditsLabel.Font = New System.Drawing.Font("B Mitra", 12.0!, System.Drawing.FontStyle.Bold)
        Me.CreditsLabel.ForeColor = System.Drawing.Color.MidnightBlue
        Me.CreditsLabel.Location = New System.Drawing.Point(121, 273)
        Me.CreditsLabel.Name = "CreditsLabel"
        Me.CreditsLabel.Size = New System.Drawing.Size(473, 19)
        Me.CreditsLabel.TabIndex = 6
        Me.CreditsLabel.Text = "اعتبار باقیمانده:"
        '
        'DateLabel
        '
        Me.DateLabel.BackColor = System.Drawing.Color.Transparent
        Me.DateLabel.Font = New System.Drawing.Font("B Mitra", 12.0!, System.Drawing.FontStyle.Bold)
        Me.DateLabel.ForeColor = System.Drawing.Color.MidnightBlue
        Me.DateLabel.Location = New System.Drawing.Point(121, 299)
        Me.DateLabel.Name = "DateLabel"
        Me.DateLabel.Size = New System.Drawing.Size(473, 19)
        Me.DateLabel.TabIndex = 6
        Me.DateLabel.Text = "تاریخ شمسی:"
        '
        'EditNumbersLabel
        '
        Me.EditNumbersLabel.AutoSize = True
        Me.EditNumbersLabel.BackColor = System.Drawing.Color.Transparent
        Me.EditNumbersLabel.Location = New System.Drawing.Point(319, 188)
        Me.EditNumbersLabel.Name = "EditNumbersLabel"
        Me.EditNumbersLabel.Size = New System.Drawing.Size(81, 13)
        Me.EditNumbersLabel.TabIndex = 14
        Me.EditNumbersLabel.Text = "ارسال پیامک ها"
        '
        'UpdateWorker
        '
        '
        'SenderNameLabel
        '
        Me.SenderNameLabel.BackColor = System.Drawing.Color.Transparent
        Me.SenderNameLabel.Font = New System.Drawing.Font("B Mitra", 12.0!, System.Drawing.FontStyle.Bold)
        Me.SenderNameLabel.ForeColor = System.Drawing.Color.MidnightBlue
        Me.SenderNameLabel.Location = New System.Drawing.Point(121, 321)
        Me.SenderNameLabel.Name = "SenderNameLabel"
        Me.SenderNameLabel.Size = New System.Drawing.Size(473, 19)
        Me.SenderNameLabel.TabIndex = 6
        Me.SenderNameLabel.Text = "فرستنده پیام:"
        '
        'SpecialSmsButton
        '
        Me.SpecialSmsButton.BackColor = System.Drawing.Color.Transparent
        Me.SpecialSmsButton.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SpecialSmsButton.Image = Global.ImageResources.Parents
        Me.SpecialSmsButton.Location = New System.Drawing.Point(237, 115)
        Me.SpecialSmsButton.Name = "SpecialSmsButton"
        Me.SpecialSmsButton.Size = New System.Drawing.Size(64, 64)
        Me.SpecialSmsButton.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.SpecialSmsButton.TabIndex = 19
        Me.SpecialSmsButton.TabStop = False
        Me.HelpToolTip.SetToolTip(Me.SpecialSmsButton, "ارسال پیام اس ام اس به معلمین")
        '
        'SpecialSmsLabel
        '
        Me.SpecialSmsLabel.AutoSize = True
        Me.SpecialSmsLabel.BackColor = System.Drawing.Color.Transparent
        Me.SpecialSmsLabel.Location = New System.Drawing.Point(230, 188)
        Me.SpecialSmsLabel.Name = "SpecialSmsLabel"
        Me.SpecialSmsLabel.Size = New System.Drawing.Size(93, 13)
        Me.SpecialSmsLabel.TabIndex = 18
        Me.SpecialSmsLabel.Text = "ارسال پیام به پدر"
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.ImageResources.MK
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(615, 355)
        Me.Controls.Add(Me.SpecialSmsButton)
        Me.Controls.Add(Me.SpecialSmsLabel)
        Me.Controls.Add(Me.LogoPictureBox)
        Me.Controls.Add(Me.EditNumbersButton)
        Me.Controls.Add(Me.EditNumbersLabel)
        Me.Controls.Add(Me.ProxyButton)
        Me.Controls.Add(Me.DatabaseButton)
        Me.Controls.Add(Me.DateLabel)
        Me.Controls.Add(Me.CreditsLabel)
        Me.Controls.Add(Me.SenderNameLabel)
        Me.Controls.Add(Me.UserNameLabel)
        Me.Controls.Add(Me.ProxyLabel)
        Me.Controls.Add(Me.DatabaseLabel)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "FrmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "برنامه مدیریت تلفن همراه دبیرستان سلام"
        Me.TransparencyKey = System.Drawing.SystemColors.Control
        CType(Me.DatabaseButton, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProxyButton, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EditNumbersButton, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpecialSmsButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DatabaseButton As System.Windows.Forms.PictureBox
    Friend WithEvents ProxyButton As System.Windows.Forms.PictureBox
    Friend WithEvents DatabaseLabel As System.Windows.Forms.Label
    Friend WithEvents ProxyLabel As System.Windows.Forms.Label
    Friend WithEvents HelpToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents UserNameLabel As System.Windows.Forms.Label
    Friend WithEvents CreditsLabel As System.Windows.Forms.Label
    Friend WithEvents DateLabel As System.Windows.Forms.Label
    Friend WithEvents EditNumbersButton As System.Windows.Forms.PictureBox
    Friend WithEvents EditNumbersLabel As System.Windows.Forms.Label
    Friend WithEvents UpdateWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents SenderNameLabel As System.Windows.Forms.Label
    Friend WithEvents LogoPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents SpecialSmsButton As System.Windows.Forms.PictureBox
    Friend WithEvents SpecialSmsLabel As System.Windows.Forms.Label

End Class
