''' <summary>
''' Shows the progress of an update: the icon and status in a GradientPanel above a progress bar.
''' </summary>
Public Class frmProgress
    Inherits Form

    Private ReadOnly pnlStatus As New GradientPanel With {.Dock = DockStyle.Top, .Height = 48}
    Private ReadOnly pbProgress As New ProgressBar With {.Dock = DockStyle.Bottom, .Height = 24}

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(360, 80)
        ControlBox = False
        Controls.Add(pnlStatus)
        Controls.Add(pbProgress)
    End Sub

    Public Property ProgressIcon As System.Drawing.Bitmap
        Get
            Return pnlStatus.Icon
        End Get
        Set(value As System.Drawing.Bitmap)
            pnlStatus.Icon = value
            pnlStatus.Invalidate()
        End Set
    End Property

    Public Property Status As String
        Get
            Return pnlStatus.Text
        End Get
        Set(value As String)
            pnlStatus.Text = value
            pnlStatus.Refresh()
        End Set
    End Property

    Public Property Maximum As Integer
        Get
            Return pbProgress.Maximum
        End Get
        Set(value As Integer)
            pbProgress.Maximum = value
        End Set
    End Property

    Public Property Progress As Integer
        Get
            Return pbProgress.Value
        End Get
        Set(value As Integer)
            pbProgress.Value = value
        End Set
    End Property
End Class
