''' <summary>
''' Paints a panel with a vertical gradient from white to light gray, an optional 32x32 icon at
''' (8,8), a light-gray caption box from x = 48 with outlines, and the control's Text centred in
''' that box. Setting Icon stores the bitmap and repaints, so OnPaint always draws the current one.
''' </summary>
Public Class GradientPanel

    Protected Overloads Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' An empty clip means nothing needs redrawing, but base painting has already run.
        If e.ClipRectangle.IsEmpty Then Exit Sub
        ' paint background
        Dim br As New Drawing2D.LinearGradientBrush(Me.ClientRectangle, _
                                          Color.White, _
                                          Color.LightGray, _
                                          Drawing2D.LinearGradientMode.Vertical)
        e.Graphics.FillRectangle(br, 0, 0, Me.Width, Me.Height)
        br.Dispose()
        ' paint icon
        If Not _icon Is Nothing Then
            ' The icon is scaled to 32x32, leaving x 40 to 47 clear before the caption box.
            e.Graphics.DrawImage(Me._icon, 8, 8, 32, 32)
        End If
        ' paint caption box and borders
        e.Graphics.FillRectangle(Brushes.LightGray, _
                  48, 2, _
                  Me.ClientRectangle.Width - 50, _
                  Me.ClientRectangle.Height - 4)
        ' DrawRectangle's outline reaches one pixel past its width and height, so both are one
        ' less than the fill: a 200x50 client area gives a 150x46 fill and a 149x45 border.
        e.Graphics.DrawRectangle(Pens.Gray, _
                  48, 2, _
                  Me.ClientRectangle.Width - 51, _
                  Me.ClientRectangle.Height - 5)
        ' The left edge at x = -1 is clipped. This leaves a white line on the top, right and
        ' bottom just inside the outer frame drawn next.
        e.Graphics.DrawRectangle(Pens.White, _
                  -1, 1, _
                  Me.ClientRectangle.Width - 1, _
                  Me.ClientRectangle.Height - 3)
        e.Graphics.DrawRectangle(SystemPens.WindowFrame, _
                      0, 0, _
                      Me.ClientRectangle.Width - 1, _
                      Me.ClientRectangle.Height - 1)
        ' paint text
        Dim sf As New StringFormat(StringFormat.GenericDefault)
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        ' The text uses the same rectangle as the caption fill, centred both ways.
        e.Graphics.DrawString(Me.Text, _
                  Me.Font, _
                  Brushes.Black, _
                  New RectangleF(48, _
                          2, _
                          Me.ClientRectangle.Width - 50, _
                          Me.ClientRectangle.Height - 4), _
                  sf)
        sf.Dispose()

    End Sub

    Private _icon As System.Drawing.Bitmap
    Public Property Icon() As System.Drawing.Bitmap
        Get
            Return _icon
        End Get
        Set(ByVal value As System.Drawing.Bitmap)
            _icon = value
            ' Invalidate makes the change show; with Nothing, the next paint skips the icon.
            Me.Invalidate()
        End Set
    End Property
End Class
