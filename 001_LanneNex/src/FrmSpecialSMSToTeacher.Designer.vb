<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSpecialSMSToTeacher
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.NumbersGrid = New System.Windows.Forms.DataGridView
        Me.NumberColumn = New LanneNex.NumericColumn
        Me.NumbersLabel = New System.Windows.Forms.Label
        Me.MessageLabel = New System.Windows.Forms.Label
        Me.MessageTextBox = New System.Windows.Forms.TextBox
        Me.SendButton = New System.Windows.Forms.Button
        Me.CloseButton = New System.Windows.Forms.Button
        CType(Me.NumbersGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NumberColumn
        '
        Me.NumberColumn.CellTemplate = New LanneNex.NumericTextCell
        Me.NumberColumn.HeaderText = "شماره همراه"
        Me.NumberColumn.Name = "NumberColumn"
        Me.NumberColumn.Width = 150
        '
        'NumbersGrid
        '
        Me.NumbersGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.NumbersGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.NumberColumn})
        Me.NumbersGrid.Location = New System.Drawing.Point(12, 29)
        Me.NumbersGrid.Name = "NumbersGrid"
        Me.NumbersGrid.Size = New System.Drawing.Size(200, 250)
        Me.NumbersGrid.TabIndex = 1
        '
        'NumbersLabel
        '
        Me.NumbersLabel.AutoSize = True
        Me.NumbersLabel.Location = New System.Drawing.Point(12, 9)
        Me.NumbersLabel.Name = "NumbersLabel"
        Me.NumbersLabel.Text = "شماره های گیرندگان"
        '
        'MessageLabel
        '
        Me.MessageLabel.AutoSize = True
        Me.MessageLabel.Location = New System.Drawing.Point(226, 9)
        Me.MessageLabel.Name = "MessageLabel"
        Me.MessageLabel.Text = "متن پیام"
        '
        'MessageTextBox
        '
        Me.MessageTextBox.AcceptsReturn = True
        Me.MessageTextBox.Location = New System.Drawing.Point(226, 29)
        Me.MessageTextBox.Multiline = True
        Me.MessageTextBox.Name = "MessageTextBox"
        Me.MessageTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.MessageTextBox.Size = New System.Drawing.Size(240, 250)
        Me.MessageTextBox.TabIndex = 2
        '
        'SendButton
        '
        Me.SendButton.Location = New System.Drawing.Point(391, 291)
        Me.SendButton.Name = "SendButton"
        Me.SendButton.Size = New System.Drawing.Size(75, 23)
        Me.SendButton.TabIndex = 3
        Me.SendButton.Text = "ارسال"
        '
        'CloseButton
        '
        Me.CloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CloseButton.Location = New System.Drawing.Point(310, 291)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseButton.TabIndex = 4
        Me.CloseButton.Text = "بستن"
        '
        'FrmSpecialSMSToTeacher
        '
        Me.AcceptButton = Me.SendButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CloseButton
        Me.ClientSize = New System.Drawing.Size(478, 326)
        Me.Controls.Add(Me.NumbersGrid)
        Me.Controls.Add(Me.NumbersLabel)
        Me.Controls.Add(Me.MessageLabel)
        Me.Controls.Add(Me.MessageTextBox)
        Me.Controls.Add(Me.SendButton)
        Me.Controls.Add(Me.CloseButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "FrmSpecialSMSToTeacher"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ارسال پیام به پدر"
        CType(Me.NumbersGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents NumbersGrid As System.Windows.Forms.DataGridView
    Friend WithEvents NumberColumn As LanneNex.NumericColumn
    Friend WithEvents NumbersLabel As System.Windows.Forms.Label
    Friend WithEvents MessageLabel As System.Windows.Forms.Label
    Friend WithEvents MessageTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SendButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
End Class
