<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSplashScreen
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
    Me.SplashPictureBox = New System.Windows.Forms.PictureBox()
    CType(Me.SplashPictureBox,System.ComponentModel.ISupportInitialize).BeginInit
    Me.SuspendLayout
    '
    'SplashPictureBox
    '
    Me.SplashPictureBox.BackColor = System.Drawing.Color.Transparent
    Me.SplashPictureBox.Image = CType(ImageResources.A(), System.Drawing.Image)
    Me.SplashPictureBox.Location = New System.Drawing.Point(0, 1)
    Me.SplashPictureBox.Name = "PictureBox12"
    Me.SplashPictureBox.Size = New System.Drawing.Size(220, 271)
    Me.SplashPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
    Me.SplashPictureBox.TabIndex = 18
    Me.SplashPictureBox.TabStop = false
    '
    'FrmSplashScreen
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.BackColor = System.Drawing.Color.Moccasin
    Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
    Me.ClientSize = New System.Drawing.Size(220, 273)
    Me.ControlBox = false
    Me.Controls.Add(Me.SplashPictureBox)
    Me.DoubleBuffered = true
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
    Me.MaximizeBox = false
    Me.MinimizeBox = false
    Me.Name = "FrmSplashScreen"
    Me.ShowInTaskbar = false
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.TransparencyKey = System.Drawing.Color.Moccasin
    CType(Me.SplashPictureBox,System.ComponentModel.ISupportInitialize).EndInit
    Me.ResumeLayout(false)
    Me.PerformLayout

End Sub
    Friend WithEvents SplashPictureBox As System.Windows.Forms.PictureBox
End Class
