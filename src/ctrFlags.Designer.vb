<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrFlags
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cList = New System.Windows.Forms.CheckedListBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cList
        '
        Me.cList.CheckOnClick = True
        Me.cList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cList.FormattingEnabled = True
        Me.cList.HorizontalScrollbar = True
        Me.cList.Location = New System.Drawing.Point(200, 0)
        Me.cList.Name = "cList"
        Me.cList.Size = New System.Drawing.Size(411, 184)
        Me.cList.TabIndex = 0
        '
        'lblName
        '
        Me.lblName.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblName.Location = New System.Drawing.Point(0, 0)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(200, 185)
        Me.lblName.TabIndex = 1
        Me.lblName.Text = "Label1"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ctrFlags
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cList)
        Me.Controls.Add(Me.lblName)
        Me.Name = "ctrFlags"
        Me.Size = New System.Drawing.Size(611, 185)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents cList As CheckedListBox
    Friend WithEvents lblName As Label
End Class
