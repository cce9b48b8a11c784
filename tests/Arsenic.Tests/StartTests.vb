<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests
    ''' <summary>Job 1: the main form loads its settings, starts the 3-D view and closes cleanly.</summary>
    <Fact>
    Public Sub MainFormStartsAndCloses()
        Dim form As New frmMain
        form.Show()
        Application.DoEvents()
        Assert.Same(form, Globals.MainForm)
        Assert.NotNull(appSettings)
        Assert.NotNull(DirectX.xDevice)
        form.Close()
        form.Dispose()
    End Sub
End Class

Public Class AboutTests
    ''' <summary>Job 14: the About box shows the program's title, version, company and copyright, and its text.</summary>
    <Fact>
    Public Sub AboutBoxShowsTheAssemblyInformation()
        Using about As New frmAbout
            about.Show()
            Assert.Equal({"About Arsenic", "Arsenic", "Version 1.0.0.0", "Copyright © 2026", "The Arsenic authors"}, {about.Text, about.LabelProductName.Text, about.LabelVersion.Text, about.LabelCopyright.Text, about.LabelCompanyName.Text})
            Assert.StartsWith("Arsenic edits map and tag files", about.RichTextBox1.Text)
        End Using
    End Sub
End Class
