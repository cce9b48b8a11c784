' Tests the program's web features against a local HTTPS server that an xUnit class fixture starts
' once for the WebTests class, serving files from a fresh temporary folder. Each test writes what
' the server should serve (update.txt, the update binary, big.bin) into that folder. It then
' drives the settings dialog, the update check, the reporter or the download client, and checks
' the results on disk. Tests that change shared globals save them first and restore them in
' Finally blocks.
Imports System.IO

''' <summary>The web stand-in's server, started here on port 443 (setup.sh must have run).</summary>
Public Class WebSite
    Implements IDisposable
    ''' <summary>
    ''' A random folder name keeps separate runs apart, and FullName gives the absolute path that
    ''' all later paths build on.
    ''' </summary>
    Public ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "arsenic-site-" & Path.GetRandomFileName())).FullName
    Public ReadOnly Server As WebStandIn.Server

    Public Sub New()
        Dim dir = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up one parent per pass from the test binaries until the certificate is found. The
        ' trailing slash is trimmed first because GetDirectoryName of "/a/b/" returns "/a/b" and
        ' the loop would never climb. At the root "/" or an empty path, the length check throws
        ' instead of looping forever.
        Do Until File.Exists(Path.Combine(dir, "stubs/WebStandIn/bin/webstandin.pfx"))
            If dir.Length <= 1 Then Throw New FileNotFoundException("webstandin.pfx: run stubs/WebStandIn/setup.sh first")
            dir = Path.GetDirectoryName(dir.TrimEnd("/"c))
        Loop
        ' The tasks file lives inside Folder, so Dispose's recursive delete removes it along with
        ' the served files.
        Server = New WebStandIn.Server(Folder, Path.Combine(dir, "stubs/WebStandIn/bin/webstandin.pfx"), Path.Combine(Folder, "tasks.txt"))
        Server.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Stop()
        Directory.Delete(Folder, True)
    End Sub
End Class

''' <summary>
''' xUnit builds one WebSite for all tests in this class, passes it to each constructor, and
''' disposes it after the last test.
''' </summary>
Public Class WebTests
    Implements IClassFixture(Of WebSite)
    Private ReadOnly site As WebSite

    Public Sub New(site As WebSite)
        Me.site = site
    End Sub

    ''' <summary>Save writes settings.xml and relists the tag files; Cancel brings back the saved settings.</summary>
    <Fact>
    Public Sub SettingsSaveAndCancel()
        Dim keep = {appSettings, files, Environment.CurrentDirectory}
        ' Relative file paths now resolve inside the temporary folder, which the fixture deletes
        ' afterwards.
        Environment.CurrentDirectory = site.Folder
        Dim tags = Directory.CreateDirectory(Path.Combine(site.Folder, "tags")).FullName
        ' One empty tag file gives the relisted files array exactly one known entry.
        File.WriteAllText(Path.Combine(tags, "a.scenery"), "")
        Try
            ' A fresh Settings makes the dialog start from defaults instead of whatever earlier
            ' code left behind.
            appSettings = New Settings
            Using dlg As New frmSettings
                dlg.Show()
                dlg.SettingsGrid.SelectedObject.XboxTagFolder = tags
                dlg.Button2.PerformClick()
            End Using
            Assert.Equal(tags, Settings.Load().XboxTagFolder)
            Assert.Equal({Path.Combine(tags, "a.scenery")}, files)
            Using dlg As New frmSettings
                dlg.Show()
                dlg.SettingsGrid.SelectedObject.XboxTagFolder = "elsewhere"
                dlg.Button1.PerformClick()
            End Using
            Assert.Equal(tags, appSettings.XboxTagFolder)
        Finally
            appSettings = keep(0) : files = keep(1) : Environment.CurrentDirectory = keep(2)
        End Try
    End Sub

    ''' <summary>An older or the same version is no update; a newer one is shown, downloaded, and the old file moved to old\; a failed download puts it back.</summary>
    <Fact>
    Public Sub CheckUpdatesAgainstTheSite()
        Dim name = "arsenic-webtest.bin", here = Path.Combine(Application.StartupPath, name), old = Path.Combine(Application.StartupPath, "old")
        Dim current = GetType(Settings).Assembly.GetName().Version
        ' Writes a four-line update.txt (version, "1", file name, change text), then runs the real
        ' check against it.
        Dim offer = Function(v As String)
                        File.WriteAllText(Path.Combine(site.Folder, "update.txt"), v & vbLf & "1" & vbLf & name & vbLf & "Changes in " & v & vbLf)
                        Return Update.CheckUpdates()
                    End Function
        Dim shown As String = Nothing
        ' A Windows Forms timer ticks through the message loop. It clicks Button1 on any open
        ' frmUpdate and records its label and text; shown stays Nothing if no dialog ever opened.
        Dim answer As New Timer With {.Interval = 100}
        AddHandler answer.Tick, Sub()
                                    For Each f In Application.OpenForms.OfType(Of frmUpdate)().ToList()
                                        shown = f.Label2.Text & "|" & f.TextBox1.Text
                                        f.Button1.PerformClick()
                                    Next
                                End Sub
        File.WriteAllText(here, "old")
        File.WriteAllText(Path.Combine(site.Folder, name), "new")
        answer.Start()
        Try
            Assert.False(offer("0.9.0.0"))
            Assert.False(offer(current.ToString()))
            Assert.Null(shown)
            Assert.True(offer("9.9.9.9"))
            Assert.Equal("Version: 9.9.9.9|Changes in 9.9.9.9" & vbLf, shown)
            Assert.Equal("new", File.ReadAllText(here))
            Assert.Equal("old", File.ReadAllText(Path.Combine(old, name)))
            ' Without the served file the download fails, so the check returns False and the old
            ' content must still be in place.
            File.Delete(Path.Combine(site.Folder, name))
            Assert.False(offer("9.9.9.9"))
            Assert.Equal("new", File.ReadAllText(here))
        Finally
            answer.Dispose()
            File.Delete(here)
            If Directory.Exists(old) Then Directory.Delete(old, True)
        End Try
    End Sub

    ''' <summary>A bug and a feature report reach the tracker's file through the session cookie.</summary>
    <Fact>
    Public Sub ReportsReachTheTracker()
        Reporter.ReportBug("Crash on open", "Open a map." & vbCrLf & "It crashes.")
        Reporter.ReportFeature("Undo & redo", "Ctrl+Z")
        ' One tab-separated line per report, in call order; the CR LF in the description is
        ' expected as the literal text \r\n.
        Assert.Equal({"task_type=1" & vbTab & "item_summary=Crash on open" & vbTab & "detailed_desc=Open a map.\r\nIt crashes.",
                      "task_type=2" & vbTab & "item_summary=Undo & redo" & vbTab & "detailed_desc=Ctrl+Z"},
                     File.ReadAllLines(site.Server.TasksFile))
    End Sub

    ''' <summary>The background download fills its temp file and reports speed and time left on the way.</summary>
    <Fact>
    Public Sub BackgroundDownloadReportsSpeedAndTimeLeft()
        ' 8 MiB (8,388,608 bytes, since the bound is length minus 1) of seeded random data is
        ' large enough to raise progress events before completion.
        Dim data(8 * 1024 * 1024 - 1) As Byte
        Call New Random(1).NextBytes(data)
        File.WriteAllBytes(Path.Combine(site.Folder, "big.bin"), data)
        Dim wc As New CookieClient, done As Boolean, seen As New List(Of String)
        AddHandler wc.DownloadProgressChanged, Sub(s, e)
                                                   ' Only mid-download events with a nonzero speed are
                                                   ' kept, so the final event never counts.
                                                   If wc.KilosPerSec > 0 AndAlso e.BytesReceived < e.TotalBytesToReceive Then seen.Add(wc.KilosPerSec & " " & wc.ETA)
                                               End Sub
        AddHandler wc.DownloadFileCompleted, Sub(s, e) done = True
        wc.DownloadFileAsync("https://www.updates.example/downloads/arsenic/updates/big.bin")
        ' DoEvents lets queued progress and completion callbacks run, and the 30-second limit
        ' stops a stalled download from hanging the test.
        Dim until = Now.AddSeconds(30)
        Do Until done OrElse Now > until
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Assert.True(done)
        Assert.Equal(data, File.ReadAllBytes(wc.TempFilename))
        Assert.NotEmpty(seen)
        Assert.All(seen, Sub(s) Assert.Matches("^\d+ \d\d:\d\d:\d\d$", s))
        File.Delete(wc.TempFilename)
    End Sub
End Class
