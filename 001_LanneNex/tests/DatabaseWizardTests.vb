''' <summary>
''' Checks the database wizard opened from the main window: each OK makes its chosen file the
''' program's database and writes that file's own record, and Cancel changes nothing. The test
''' builds a program database and two more files, runs the wizard three times through ShowModal with
''' message boxes answered OK, then reads the files directly.
''' </summary>
Public Class DatabaseWizardTests

    <Fact>
    Public Sub EachOkMakesItsChosenDatabaseTheProgramsAndCancelCloses()
        ConnectPanel()
        NewDatabase()
        ' These files are only made, not pointed at, so the wizard itself must switch the program
        ' to them.
        Dim first As String = CreateDatabase(New Object() {"Sara", "09125556666", "Class3", "3", 3})
        Dim second As String = CreateDatabase(New Object() {"Reza", "09127778888", "Class4", "4", 4})
        Dim stored As String = AppSettings.NewDatabaseAddress, pathShown As String = Nothing
        Using boxes As New MessageBoxes(DialogResult.OK), main As New FrmMain
            main.Show()
            Assert.Equal(DialogResult.OK, ShowModal(Of FrmDataBaseWizard)(main.DatabaseButton, Sub(wizard)
                                                                                                   pathShown = wizard.PathTextBox.Text
                                                                                                   wizard.PathTextBox.Text = first
                                                                                                   wizard.GenderComboBox.SelectedIndex = 0
                                                                                                   wizard.SofoofComboBox.SelectedIndex = 2
                                                                                                   wizard.OkButton.PerformClick()
                                                                                               End Sub))
            Assert.Single(boxes.Texts)
            ' The path box opens showing the address AppSettings holds.
            Assert.Equal(stored, pathShown)
            Assert.Equal(DialogResult.OK, ShowModal(Of FrmDataBaseWizard)(main.DatabaseButton, Sub(wizard)
                                                                                                   wizard.PathTextBox.Text = second
                                                                                                   wizard.GenderComboBox.SelectedIndex = 1
                                                                                                   wizard.SofoofComboBox.SelectedIndex = 3
                                                                                                   wizard.OkButton.PerformClick()
                                                                                               End Sub))
            ' Cancel adds no message, so the count stays at the two OKs.
            Assert.Equal(DialogResult.Cancel, ShowModal(Of FrmDataBaseWizard)(main.DatabaseButton, Sub(wizard) wizard.CancelButton.PerformClick()))
            Assert.Equal(2, boxes.Texts.Count)
        End Using
        ' The last OK wins: the path, the stored address and R_Marhalah all follow the second run,
        ' whose class index 3 gives 3.
        Assert.Equal(second, Database2.DatabasePath)
        Assert.Equal(second, AppSettings.NewDatabaseAddress)
        Assert.Equal(3, Global.LanneNex.My.MySettings.Default.R_Marhalah)
        ' Each file keeps its own path and the name its gender choice set: index 0 gave the first
        ' text, index 1 the second.
        Assert.Equal(first, QueryValue(first, "SELECT R_Path FROM C_Raste"))
        Assert.Equal("کارگاه", QueryValue(first, "SELECT R_Name FROM C_Raste"))
        Assert.Equal(second, QueryValue(second, "SELECT R_Path FROM C_Raste"))
        Assert.Equal("ادارات", QueryValue(second, "SELECT R_Name FROM C_Raste"))
        Using form As New FrmEditNumbers
            form.Show()
            ' A fresh window lists the second file's pupil, so the connection moved too.
            Assert.Equal("Reza", form.DataGridView1.Rows(0).Cells(form.ColstName.Name).Value)
        End Using
    End Sub
End Class
