Public Class DatabaseWizardTests

    <Fact>
    Public Sub OkOnAChosenDatabaseMakesItTheProgramsDatabase()
        NewDatabase()
        Dim chosen As String = CreateDatabase(New Object() {"Sara", "09125556666", "Class3", "3", 3})
        Using boxes As New MessageBoxes(DialogResult.OK), form As New FrmDataBaseWizard
            form.Show()
            Assert.Equal(AppSettings.NewDatabaseAddress, form.PathTextBox.Text)
            form.PathTextBox.Text = chosen
            form.GenderComboBox.SelectedIndex = 1
            form.SofoofComboBox.SelectedIndex = 2
            form.OkButton.PerformClick()
            Assert.Single(boxes.Texts)
        End Using
        Assert.Equal(chosen, Database2.DatabasePath)
        Assert.Equal(chosen, AppSettings.NewDatabaseAddress)
        Assert.Equal(2, Global.LanneNex.My.MySettings.Default.R_Marhalah)
        Assert.Equal(chosen, QueryValue(chosen, "SELECT R_Path FROM C_Raste"))
        Using form As New FrmEditNumbers
            form.Show()
            Assert.Equal("Sara", form.DataGridView1.Rows(0).Cells(form.ColstName.Name).Value)
        End Using
    End Sub
End Class
