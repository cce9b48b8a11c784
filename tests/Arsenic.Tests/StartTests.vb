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
