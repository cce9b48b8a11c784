' Stand-in for the TD.SandDock docking library, which can't be had here: a tabbed document is a
' tab page of the DocumentManager control that the main form docks. Only what the program calls.
Public Class DocumentManager
    Inherits TabControl

    ''' <summary>The open documents, in tab order.</summary>
    Public ReadOnly Property Documents As TabbedDocument()
        Get
            Return TabPages.OfType(Of TabbedDocument)().ToArray()
        End Get
    End Property
End Class

Public Class TabbedDocument
    Inherits TabPage

    Private ReadOnly manager As DocumentManager

    Public Sub New(manager As DocumentManager, control As Control, text As String)
        MyBase.New(text)
        Me.manager = manager
        control.Dock = DockStyle.Fill
        Controls.Add(control)
    End Sub

    ''' <summary>Adds the document to its manager and brings it to the front.</summary>
    Public Sub Open()
        manager.TabPages.Add(Me)
        manager.SelectedTab = Me
    End Sub

    ''' <summary>Brings the document to the front.</summary>
    Public Shadows Sub [Select]()
        manager.SelectedTab = Me
    End Sub
End Class
