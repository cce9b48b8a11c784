''' <summary>
''' State shared across the editor: the settings, the open scenario and model, the main form and
''' the tag files that the reference browser lists.
''' </summary>
Public Module Globals
    Public appSettings As Settings
    Public SelectedScenario As Scenario
    Public SelectedModel As Model
    Public ctrlKey As Boolean
    Public shiftKey As Boolean
    Public rFPS As Boolean
    Public MainForm As frmMain
    Public files As ObjectModel.ReadOnlyCollection(Of String)

    ''' <summary>
    ''' Lists every file under the Xbox tag folder, or none when the folder is not there.
    ''' </summary>
    Public Sub LoadFiles()
        If IO.Directory.Exists(appSettings.XboxTagFolder) Then
            files = My.Computer.FileSystem.GetFiles(appSettings.XboxTagFolder, FileIO.SearchOption.SearchAllSubDirectories, "*.*")
        Else
            files = New ObjectModel.ReadOnlyCollection(Of String)(New List(Of String))
        End If
    End Sub
End Module
