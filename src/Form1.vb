' Edits files of fixed-size binary object records in a tabbed grid window. Opening a file reads it
' as 54-byte little-endian records into ObjEditObjectsInfo values, which then fill a 24-column
' DataGridView on a new tab. Saving reverses this: each grid row is converted back to the
' structure, and the same fields are written in the same order. The grid can also be exported to
' XML or CSV, and imported from either, with Import building on the empty tab that New creates.
' Loading, saving and the CSV import all address the 24 fields by position, and the tab's text
' holds the path that Save writes to.
Imports System.IO
Imports System.Xml
Imports Microsoft.VisualBasic.FileIO

Public Class Form1
#Region "Data"

    ''' <summary>
    ''' One record of the objects file, 54 bytes on disk: 2+2+2 for flags and counts, 1+1 for the
    ''' two signed bytes, 4+4 for the scales, 4×4 for the face and point bounds, 6 each for the mins
    ''' and maxs, 4 shape bytes and 6 for the offsets. Load_ObjectsInfo and SaveObjectsFile walk the
    ''' fields in this declaration order.
    ''' </summary>
    Public Structure ObjEditObjectsInfo
        Public flags As UInt16
        Public NumFaces As Int16
        Public NumPoints As Int16
        Public BucketOffSet As SByte
        Public SeqNum As SByte
        Public EditorScale As Int32
        Public Scale As Int32
        Public StartFace As UInt32
        Public EndFace As UInt32
        Public StartPoint As UInt32
        Public EndPoint As UInt32
        'Shape Info Begin
        Public ScaledMinsX As Int16
        Public ScaledMinsY As Int16
        Public ScaledMinsZ As Int16
        Public ScaledMaxsX As Int16
        Public ScaledMaxsY As Int16
        Public ScaledMaxsZ As Int16
        ''' <summary>
        ''' As a reference type inside a structure, this starts as Nothing. Load_ObjectsInfo and
        ''' SaveObjectsFile each assign a new list before adding the four shape bytes, and copies of
        ''' one structure value share that list.
        ''' </summary>
        Public ShapeIdx As List(Of SByte)
        'Shape Info End
        Public ScaledOffSetsX As Int16
        Public ScaledOffSetsY As Int16
        Public ScaledOffSetsZ As Int16
    End Structure
#End Region

#Region "Macros"
    ''' <summary>
    ''' Creates an empty tab whose grid has the 24 unbound columns in record order and no rows
    ''' besides the grid's new-row placeholder. The tab text is the never-saved title that Save
    ''' checks for.
    ''' </summary>
    Private Sub NewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewToolStripMenuItem.Click
        Try
            Dim newfile As New TabPage
            Dim DGV As New DataGridView

            DGV.Dock = DockStyle.Fill

            DGV.Columns.Add("Flags", "Flags")
            DGV.Columns.Add("NumFaces", "NumFaces")
            DGV.Columns.Add("NumPoints", "NumPoints")
            DGV.Columns.Add("BucketOffSet", "BucketOffSet")
            DGV.Columns.Add("SeqNum", "SeqNum")
            DGV.Columns.Add("EditorScale", "EditorScale")
            DGV.Columns.Add("Scale", "Scale")
            DGV.Columns.Add("StartFace", "StartFace")
            DGV.Columns.Add("EndFace", "EndFace")
            DGV.Columns.Add("StartPoint", "StartPoint")
            DGV.Columns.Add("EndPoint", "EndPoint")
            DGV.Columns.Add("ScaledMinsX", "ScaledMinsX")
            DGV.Columns.Add("ScaledMinsY", "ScaledMinsY")
            DGV.Columns.Add("ScaledMinsZ", "ScaledMinsZ")
            DGV.Columns.Add("ScaledMaxsX", "ScaledMaxsX")
            DGV.Columns.Add("ScaledMaxsY", "ScaledMaxsY")
            DGV.Columns.Add("ScaledMaxsZ", "ScaledMaxsZ")
            DGV.Columns.Add("ShapeIdx1", "ShapeIdx1")
            DGV.Columns.Add("ShapeIdx2", "ShapeIdx2")
            DGV.Columns.Add("ShapeIdx3", "ShapeIdx3")
            DGV.Columns.Add("ShapeIdx4", "ShapeIdx4")
            DGV.Columns.Add("ScaledOffSetsX", "ScaledOffSetsX")
            DGV.Columns.Add("ScaledOffSetsY", "ScaledOffSetsY")
            DGV.Columns.Add("ScaledOffSetsZ", "ScaledOffSetsZ")

            newfile.Controls.Add(DGV)

            newfile.Text = "New Objects File"

            TabControl.TabPages.Add(newfile)
            TabControl.SelectedTab = newfile

            AddEventHandlers(DGV)

            Status.Text = "0 Objects Loaded!"
        Catch ex As Exception
            MsgBox("An error occured!" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub CloseFileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseFileToolStripMenuItem.Click
        Status.Text = Nothing
        ' Removing the selected tab discards its grid without saving. The focus leaves the grid
        ' first, since Mono's TabControl fails when a grid cell holds it during the removal.
        TabControl.Focus()
        TabControl.TabPages.Remove(TabControl.SelectedTab)
    End Sub

    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExitToolStripMenuItem.Click
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Hands the chosen path to Load_ObjectsInfo, which shows its own message on failure;
    ''' cancelling the dialog does nothing.
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click
        Try
            Dim ofd As New OpenFileDialog()
            ofd.Filter = "Populous Objects Files (objs0-*.dat)|objs0-*.dat|All files (*.*)|*.*"
            ofd.FilterIndex = 0
            ofd.RestoreDirectory = True
            ofd.ShowHelp = True 'Set to false if you dont want help button.

            If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Try
                    Load_ObjectsInfo(ofd.FileName)
                Catch ex As Exception
                    MessageBox.Show("Cannot read file from disk. Original error: " & ex.Message)
                End Try

            End If

        Catch ex As Exception
            MsgBox("An error occured!" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the whole file into a list of records before building any control, so an exception
    ''' part way through leaves no tab behind and only the message shows. The loop ends when the
    ''' stream position reaches its length. A file whose length is not a multiple of 54 leaves a
    ''' short last chunk, the inner reader runs out of bytes, and the exception ends the load.
    ''' Example: a 108-byte file gives two records, and the status reads 2 Objects Loaded!
    ''' </summary>
    Sub Load_ObjectsInfo(filepath)
        Dim Reader As BinaryReader = Nothing
        Try

            Reader = New BinaryReader(File.Open(filepath, FileMode.Open))

            Dim newfile As New TabPage
            Dim DGV As New DataGridView

            Dim fileinfo As New List(Of ObjEditObjectsInfo)
            Dim NumLoaded As Integer = 0

            Do Until Reader.BaseStream.Position = Reader.BaseStream.Length
                Dim ObjInfo As New ObjEditObjectsInfo

                ObjInfo.ShapeIdx = New List(Of SByte)
                ' Each record's 54 bytes are copied into their own stream, so field reads start at
                ' offset 0 of the record and cannot run into the next one. The outer position
                ' advances by 54 per pass, or by what is left at the end of the file.
                Dim NewReader As New BinaryReader(New MemoryStream(Reader.ReadBytes(54)))

                ObjInfo.flags = NewReader.ReadUInt16()
                ObjInfo.NumFaces = NewReader.ReadInt16()
                ObjInfo.NumPoints = NewReader.ReadInt16()

                ObjInfo.BucketOffSet = NewReader.ReadSByte()
                ObjInfo.SeqNum = NewReader.ReadSByte()

                ObjInfo.EditorScale = NewReader.ReadInt32()
                ObjInfo.Scale = NewReader.ReadInt32()

                ObjInfo.StartFace = NewReader.ReadUInt32()
                ObjInfo.EndFace = NewReader.ReadUInt32()
                ObjInfo.StartPoint = NewReader.ReadUInt32()
                ObjInfo.EndPoint = NewReader.ReadUInt32()

                ObjInfo.ScaledMinsX = NewReader.ReadInt16()
                ObjInfo.ScaledMinsY = NewReader.ReadInt16()
                ObjInfo.ScaledMinsZ = NewReader.ReadInt16()

                ObjInfo.ScaledMaxsX = NewReader.ReadInt16()
                ObjInfo.ScaledMaxsY = NewReader.ReadInt16()
                ObjInfo.ScaledMaxsZ = NewReader.ReadInt16()

                ' Reads the four shape bytes: i runs from 0 to 3, and the loop stops once it
                ' passes 3.
                Dim i As Integer = 0
                Do
                    ObjInfo.ShapeIdx.Add(NewReader.ReadSByte())
                    i = i + 1
                Loop Until i > 3


                ObjInfo.ScaledOffSetsX = NewReader.ReadInt16()
                ObjInfo.ScaledOffSetsY = NewReader.ReadInt16()
                ObjInfo.ScaledOffSetsZ = NewReader.ReadInt16()

                NumLoaded = NumLoaded + 1
                fileinfo.Add(ObjInfo)
            Loop

            DGV.Dock = DockStyle.Fill
            DGV.Name = "DataGridView1"
            DGV.Columns.Add("Flags", "Flags")
            DGV.Columns.Add("NumFaces", "NumFaces")
            DGV.Columns.Add("NumPoints", "NumPoints")
            DGV.Columns.Add("BucketOffSet", "BucketOffSet")
            DGV.Columns.Add("SeqNum", "SeqNum")
            DGV.Columns.Add("EditorScale", "EditorScale")
            DGV.Columns.Add("Scale", "Scale")
            DGV.Columns.Add("StartFace", "StartFace")
            DGV.Columns.Add("EndFace", "EndFace")
            DGV.Columns.Add("StartPoint", "StartPoint")
            DGV.Columns.Add("EndPoint", "EndPoint")
            DGV.Columns.Add("ScaledMinsX", "ScaledMinsX")
            DGV.Columns.Add("ScaledMinsY", "ScaledMinsY")
            DGV.Columns.Add("ScaledMinsZ", "ScaledMinsZ")
            DGV.Columns.Add("ScaledMaxsX", "ScaledMaxsX")
            DGV.Columns.Add("ScaledMaxsY", "ScaledMaxsY")
            DGV.Columns.Add("ScaledMaxsZ", "ScaledMaxsZ")
            DGV.Columns.Add("ShapeIdx1", "ShapeIdx1")
            DGV.Columns.Add("ShapeIdx2", "ShapeIdx2")
            DGV.Columns.Add("ShapeIdx3", "ShapeIdx3")
            DGV.Columns.Add("ShapeIdx4", "ShapeIdx4")
            DGV.Columns.Add("ScaledOffSetsX", "ScaledOffSetsX")
            DGV.Columns.Add("ScaledOffSetsY", "ScaledOffSetsY")
            DGV.Columns.Add("ScaledOffSetsZ", "ScaledOffSetsZ")


            For Each row As ObjEditObjectsInfo In fileinfo
                With row
                    ' Cells hold the typed numbers just read, in column order, so SaveObjectsFile
                    ' can take them back by column index. ShapeIdx(0) to (3) exist because the
                    ' read loop above added four entries.
                    DGV.Rows.Add(.flags, .NumFaces, .NumPoints, .BucketOffSet, .SeqNum, .EditorScale, .Scale, .StartFace, .EndFace, .StartPoint, .EndPoint, .ScaledMinsX, .ScaledMinsY, .ScaledMinsZ, .ScaledMaxsX, .ScaledMaxsY, .ScaledMaxsZ, .ShapeIdx(0), .ShapeIdx(1), .ShapeIdx(2), .ShapeIdx(3), .ScaledOffSetsX, .ScaledOffSetsY, .ScaledOffSetsZ)
                End With
            Next

            newfile.Controls.Add(DGV)
            ' The tab text becomes the full path, and Save writes back to whatever this text says.
            newfile.Text = filepath

            TabControl.TabPages.Add(newfile)

            'Set row ID for datagrid
            For Each row As DataGridViewRow In DGV.Rows
                ' Headers show zero-based indices, matching the numbering RowsAdded and
                ' RowsRemoved keep up later.
                row.HeaderCell.Value = row.Index.ToString()
            Next row

            DGV.RowHeadersWidth = 60

            Status.Text = NumLoaded & " Objects Loaded!"


            ' The handlers are attached after the fill, so the loaded rows are numbered once by
            ' the loop above instead of by a full renumber for every added row.
            AddEventHandlers(DGV)

            Reader.Close()
        Catch ex As Exception
            ' The file handle is also released on the error path, so a failed load does not keep
            ' the file open.
            If Reader IsNot Nothing Then Reader.Close()
            MsgBox("An error occured!" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the selected tab's grid as XML through a DataTable, or as CSV. FilterIndex is
    ''' 1-based, so 1 is the XML entry of the filter list and any other choice goes to CSV. The grid
    ''' is taken as the tab's first control, which is the only control New and Load_ObjectsInfo add.
    ''' </summary>
    Private Sub ExportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportToolStripMenuItem.Click
        Try
            If TabControl.TabPages.Count > 0 Then
                If TabControl.SelectedTab.Controls.Count > 0 Then
                    Dim DGV As DataGridView = TabControl.SelectedTab.Controls(0)
                    Dim SaveFile As New SaveFileDialog()
                    SaveFile.Title = "Save Your File"
                    SaveFile.Filter = "XML (*.xml)|*.xml|Comma Delimited File(*.csv)|*.Csv"
                    SaveFile.OverwritePrompt = True
                    SaveFile.ShowHelp = True

                    If SaveFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        If SaveFile.FilterIndex = 1 Then
                            ' Columns added by name alone are of type String, so the XML holds
                            ' each cell's text rather than its numeric type.
                            Dim dt = New DataTable()
                            Dim i As Integer


                            For i = 0 To DGV.ColumnCount - 1
                                dt.Columns.Add(DGV.Columns(i).Name)
                            Next

                            Dim NewRow As DataRow
                            ' Stops at Count - 2 so the grid's blank new-row placeholder, which is
                            ' always the last row, is not written, as the CSV branch leaves it out
                            ' with IsNewRow.
                            For ii As Integer = 0 To DGV.Rows.Count - 2
                                NewRow = dt.NewRow()
                                For i = 0 To DGV.ColumnCount - 1
                                    Try
                                        ' A cell with no value throws on ToString. The empty Catch
                                        ' then leaves that column unset in the row, and the export
                                        ' carries on.
                                        NewRow(dt.Columns(i).ColumnName) = DGV.Rows(ii).Cells(i).Value.ToString
                                    Catch ex As Exception

                                    End Try

                                Next
                                dt.Rows.Add(NewRow)
                            Next

                            dt.AcceptChanges()
                            Dim ds As New DataSet()
                            ds.Tables.Add(dt)
                            dt.WriteXml(SaveFile.FileName)
                        Else
                            ' The header line uses HeaderText, which New and Load_ObjectsInfo set
                            ' equal to the column names. Cells with no value become empty fields.
                            Dim headerCsv = (From header As DataGridViewColumn In DGV.Columns Select header.HeaderText).ToArray()

                            ' The query is deferred and runs row by row inside the For Each below,
                            ' after the file is opened.
                            Dim dataCsv = From row As DataGridViewRow In DGV.Rows
                                          Where Not row.IsNewRow
                                          Select Array.ConvertAll(row.Cells.Cast(Of DataGridViewCell)().ToArray(),
                                                                  Function(cell As DataGridViewCell) If(cell.Value IsNot Nothing, cell.Value.ToString(), ""))

                            Using CSVSW As New StreamWriter(SaveFile.FileName)
                                CSVSW.WriteLine(String.Join(",", headerCsv))
                                For Each rowCsv In dataCsv
                                    ' Values are joined with plain commas and no quoting. The
                                    ' CSV import's Split reads them back only because numeric
                                    ' cells contain no commas.
                                    CSVSW.WriteLine(String.Join(",", rowCsv))
                                Next
                            End Using
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox("An error occured!" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Reuses New to add a fresh tab, then drops that grid's columns and binds the grid to a table
    ''' read from XML or CSV. The tab is created before the dialog opens, so it stays open if the
    ''' dialog is cancelled or the file is rejected. Its text keeps the never-saved title, so Save
    ''' on an imported tab goes through Save As.
    ''' </summary>
    Private Sub ImportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportToolStripMenuItem.Click
        Try
            NewToolStripMenuItem.PerformClick()
            If TabControl.TabPages.Count > 0 Then
                If TabControl.SelectedTab.Controls.Count > 0 Then
                    Dim DGV As DataGridView = TabControl.SelectedTab.Controls(0)
                    ' Removes the 24 unbound columns so that only the bound table's columns are
                    ' shown once DataSource is set. The current cell is let go first, or Mono's
                    ' grid drops the last bound row.
                    DGV.CurrentCell = Nothing
                    DGV.Columns.Clear()
                    Dim Open As New OpenFileDialog()
                    Open.Title = "Open Your File"
                    Open.Filter = "XML (*.xml)|*.xml|Comma Delimited File(*.csv)|*.Csv"
                    If Open.ShowDialog = DialogResult.OK Then
                        If Open.FilterIndex = 1 Then
                            Dim DataSetHere As DataSet
                            DataSetHere = New DataSet()
                            Using xmlFile As XmlReader = XmlReader.Create(Open.FileName, New XmlReaderSettings())
                                DataSetHere.ReadXml(xmlFile)
                            End Using
                            ' The file is rejected before binding if its first table does not have
                            ' exactly 24 columns. A file that yields no table at all throws on
                            ' Tables(0) and reaches the outer Catch.
                            If (DataSetHere.Tables(0).Columns.Count <> 24) Then
                                MsgBox("Invalid XML File!", MsgBoxStyle.Information)
                                Exit Sub
                            End If
                            DGV.DataSource = DataSetHere.Tables(0)
                            Status.Text = DataSetHere.Tables(0).Rows.Count & " Objects Loaded!"
                        Else
                            Dim dt = New DataTable()
                            Using sr = New StreamReader(Open.FileName)
                                ' The first line is the header and names the 24 columns. A header
                                ' with fewer than 24 fields throws, and any fields past the 24th
                                ' are dropped. An empty file makes ReadLine return Nothing, so
                                ' Split throws.
                                Dim fields As String() = sr.ReadLine().Split(",")
                                dt.Columns.AddRange(New DataColumn() {New DataColumn(fields(0)), New DataColumn(fields(1)), New DataColumn(fields(2)), New DataColumn(fields(3)), New DataColumn(fields(4)), New DataColumn(fields(5)), New DataColumn(fields(6)), New DataColumn(fields(7)), New DataColumn(fields(8)), New DataColumn(fields(9)), New DataColumn(fields(10)), New DataColumn(fields(11)), New DataColumn(fields(12)), New DataColumn(fields(13)), New DataColumn(fields(14)), New DataColumn(fields(15)), New DataColumn(fields(16)), New DataColumn(fields(17)), New DataColumn(fields(18)), New DataColumn(fields(19)), New DataColumn(fields(20)), New DataColumn(fields(21)), New DataColumn(fields(22)), New DataColumn(fields(23))})
                                While sr.EndOfStream = False
                                    fields = sr.ReadLine().Split(",")
                                    Dim row As DataRow = dt.NewRow()
                                    ' Each later line becomes one row of strings taken by
                                    ' position, under the same 24-field rule. Values stay text
                                    ' until SaveObjectsFile converts them.
                                    row.ItemArray = New Object() {fields(0), fields(1), fields(2), fields(3), fields(4), fields(5), fields(6), fields(7), fields(8), fields(9), fields(10), fields(11), fields(12), fields(13), fields(14), fields(15), fields(16), fields(17), fields(18), fields(19), fields(20), fields(21), fields(22), fields(23)}
                                    dt.Rows.Add(row)
                                End While
                            End Using
                            ' The bound columns come from the table in the file's header order,
                            ' and SaveObjectsFile relies on that order.
                            DGV.DataSource = dt
                            'Set row ID for datagrid
                            For Each row As DataGridViewRow In DGV.Rows
                                row.HeaderCell.Value = row.Index.ToString()
                            Next row
                            DGV.RowHeadersWidth = 60

                            AddEventHandlers(DGV)

                            Status.Text = dt.Rows.Count & " Objects Loaded!"
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

            MsgBox("An error occured!" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The tab text is either the never-saved title from New and Import, or a file path from
    ''' Load_ObjectsInfo or Save As. The title sends the user through Save As; any other text is
    ''' used as the path.
    ''' </summary>
    Private Sub SaveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click
        Try
            If TabControl.TabPages.Count > 0 Then
                If TabControl.SelectedTab.Controls.Count > 0 Then
                    If TabControl.SelectedTab.Text <> "New Objects File" Then
                        SaveObjectsFile(TabControl.SelectedTab.Text)
                    Else
                        SaveAsToolStripMenuItem.PerformClick()
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox("An error occured!" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Writes to the chosen path and then renames the tab to it, so later Saves go straight to that
    ''' file.
    ''' </summary>
    Private Sub SaveAsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveAsToolStripMenuItem.Click
        Try
            If TabControl.TabPages.Count > 0 Then
                If TabControl.SelectedTab.Controls.Count > 0 Then
                    Dim SaveFile As New SaveFileDialog()
                    SaveFile.ShowHelp = True
                    SaveFile.Title = "Save Your File"
                    SaveFile.Filter = "Populous Objects Files (objs0-*.dat)|objs0-*.dat|All files (*.*)|*.*"
                    SaveFile.OverwritePrompt = True

                    If SaveFile.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        SaveObjectsFile(SaveFile.FileName)
                        TabControl.SelectedTab.Text = SaveFile.FileName
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox("An error occured!" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Converts every grid row except the last, the new-row placeholder, into records, then
    ''' rewrites the file in row order at 54 bytes per row. Cells are read by column index, so the
    ''' grid must keep the column order that New and Load_ObjectsInfo give it. The assignments rely
    ''' on Visual Basic's implicit conversion: text from an imported table is turned into each
    ''' field's type. A value that is not a number or does not fit, for example 300 into the SByte
    ''' BucketOffSet, throws and ends the save with the message below.
    ''' </summary>
    Sub SaveObjectsFile(filepath)
        Try
            Dim fileinfo As New List(Of ObjEditObjectsInfo)
            ' Always works on the selected tab, whatever path it is given.
            Dim DGV As DataGridView = TabControl.SelectedTab.Controls(0)
            For row = 0 To DGV.Rows.Count - 2
                Dim ObjInfo As New ObjEditObjectsInfo
                ObjInfo.ShapeIdx = New List(Of SByte)
                ObjInfo.flags = DGV(0, row).Value
                ObjInfo.NumFaces = DGV(1, row).Value
                ObjInfo.NumPoints = DGV(2, row).Value
                ObjInfo.BucketOffSet = DGV(3, row).Value
                ObjInfo.SeqNum = DGV(4, row).Value
                ObjInfo.EditorScale = DGV(5, row).Value
                ObjInfo.Scale = DGV(6, row).Value
                ObjInfo.StartFace = DGV(7, row).Value
                ObjInfo.EndFace = DGV(8, row).Value
                ObjInfo.StartPoint = DGV(9, row).Value
                ObjInfo.EndPoint = DGV(10, row).Value
                ObjInfo.ScaledMinsX = DGV(11, row).Value
                ObjInfo.ScaledMinsY = DGV(12, row).Value
                ObjInfo.ScaledMinsZ = DGV(13, row).Value
                ObjInfo.ScaledMaxsX = DGV(14, row).Value
                ObjInfo.ScaledMaxsY = DGV(15, row).Value
                ObjInfo.ScaledMaxsZ = DGV(16, row).Value
                Dim i As Integer
                ' Shape bytes sit in columns 17 to 20, in the same order they were read.
                For i = 0 To 3
                    ObjInfo.ShapeIdx.Add(DGV(17 + i, row).Value)
                Next
                ObjInfo.ScaledOffSetsX = DGV(21, row).Value
                ObjInfo.ScaledOffSetsY = DGV(22, row).Value
                ObjInfo.ScaledOffSetsZ = DGV(23, row).Value
                fileinfo.Add(ObjInfo)
            Next
            ' The old file goes only once every row has converted, so a failed save leaves it
            ' as it was.
            If My.Computer.FileSystem.FileExists(filepath) Then
                Kill(filepath)
            End If
            ' FileMode.Create starts an empty file. BinaryWriter writes each field at its declared
            ' width, little-endian, so a row takes 2+2+2+1+1+4+4+16+6+6+4+6 = 54 bytes, matching
            ' the read.
            Using Writer As New BinaryWriter(File.Open(filepath, FileMode.Create))
                For Each row As ObjEditObjectsInfo In fileinfo
                    Writer.Write(row.flags)
                    Writer.Write(row.NumFaces)
                    Writer.Write(row.NumPoints)
                    Writer.Write(row.BucketOffSet)
                    Writer.Write(row.SeqNum)
                    Writer.Write(row.EditorScale)
                    Writer.Write(row.Scale)
                    Writer.Write(row.StartFace)
                    Writer.Write(row.EndFace)
                    Writer.Write(row.StartPoint)
                    Writer.Write(row.EndPoint)
                    Writer.Write(row.ScaledMinsX)
                    Writer.Write(row.ScaledMinsY)
                    Writer.Write(row.ScaledMinsZ)
                    Writer.Write(row.ScaledMaxsX)
                    Writer.Write(row.ScaledMaxsY)
                    Writer.Write(row.ScaledMaxsZ)
                    Dim i As Integer = 0
                    Do
                        ' ShapeIdx(i) is an SByte, so this Write overload puts out exactly one
                        ' byte.
                        Writer.Write(row.ShapeIdx(i))
                        i = i + 1
                    Loop Until i > 3
                    Writer.Write(row.ScaledOffSetsX)
                    Writer.Write(row.ScaledOffSetsY)
                    Writer.Write(row.ScaledOffSetsZ)
                Next
            End Using
        Catch ex As Exception
            MsgBox("An error occured!" & vbNewLine & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        MsgBox("Created By Priretro Ixrolia Valladex 2014")
    End Sub
#End Region

    ''' <summary>
    ''' Called for the grids that New, Load_ObjectsInfo and Import create, so row headers stay
    ''' numbered after edits and clicks update the position label.
    ''' </summary>
    Private Sub AddEventHandlers(DGV As DataGridView)
        AddHandler DGV.RowsAdded, AddressOf RowsAdded
        AddHandler DGV.RowsRemoved, AddressOf RowsRemoved
        AddHandler DGV.CellMouseClick, AddressOf CellMouseClick

    End Sub

    ''' <summary>
    ''' Renumbers every row header with its zero-based index after each add, so numbers stay in
    ''' order wherever a row is inserted. The cost grows with the row count on each event.
    ''' </summary>
    Private Sub RowsAdded(ByVal sender As Object, ByVal e As DataGridViewRowsAddedEventArgs)
        Dim DGV As DataGridView = sender
        'Set row ID for datagrid
        For Each row As DataGridViewRow In DGV.Rows
            row.HeaderCell.Value = row.Index.ToString()
        Next row
        DGV.RowHeadersWidth = 60
    End Sub

    ''' <summary>
    ''' Renumbers the same way after a delete, so the rows below the removed one shift down by one.
    ''' Removing row 2 of 5 relabels the old rows 3 and 4 as 2 and 3.
    ''' </summary>
    Private Sub RowsRemoved(ByVal sender As Object, ByVal e As DataGridViewRowsRemovedEventArgs)
        Dim DGV As DataGridView = sender

        'Set row ID for datagrid
        For Each row As DataGridViewRow In DGV.Rows
            row.HeaderCell.Value = row.Index.ToString()
        Next row
        DGV.RowHeadersWidth = 60
    End Sub

    Private Sub CellMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
        ' Shows zero-based indices. A click on a column header gives -1 as the row, and a click on
        ' a row header gives -1 as the column.
        Position.Text = "Row: " & e.RowIndex & " Column: " & e.ColumnIndex
    End Sub
End Class
