<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests
    ''' <summary>The update check finds no site and lets the start go on; the main form takes settings.xml from the current folder, or defaults without it, and closes cleanly.</summary>
    <Fact>
    Public Sub ProgramStartsWithItsSettingsAndCloses()
        Assert.False(Update.CheckUpdates())
        Dim keep = Environment.CurrentDirectory
        Environment.CurrentDirectory = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "arsenic-start-" & IO.Path.GetRandomFileName())).FullName
        Try
            IO.File.WriteAllText("settings.xml", "<?xml version=""1.0""?><Settings><XboxTagFolder>xbox</XboxTagFolder><RenderCTF>false</RenderCTF></Settings>")
            For Each expected As Object() In {New Object() {"xbox", False}, New Object() {Nothing, True}}
                Dim form As New frmMain
                form.Show()
                Application.DoEvents()
                Assert.Same(form, Globals.MainForm)
                Assert.Equal(expected, {appSettings.XboxTagFolder, appSettings.RenderCTF})
                form.Close()
                form.Dispose()
                IO.File.Delete("settings.xml")
            Next
        Finally
            Dim folder As String = Environment.CurrentDirectory
            Environment.CurrentDirectory = keep
            IO.Directory.Delete(folder, True)
        End Try
    End Sub
End Class

Public Class AboutTests
    ''' <summary>The About box shows the program's title, version, company and copyright, and its text.</summary>
    <Fact>
    Public Sub AboutBoxShowsTheAssemblyInformation()
        Using about As New frmAbout
            about.Show()
            Assert.Equal({"About Arsenic", "Arsenic", "Version 1.0.0.0", "Copyright © 2026", "The Arsenic authors"}, {about.Text, about.LabelProductName.Text, about.LabelVersion.Text, about.LabelCopyright.Text, about.LabelCompanyName.Text})
            Assert.StartsWith("Arsenic edits map and tag files", about.RichTextBox1.Text)
        End Using
    End Sub
End Class
