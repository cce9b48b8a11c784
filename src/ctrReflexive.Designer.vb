<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrReflexive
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
        Me.pnlControls = New System.Windows.Forms.FlowLayoutPanel()
        Me.cmbBlockIndex = New System.Windows.Forms.ComboBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.btnPaste = New System.Windows.Forms.Button()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.btnCollapse = New System.Windows.Forms.Button()
        Me.btnDeleteChunk = New System.Windows.Forms.Button()
        Me.btnAddChunk = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'pnlControls
        '
        Me.pnlControls.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlControls.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlControls.BackColor = System.Drawing.SystemColors.Control
        Me.pnlControls.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.pnlControls.Location = New System.Drawing.Point(6, 32)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(703, 1)
        Me.pnlControls.TabIndex = 2
        Me.pnlControls.WrapContents = False
        '
        'cmbBlockIndex
        '
        Me.cmbBlockIndex.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbBlockIndex.FormattingEnabled = True
        Me.cmbBlockIndex.Location = New System.Drawing.Point(408, 5)
        Me.cmbBlockIndex.Name = "cmbBlockIndex"
        Me.cmbBlockIndex.Size = New System.Drawing.Size(138, 21)
        Me.cmbBlockIndex.TabIndex = 6
        '
        'lblName
        '
        Me.lblName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(6, 5)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(396, 23)
        Me.lblName.TabIndex = 7
        Me.lblName.Text = "Label1"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnPaste
        '
        Me.btnPaste.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPaste.BackgroundImage = My.Resources.Resources.paste
        Me.btnPaste.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnPaste.Location = New System.Drawing.Point(648, 5)
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Size = New System.Drawing.Size(26, 23)
        Me.btnPaste.TabIndex = 8
        Me.btnPaste.UseVisualStyleBackColor = True
        '
        'btnCopy
        '
        Me.btnCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCopy.BackgroundImage = My.Resources.Resources.copy
        Me.btnCopy.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnCopy.Location = New System.Drawing.Point(616, 5)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(26, 23)
        Me.btnCopy.TabIndex = 9
        Me.btnCopy.UseVisualStyleBackColor = True
        '
        'btnCollapse
        '
        Me.btnCollapse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCollapse.BackgroundImage = My.Resources.Resources.Collapse_large
        Me.btnCollapse.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.btnCollapse.Location = New System.Drawing.Point(680, 5)
        Me.btnCollapse.Name = "btnCollapse"
        Me.btnCollapse.Size = New System.Drawing.Size(26, 23)
        Me.btnCollapse.TabIndex = 3
        Me.btnCollapse.UseVisualStyleBackColor = True
        '
        'btnDeleteChunk
        '
        Me.btnDeleteChunk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteChunk.BackgroundImage = My.Resources.Resources.delete
        Me.btnDeleteChunk.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnDeleteChunk.Location = New System.Drawing.Point(584, 5)
        Me.btnDeleteChunk.Name = "btnDeleteChunk"
        Me.btnDeleteChunk.Size = New System.Drawing.Size(26, 23)
        Me.btnDeleteChunk.TabIndex = 4
        Me.btnDeleteChunk.UseVisualStyleBackColor = True
        '
        'btnAddChunk
        '
        Me.btnAddChunk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddChunk.BackgroundImage = My.Resources.Resources.Annotation_New
        Me.btnAddChunk.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnAddChunk.Location = New System.Drawing.Point(552, 5)
        Me.btnAddChunk.Name = "btnAddChunk"
        Me.btnAddChunk.Size = New System.Drawing.Size(26, 23)
        Me.btnAddChunk.TabIndex = 5
        Me.btnAddChunk.UseVisualStyleBackColor = True
        '
        'ctrReflexive
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.Controls.Add(Me.btnPaste)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.btnCollapse)
        Me.Controls.Add(Me.btnDeleteChunk)
        Me.Controls.Add(Me.btnAddChunk)
        Me.Controls.Add(Me.cmbBlockIndex)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.pnlControls)
        Me.DoubleBuffered = True
        Me.MinimumSize = New System.Drawing.Size(709, 0)
        Me.Name = "ctrReflexive"
        Me.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.Size = New System.Drawing.Size(709, 33)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlControls As FlowLayoutPanel
    Friend WithEvents btnCollapse As Button
    Friend WithEvents btnDeleteChunk As Button
    Friend WithEvents btnAddChunk As Button
    Friend WithEvents cmbBlockIndex As ComboBox
    Friend WithEvents lblName As Label
    Friend WithEvents btnPaste As Button
    Friend WithEvents btnCopy As Button
End Class
