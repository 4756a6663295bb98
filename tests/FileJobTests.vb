''' <summary>
''' Drives the file and help menus of a shown Form1. Each test writes a record file with DatFile,
''' clicks menu items through Click, and then checks the selected tab's grid, the status and
''' position labels, or the bytes on disk. Click answers each file dialog with the next path it is
''' given and returns the text of each message box. One record is 54 bytes, the total size of the
''' Fields values, and the byte offsets below depend on that size.
''' </summary>
<Collection("Display")>
Public Class FileJobTests
    <Fact>
    Public Sub NewAddsAnEmptyTabWithTheRecordColumns()
        Dim form = Shown()
        Click(form.NewToolStripMenuItem)
        Assert.Equal("New Objects File", form.TabControl.SelectedTab.Text)
        Assert.Equal(Headers, Grid(form).Columns.Cast(Of DataGridViewColumn)().Select(Function(c) c.HeaderText))
        Assert.Equal("0 Objects Loaded!", form.Status.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub OpenShowsEachFieldOfEachRecordInItsColumn()
        Dim form = Shown()
        Dim path = DatFile("objs0-1.dat", 3)
        Assert.Empty(Click(form.OpenToolStripMenuItem, path))
        Assert.Equal(path, form.TabControl.SelectedTab.Text)
        Assert.Equal("3 Objects Loaded!", form.Status.Text)
        Dim grid = Ui.Grid(form)
        ' Three records give four rows, so the count includes one row past the last record.
        Assert.Equal(4, grid.Rows.Count)
        ' Column 0 of row 2 is the Flags of record 2, which DatFile wrote as 2 in a UShort, so the
        ' cell holds the file's type and not a string.
        Assert.Equal(2US, grid(0, 2).Value)
        Assert.Equal(Fields.Skip(1), grid.Rows(2).Cells.Cast(Of DataGridViewCell)().Skip(1).Select(Function(c) c.Value))
        form.Close()
    End Sub

    <Fact>
    Public Sub OpenOfACutRecordShowsTheErrorAndAddsNoTab()
        Dim form = Shown()
        Dim path = DatFile("objs0-2.dat", 1)
        ' The extra byte makes the file 55 bytes, one byte past a whole 54-byte record, so the
        ' read ends on a cut record.
        File.AppendAllText(path, "x")
        Dim messages = Click(form.OpenToolStripMenuItem, path)
        Assert.StartsWith("An error occured!", Assert.Single(messages))
        Assert.Equal(0, form.TabControl.TabCount)
        form.Close()
    End Sub

    <Fact>
    Public Sub SaveWritesTheTabBackToItsFile()
        Dim form = Shown()
        Dim path = DatFile("objs0-3.dat", 2)
        Dim original = File.ReadAllBytes(path)
        Click(form.OpenToolStripMenuItem, path)
        Assert.Empty(Click(form.SaveToolStripMenuItem))
        Assert.Equal(original, File.ReadAllBytes(path))

        ' Column 4 is SeqNum, a signed byte at offset 7 of its record, and row 1 starts at byte
        ' 54.
        Grid(form)(4, 1).Value = CSByte(-7)
        Click(form.SaveToolStripMenuItem)
        ' -7 as a signed byte is 256 - 7 = 249, which is &HF9, at byte 54 + 7 = 61.
        original(54 + 7) = &HF9
        Assert.Equal(original, File.ReadAllBytes(path))

        ' A new tab has no file yet, so Save goes through Save As.
        Dim target = TempPath("objs0-4.dat")
        Click(form.NewToolStripMenuItem)
        Assert.Empty(Click(form.SaveToolStripMenuItem, target))
        Assert.Equal(target, form.TabControl.SelectedTab.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub SaveAsWritesTheTypedRowsToTheChosenFileAndRetitlesTheTab()
        Dim form = Shown()
        Dim path = DatFile("objs0-6.dat", 2)
        Dim target = TempPath("objs0-7.dat")
        Click(form.NewToolStripMenuItem)
        For r = 0 To 1
            ' Each row is typed as strings: its index as Flags, then the shared field values,
            ' which is what DatFile writes for the same two records.
            Grid(form).Rows.Add({CStr(r)}.Concat(Fields.Skip(1).Select(Function(f) f.ToString())).ToArray())
        Next
        Assert.Empty(Click(form.SaveAsToolStripMenuItem, target))
        Assert.Equal(target, form.TabControl.SelectedTab.Text)
        Assert.Equal(File.ReadAllBytes(path), File.ReadAllBytes(target))

        ' A row that does not convert stops the save before the file changes.
        Grid(form)(4, 0).Value = "300"
        Assert.StartsWith("An error occured!", Assert.Single(Click(form.SaveToolStripMenuItem)))
        Assert.Equal(File.ReadAllBytes(path), File.ReadAllBytes(target))
        form.Close()
    End Sub

    <Fact>
    Public Sub GridRenumbersItsRowsAndShowsTheClickedCell()
        Dim form = Shown()
        Click(form.OpenToolStripMenuItem, DatFile("objs0-8.dat", 3))
        Dim grid = Ui.Grid(form)
        grid.Rows.RemoveAt(0)
        grid.Rows.RemoveAt(0)
        grid.Rows.Add()
        ' Two rows were removed and one was added, yet the headers still read 0 to 2, so the grid
        ' renumbers after both changes.
        Assert.Equal({"0", "1", "2"}, grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.HeaderCell.Value))
        ' OnCellMouseClick is protected, so it is invoked through reflection with column 5 and row
        ' 1 to raise a left click on that cell.
        grid.GetType().GetMethod("OnCellMouseClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(grid, {New DataGridViewCellMouseEventArgs(5, 1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))})
        Assert.Equal("Row: 1 Column: 5", form.Position.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub CloseFileOfTheOnlyTabAfterAnEditLeavesTheProgramRunning()
        Dim form = Shown()
        Click(form.OpenToolStripMenuItem, DatFile("objs0-9.dat", 2))
        Dim grid = Ui.Grid(form)
        ' The value changes in the current cell of the focused grid just before Close File, and
        ' the test expects no message, no tabs and an open form.
        grid.CurrentCell = grid(4, 0)
        grid.Focus()
        grid.CurrentCell.Value = CSByte(9)
        Assert.Empty(Click(form.CloseFileToolStripMenuItem))
        Assert.Equal(0, form.TabControl.TabCount)
        Assert.False(form.IsDisposed)
        form.Close()
    End Sub

    <Fact>
    Public Sub AboutShowsItsMessage()
        Dim form = Shown()
        Assert.StartsWith("Created By", Assert.Single(Click(form.AboutToolStripMenuItem)))
        form.Close()
    End Sub

    <Fact>
    Public Sub ExitClosesTheProgram()
        Dim form = Shown()
        Click(form.ExitToolStripMenuItem)
        Assert.True(form.IsDisposed)
        ' Takes the quit message that Exit posts, which would otherwise end the next dialog.
        Application.DoEvents()
    End Sub
End Class
