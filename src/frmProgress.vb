''' <summary>
''' The progress window of an update: the icon and status in the GradientPanel, above a progress bar.
''' </summary>
Public Class frmProgress

    Public Property ProgressIcon As System.Drawing.Bitmap
        Get
            Return GradientPanel1.Icon
        End Get
        Set(value As System.Drawing.Bitmap)
            GradientPanel1.Icon = value
            ' Invalidate only queues a repaint, while the Status setter uses Refresh to paint at
            ' once, so new text shows even while the UI thread stays busy.
            GradientPanel1.Invalidate()
        End Set
    End Property

    Public Property Status As String
        Get
            Return GradientPanel1.Text
        End Get
        Set(value As String)
            GradientPanel1.Text = value
            GradientPanel1.Refresh()
        End Set
    End Property

    Public Property Maximum As Integer
        Get
            Return ProgressBar1.Maximum
        End Get
        Set(value As Integer)
            ProgressBar1.Maximum = value
        End Set
    End Property

    Public Property Progress As Integer
        Get
            Return ProgressBar1.Value
        End Get
        Set(value As Integer)
            ' ProgressBar rejects a Value outside Minimum to Maximum with an exception, so Maximum
            ' must be set before Progress.
            ProgressBar1.Value = value
        End Set
    End Property
End Class
