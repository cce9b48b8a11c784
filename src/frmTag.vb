''' <summary>
''' OK and Cancel close this dialog through their DialogResult settings.
''' </summary>
Public Class frmTag

End Class
