Imports System.Windows.Forms

''' <summary>
''' Update.CheckUpdates fills Label2 and TextBox1, then shows this form modally.
''' </summary>
Public Class frmUpdate
End Class
