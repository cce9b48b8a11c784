<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem("&File")
        Me.mnuOpenMap = New System.Windows.Forms.ToolStripMenuItem("&Open Map...")
        Me.mnuCloseMap = New System.Windows.Forms.ToolStripMenuItem("&Close Map")
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem("E&xit")
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem("&Tools")
        Me.mnuSettings = New System.Windows.Forms.ToolStripMenuItem("&Settings...")
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem("&View")
        Me.mnuShowFPS = New System.Windows.Forms.ToolStripMenuItem("Show &FPS")
        Me.mnuBSP = New System.Windows.Forms.ToolStripMenuItem("&BSP")
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem("&Help")
        Me.mnuReportBug = New System.Windows.Forms.ToolStripMenuItem("Report a &Bug...")
        Me.mnuRequestFeature = New System.Windows.Forms.ToolStripMenuItem("Request a &Feature...")
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem("&About...")
        Me.stsMain = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.imgTags = New System.Windows.Forms.ImageList(Me.components)
        Me.trvTags = New System.Windows.Forms.TreeView()
        Me.tabManager = New TD.SandDock.DocumentManager()
        Me.viewport = New System.Windows.Forms.Panel()
        Me.tmrRender = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenMap, Me.mnuCloseMap, Me.mnuExit})
        Me.mnuTools.DropDownItems.Add(Me.mnuSettings)
        Me.mnuShowFPS.CheckOnClick = True
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShowFPS, Me.mnuBSP})
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuReportBug, Me.mnuRequestFeature, Me.mnuAbout})
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuTools, Me.mnuView, Me.mnuHelp})
        '
        'stsMain
        '
        Me.lblStatus.Text = "Ready."
        Me.stsMain.Items.Add(Me.lblStatus)
        '
        'imgTags: blank images; folders use index 12.
        '
        Me.imgTags.ImageSize = New System.Drawing.Size(16, 16)
        For i As Integer = 0 To 12
            Me.imgTags.Images.Add(New System.Drawing.Bitmap(16, 16))
        Next
        '
        'trvTags
        '
        Me.trvTags.Dock = System.Windows.Forms.DockStyle.Left
        Me.trvTags.ImageList = Me.imgTags
        Me.trvTags.Width = 240
        '
        'tabManager
        '
        Me.tabManager.Dock = System.Windows.Forms.DockStyle.Right
        Me.tabManager.Width = 440
        '
        'viewport: a direct child of the form, as DirectX.Resize and DirectInput need.
        '
        Me.viewport.AllowDrop = True
        Me.viewport.BackColor = System.Drawing.Color.SteelBlue
        Me.viewport.Dock = System.Windows.Forms.DockStyle.Fill
        '
        'tmrRender
        '
        Me.tmrRender.Interval = 15
        '
        'frmMain
        '
        Me.ClientSize = New System.Drawing.Size(1024, 680)
        Me.Controls.Add(Me.viewport)
        Me.Controls.Add(Me.tabManager)
        Me.Controls.Add(Me.trvTags)
        Me.Controls.Add(Me.stsMain)
        Me.Controls.Add(Me.mnuMain)
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "frmMain"
        Me.Text = "Arsenic"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenMap As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCloseMap As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuShowFPS As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBSP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReportBug As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRequestFeature As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents stsMain As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents imgTags As System.Windows.Forms.ImageList
    Friend WithEvents trvTags As System.Windows.Forms.TreeView
    Friend WithEvents tabManager As TD.SandDock.DocumentManager
    Friend WithEvents viewport As System.Windows.Forms.Panel
    Friend WithEvents tmrRender As System.Windows.Forms.Timer
End Class
