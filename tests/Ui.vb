Imports System.Reflection

' Drives Form1 as a user would: a shown window, its menu items, and the dialogs they open.
Module Ui
    ' One record's 24 fields in column order, each of the type the file stores.
    Public ReadOnly Fields As Object() = {65535US, -2S, 3S, CSByte(-4), CSByte(5), -6, 7, 4000000000UI, 9UI, 10UI, 11UI, -12S, 13S, -14S, 15S, -16S, 17S, CSByte(-18), CSByte(19), CSByte(-20), CSByte(21), -22S, 23S, -24S}

    ' The grid's columns, in record order.
    Public ReadOnly Headers As String() = {"Flags", "NumFaces", "NumPoints", "BucketOffSet", "SeqNum", "EditorScale", "Scale", "StartFace", "EndFace", "StartPoint", "EndPoint", "ScaledMinsX", "ScaledMinsY", "ScaledMinsZ", "ScaledMaxsX", "ScaledMaxsY", "ScaledMaxsZ", "ShapeIdx1", "ShapeIdx2", "ShapeIdx3", "ShapeIdx4", "ScaledOffSetsX", "ScaledOffSetsY", "ScaledOffSetsZ"}

    Public Function Shown() As Populous_Object_Editor.Form1
        Dim form As New Populous_Object_Editor.Form1()
        form.Show()
        Return form
    End Function

    Public Function Grid(form As Populous_Object_Editor.Form1) As DataGridView
        Return form.TabControl.SelectedTab.Controls(0)
    End Function

    ' Writes a file of the given number of records; record r has r in its Flags field.
    Public Function DatFile(name As String, records As Integer) As String
        Dim path = TempPath(name)
        Using writer As New BinaryWriter(File.Create(path))
            For r = 0 To records - 1
                writer.Write(CUShort(r))
                For Each field In Fields.Skip(1)
                    writer.Write(field)
                Next
            Next
        End Using
        Return path
    End Function

    Public Function TempPath(name As String) As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & "-" & name)
    End Function

    ' Clicks the item. Each file dialog that opens gets the next answer as its file name, with the
    ' file type of that name's extension, and its Open or Save button; a message box is read and
    ' answered with its first button. Returns the messages shown.
    Public Function Click(item As ToolStripItem, ParamArray answers As String()) As List(Of String)
        Dim messages As New List(Of String)
        Dim pending As New Queue(Of String)(answers)
        Dim seen As New List(Of Form)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                Dim dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not seen.Contains(f))
                If dialog Is Nothing Then Return
                seen.Add(dialog)
                Dim boxes = dialog.Controls.OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox)).OrderBy(Function(c) c.Top).ToList()
                If boxes.Count = 0 Then
                    messages.Add(dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog))
                    dialog.Controls.OfType(Of Button)().First().PerformClick()
                ElseIf pending.Count = 0 Then
                    dialog.Close()
                Else
                    Dim answer = pending.Dequeue()
                    Dim type = "*" & IO.Path.GetExtension(answer).ToLower()
                    boxes(1).SelectedIndex = boxes(1).Items.Cast(Of Object)().ToList().FindIndex(Function(t) t.ToString().ToLower().Contains(type))
                    boxes(0).Text = answer
                    dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
                End If
            End Sub
        timer.Start()
        item.PerformClick()
        timer.Stop()
        Assert.Empty(pending)
        Return messages
    End Function
End Module

' All tests share the one display, one at a time. System.Drawing opens and closes a display
' connection of its own just before the first window opens one; this machine's Xvfb at times
' drops a connection that comes as another closes, so that close is let pass first.
<CollectionDefinition("Display")>
Public Class Display
    Implements ICollectionFixture(Of Display)

    Public Sub New()
        Using New Drawing.Bitmap(1, 1)
        End Using
        Threading.Thread.Sleep(500)
    End Sub
End Class
