<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrEnum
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
        Me.lblName = New System.Windows.Forms.Label()
        Me.EnumValue = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(0, 5)
        Me.lblName.MaximumSize = New System.Drawing.Size(200, 0)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(60, 13)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "Field Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'EnumValue
        '
        Me.EnumValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.EnumValue.FormattingEnabled = True
        Me.EnumValue.Location = New System.Drawing.Point(202, 3)
        Me.EnumValue.Name = "EnumValue"
        Me.EnumValue.Size = New System.Drawing.Size(220, 21)
        Me.EnumValue.TabIndex = 2
        '
        'ctrEnum
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.EnumValue)
        Me.Controls.Add(Me.lblName)
        Me.Name = "ctrEnum"
        Me.Size = New System.Drawing.Size(425, 30)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblName As System.Windows.Forms.Label
    Public WithEvents EnumValue As System.Windows.Forms.ComboBox
End Class
