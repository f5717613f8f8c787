''' <summary>
''' Checks the teacher SMS window. The grid's number editor takes digits and one decimal point and
''' keeps leading zeros. Send refuses an empty message, keeps only valid numbers and spends panel
''' credit once.
''' </summary>
Public Class SpecialSmsTests

    <Fact>
    Public Sub NumberEditorRefusesLettersAndKeepsLeadingZeros()
        Using form As New FrmSpecialSMSToTeacher
            form.Show()
            Dim grid As DataGridView = form.NumbersGrid
            ' Mono's text cell swaps in its own editor, so the cell's editor is tried on its own.
            Dim editor As New NumericEditingControl With {.EditingControlDataGridView = grid}
            Dim letter As New KeyPressEventArgs("a"c), digit As New KeyPressEventArgs("0"c), point As New KeyPressEventArgs("."c)
            Raise(editor, "OnKeyPress", letter)
            Raise(editor, "OnKeyPress", digit)
            Raise(editor, "OnKeyPress", point)
            Assert.True(letter.Handled)
            Assert.False(digit.Handled)
            ' The first point is allowed, but once the text holds one, another is refused.
            Assert.False(point.Handled)
            editor.Text = "0.5"
            point = New KeyPressEventArgs("."c)
            Raise(editor, "OnKeyPress", point)
            Assert.True(point.Handled)
            grid.CurrentCell = grid.Rows(0).Cells(form.NumberColumn.Name)
            grid.BeginEdit(True)
            grid.EditingControl.Text = "09121234567"
            grid.EndEdit()
            ' The cell keeps the text, so the leading zero survives.
            Assert.Equal("09121234567", grid.Rows(0).Cells(form.NumberColumn.Name).Value)
        End Using
    End Sub

    <Fact>
    Public Sub SendKeepsValidNumbersAndRefusesAnEmptyMessage()
        ConnectPanel()
        Dim credit As Decimal = SMSManager.Functions.GetBalance()
        Using boxes As New MessageBoxes(DialogResult.OK), form As New FrmSpecialSMSToTeacher
            form.Show()
            form.NumbersGrid.Rows.Add("09121234567")
            form.NumbersGrid.Rows.Add("123")
            ' The message is still empty, so the send is refused and no credit is spent.
            form.SendButton.PerformClick()
            Assert.Equal(credit, SMSManager.Functions.GetBalance())
            form.MessageTextBox.Focus()
            form.MessageTextBox.AppendText("جلسه اولیا")
            ' Enter does not send; it adds a line break to the message, and no credit is spent.
            PressKey(form.MessageTextBox, Keys.Enter)
            Assert.Equal(credit, SMSManager.Functions.GetBalance())
            Assert.Equal("جلسه اولیا" & Environment.NewLine, form.MessageTextBox.Text)
            form.MessageTextBox.AppendText("فردا")
            form.SendButton.PerformClick()
            ' The two boxes are the refusal and the panel's reply.
            Assert.Equal(2, boxes.Texts.Count)
        End Using
        ' One valid number and one message cost one unit of credit; the 123 entry was filtered
        ' out.
        Assert.Equal(credit - 1, SMSManager.Functions.GetBalance())
        Dim archive As String = SMSManager.Functions.GetArchieve()
        ' The panel records the number without its leading zero, and the line break stays in the
        ' text.
        Assert.Contains("9121234567", archive)
        Assert.Contains("جلسه اولیا" & Environment.NewLine & "فردا", archive)
    End Sub
End Class
