''' <summary>
''' Checks the pupils' numbers window: listing and colouring rows, searching by text, class and
''' section, saving an edited mobile, and uploading to the panel. OpenWindow gives every test the
''' same database and opens the window on it. That database holds two pupils, one with a valid
''' mobile and one with the short number 12, plus two classes and three sections.
''' </summary>
Public Class EditNumbersTests

    Private Shared Function OpenWindow() As FrmEditNumbers
        Dim file As String = NewDatabase(New Object() {"Ali", "09121111111", "Class1", "1", 1}, New Object() {"Reza", "12", "Class2", "2", 2})
        ' QueryValue also runs statements whose scalar is not needed.
        QueryValue(file, "INSERT INTO Sofoof (id, name) VALUES (1, 'Class1'), (2, 'Class2')")
        QueryValue(file, "INSERT INTO Fosool (id, sofoofId, name) VALUES (11, 1, 'A'), (12, 1, 'B'), (21, 2, 'C')")
        Dim form As New FrmEditNumbers
        form.Show()
        Return form
    End Function

    <Fact>
    Public Sub OpensWithAllRowsMarksInvalidNumbersAndSearches()
        Using form As FrmEditNumbers = OpenWindow()
            Dim grid As DataGridView = form.DataGridView1
            Assert.Equal(2, grid.RowCount)
            Assert.Equal(Drawing.Color.White, grid.Rows(0).DefaultCellStyle.BackColor)
            ' The pupil whose mobile is 12 is marked red, and the valid one stays white.
            Assert.Equal(Drawing.Color.Red, grid.Rows(1).DefaultCellStyle.BackColor)
            ' The search box matches the name column, which these pupils were given as their
            ' class.
            form.txtName.Text = "Class2"
            form.ButSearch.PerformClick()
            Assert.Equal(1, grid.RowCount)
            Assert.Equal("Reza", grid.Rows(0).Cells(form.ColstName.Name).Value)
        End Using
    End Sub

    <Fact>
    Public Sub LoadsClassesAndEachClassSectionsAndFiltersByClass()
        Using form As FrmEditNumbers = OpenWindow()
            Assert.Equal(2, form.CmbSofoof.Items.Count)
            ' The value is given as Long to match the id values' type, because a boxed Integer 1
            ' does not equal a boxed Long 1.
            form.CmbSofoof.SelectedValue = 1L
            ' Picking class 1 reloads the section list with only its sections, 11 and 12.
            Assert.Equal(New String() {"A", "B"}, form.cmbFosool.Items.Cast(Of DataRowView)().Select(Function(r) CStr(r("name"))))
            form.chlAllSofoof.Checked = False
            form.CmbSofoof.SelectedValue = 2L
            form.ButSearch.PerformClick()
            Assert.Equal("Reza", form.DataGridView1.Rows.Cast(Of DataGridViewRow)().Single().Cells(form.ColstName.Name).Value)
            ' This adds a third pupil in class 1 whose section column is 12, so only that pupil
            ' passes the section filter below; the first pupil's section is 1.
            QueryValue(Database2.DatabasePath, "INSERT INTO LanneNex (Number, sare_name, name, notic, idID, tand) VALUES ('Sara', '09125550000', 'Class1', '12', 1, 'x')")
            form.CmbSofoof.SelectedValue = 1L
            form.chkAllFosool.Checked = False
            form.cmbFosool.SelectedValue = 12L
            form.ButSearch.PerformClick()
            Assert.Equal("Sara", form.DataGridView1.Rows.Cast(Of DataGridViewRow)().Single().Cells(form.ColstName.Name).Value)
        End Using
    End Sub

    <Fact>
    Public Sub SaveWritesTheEditedMobileToThatRow()
        Using boxes As New MessageBoxes(DialogResult.OK), form As FrmEditNumbers = OpenWindow()
            Dim grid As DataGridView = form.DataGridView1
            grid.CurrentCell = grid.Rows(1).Cells(form.ColMobile.Name)
            grid.BeginEdit(True)
            grid.EditingControl.Text = "09123334444"
            grid.EndEdit()
            ' An edited row turns light green before it is saved.
            Assert.Equal(Drawing.Color.LightGreen, grid.Rows(1).DefaultCellStyle.BackColor)
            Raise(form.PicEdit, "OnClick", EventArgs.Empty)
            Assert.Single(boxes.Texts)
            Assert.Equal("09123334444", QueryValue(Database2.DatabasePath, "SELECT sare_name FROM LanneNex WHERE Number = 'Reza'"))
            Assert.Equal("09121111111", QueryValue(Database2.DatabasePath, "SELECT sare_name FROM LanneNex WHERE Number = 'Ali'"))
            QueryValue(Database2.DatabasePath, "DROP TABLE LanneNex")
            grid.CurrentCell = grid.Rows(0).Cells(form.ColMobile.Name)
            grid.BeginEdit(True)
            grid.EditingControl.Text = "09125556666"
            grid.EndEdit()
            Raise(form.PicEdit, "OnClick", EventArgs.Empty)
            ' The failure's message may arrive later, so events run until it shows.
            PumpUntil(Function() boxes.Texts.Count > 1)
            Assert.Equal(2, boxes.Texts.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SyncCreatesGroupsAndContactsOnThePanel()
        ConnectPanel()
        Using boxes As New MessageBoxes(DialogResult.OK), form As FrmEditNumbers = OpenWindow()
            form.BtnUpload.PerformClick()
            form.txtName.Text = "Class2"
            form.ButSearch.PerformClick()
            ' Search is disabled while the upload runs, so this click does nothing and both rows
            ' stay.
            Assert.Equal(2, form.DataGridView1.RowCount)
            PumpUntil(Function() boxes.Texts.Count > 0)
            PumpUntil(Function() Not form.ProgressBar1.Visible)
            ' There is one progress step per pupil: two rows, so the bar ends full at 2.
            Assert.Equal(2, form.ProgressBar1.Value)
            Assert.Equal(form.ProgressBar1.Maximum, form.ProgressBar1.Value)
            Dim mainGroups As String = SMSManager.Groups.GetMainGroups()
            Assert.Contains("Class1", mainGroups)
            Assert.Contains("Class2", mainGroups)
            ' The panel holds the number without its leading zero.
            Assert.Contains("9121111111", SMSManager.Functions.GetNumbers())
            Assert.True(form.ButSearch.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub SyncThatCannotReachThePanelSaysSoAndEnds()
        ConnectPanel()
        SMSManager.Provider.Domain = "127.0.0.1:1"
        ' Port 1 on this machine is expected to refuse, so the upload cannot reach the panel.
        SMSManager.Provider.GetAPI("not the security code")
        Using boxes As New MessageBoxes(DialogResult.OK), form As FrmEditNumbers = OpenWindow()
            form.BtnUpload.PerformClick()
            PumpUntil(Function() boxes.Texts.Count > 0 AndAlso Not form.ProgressBar1.Visible)
            Assert.Single(boxes.Texts)
            Assert.DoesNotContain("موفقیت", boxes.Texts(0))
            ' The progress bar is hidden again after the failed upload.
            Assert.False(form.ProgressBar1.Visible)
        End Using
    End Sub
End Class
