''' <summary>
''' Checks that Export writes the selected tab's records as XML or CSV, chosen by the extension of
''' the target name, and that Import reads either format back into a new tab. Exported opens a
''' three-record file, exports it and returns the path, so the XML and CSV tests read its output
''' directly.
''' </summary>
<Collection("Display")>
Public Class ImportExportTests
    Private Function Exported(name As String) As String
        Dim form = Shown()
        Dim path = TempPath(name)
        Click(form.OpenToolStripMenuItem, DatFile("objs0-1.dat", 3))
        Assert.Empty(Click(form.ExportToolStripMenuItem, path))
        form.Close()
        Return path
    End Function

    <Fact>
    Public Sub ExportAsXmlWritesOneRecordARow()
        Dim data As New DataSet()
        data.ReadXml(Exported("objects.xml"))
        Dim table = data.Tables(0)
        Assert.Equal(Headers, table.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName))
        ' DataSet.ReadXml with no schema infers string columns, so Flags comes back as "0" to "2".
        Assert.Equal({"0", "1", "2"}, table.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))))
        Assert.Equal(Fields.Skip(1).Select(Function(f) CObj(f.ToString())), table.Rows(2).ItemArray.Skip(1))
    End Sub

    <Fact>
    Public Sub ExportAsCsvWritesOneRecordALine()
        Dim lines = File.ReadAllLines(Exported("objects.csv"))
        Assert.Equal(4, lines.Length)
        Assert.Equal(String.Join(",", Headers), lines(0))
        ' Index 3 is record 2, because the header takes the first line.
        Assert.Equal("2," & String.Join(",", Fields.Skip(1)), lines(3))
    End Sub

    <Theory>
    <InlineData("objects.xml")>
    <InlineData("objects.csv")>
    Public Sub ImportShowsEveryRecordInANewTabThatSavesTheSameBytes(name As String)
        Dim form = Shown()
        Dim opened = DatFile("objs0-2.dat", 3)
        Dim target = TempPath("objs0-3.dat")
        Click(form.OpenToolStripMenuItem, opened)
        Dim exported = TempPath(name)
        Click(form.ExportToolStripMenuItem, exported)
        Assert.Empty(Click(form.ImportToolStripMenuItem, exported))
        ' Import adds a second tab at index 1, and the opened tab keeps its own four rows.
        Assert.Equal(1, form.TabControl.SelectedIndex)
        Assert.Equal(4, Grid(form).Rows.Count)
        Assert.Equal("3 Objects Loaded!", form.Status.Text)
        Dim openedGrid As DataGridView = form.TabControl.TabPages(0).Controls(0)
        Assert.Equal(4, openedGrid.Rows.Count)
        ' The imported tab has no file yet, so Save opens a dialog, and the bytes it writes must
        ' match the opened file.
        Assert.Empty(Click(form.SaveToolStripMenuItem, target))
        Assert.Equal(File.ReadAllBytes(opened), File.ReadAllBytes(target))
        form.Close()
    End Sub

    <Fact>
    Public Sub ImportOfAnXmlTableOfOtherThan24ColumnsIsRefused()
        Dim form = Shown()
        Dim path = TempPath("other.xml")
        ' This table has one column, not 24.
        File.WriteAllText(path, "<NewDataSet><Table1><Flags>1</Flags></Table1></NewDataSet>")
        Assert.Equal({"Invalid XML File!"}, Click(form.ImportToolStripMenuItem, path))
        form.Close()
    End Sub
End Class
