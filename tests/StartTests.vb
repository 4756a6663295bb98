<Collection("Display")>
Public Class StartTests
    ' The application object that Main runs, asked for its main form as it asks at the start.
    Private Class Start
        Inherits Populous_Object_Editor.My.MyApplication

        Public Function CreateMainForm() As Form
            OnCreateMainForm()
            Return MainForm
        End Function
    End Class

    <Fact>
    Public Sub StartOpensTheMainFormWithItsResources()
        Dim form As Populous_Object_Editor.Form1 = New Start().CreateMainForm()
        form.Show()
        Assert.Equal("Populous Object Editor", form.Text)
        Assert.Equal({"&File", "&Help"}, form.MenuStrip1.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
        Assert.NotNull(form.Icon)
        Assert.NotNull(form.OpenToolStripMenuItem.Image)
        form.Close()
    End Sub
End Class
