<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrReference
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
        Me.txtBrowse = New System.Windows.Forms.Button()
        Me.txtOpen = New System.Windows.Forms.Button()
        Me.txtTag = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(0, 5)
        Me.lblName.MaximumSize = New System.Drawing.Size(200, 0)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(60, 13)
        Me.lblName.TabIndex = 3
        Me.lblName.Text = "Field Name"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtBrowse
        '
        Me.txtBrowse.Location = New System.Drawing.Point(467, 2)
        Me.txtBrowse.Name = "txtBrowse"
        Me.txtBrowse.Size = New System.Drawing.Size(26, 23)
        Me.txtBrowse.TabIndex = 9
        Me.txtBrowse.Text = "..."
        Me.txtBrowse.UseVisualStyleBackColor = True
        '
        'txtOpen
        '
        Me.txtOpen.Location = New System.Drawing.Point(499, 2)
        Me.txtOpen.Name = "txtOpen"
        Me.txtOpen.Size = New System.Drawing.Size(75, 23)
        Me.txtOpen.TabIndex = 10
        Me.txtOpen.Text = "Open"
        Me.txtOpen.UseVisualStyleBackColor = True
        '
        'txtTag
        '
        Me.txtTag.Location = New System.Drawing.Point(198, 4)
        Me.txtTag.Name = "txtTag"
        Me.txtTag.ReadOnly = True
        Me.txtTag.Size = New System.Drawing.Size(263, 20)
        Me.txtTag.TabIndex = 11
        '
        'ctrReference
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtOpen)
        Me.Controls.Add(Me.txtBrowse)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtTag)
        Me.Name = "ctrReference"
        Me.Size = New System.Drawing.Size(577, 30)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtBrowse As System.Windows.Forms.Button
    Friend WithEvents txtOpen As System.Windows.Forms.Button
    Friend WithEvents txtTag As System.Windows.Forms.TextBox
End Class
