Public Class frmSettings

    Private Sub frmSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The grid writes each edit straight into this object as it is made.
        SettingsGrid.SelectedObject = appSettings
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        appSettings.Save()
        LoadFiles()
    End Sub

    ' The grid has already changed appSettings, so Cancel reads back the settings as saved.
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        appSettings = Settings.Load()
        If appSettings Is Nothing Then appSettings = New Settings
    End Sub
End Class
