<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TAPLinksRow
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
        Me.components = New System.ComponentModel.Container()
        Me.destinationTextBox = New System.Windows.Forms.TextBox()
        Me.sourceTextBox = New System.Windows.Forms.TextBox()
        Me.sourceTextEditor = New System.Windows.Forms.TextBox()
        Me.LinkButton = New Galtarix.TAPCommon.TAPControls.MenuButton()
        Me.linkContextMenu = New Galtarix.TAPCommon.TAPControls.TAPLinksContextMenu(Me.components)
        Me.SuspendLayout()
        '
        'destinationTextBox
        '
        Me.destinationTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.destinationTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.destinationTextBox.Location = New System.Drawing.Point(0, 0)
        Me.destinationTextBox.Margin = New System.Windows.Forms.Padding(0)
        Me.destinationTextBox.Name = "destinationTextBox"
        Me.destinationTextBox.ReadOnly = True
        Me.destinationTextBox.Size = New System.Drawing.Size(143, 20)
        Me.destinationTextBox.TabIndex = 0
        Me.destinationTextBox.TabStop = False
        Me.destinationTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'sourceTextBox
        '
        Me.sourceTextBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.sourceTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.sourceTextBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sourceTextBox.Location = New System.Drawing.Point(149, 0)
        Me.sourceTextBox.Margin = New System.Windows.Forms.Padding(0)
        Me.sourceTextBox.MaxLength = 254
        Me.sourceTextBox.Name = "sourceTextBox"
        Me.sourceTextBox.ReadOnly = True
        Me.sourceTextBox.Size = New System.Drawing.Size(143, 20)
        Me.sourceTextBox.TabIndex = 1
        '
        'sourceTextEditor
        '
        Me.sourceTextEditor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.sourceTextEditor.BackColor = System.Drawing.SystemColors.Window
        Me.sourceTextEditor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sourceTextEditor.Location = New System.Drawing.Point(148, 1)
        Me.sourceTextEditor.Margin = New System.Windows.Forms.Padding(0)
        Me.sourceTextEditor.MaxLength = 254
        Me.sourceTextEditor.Name = "sourceTextEditor"
        Me.sourceTextEditor.ReadOnly = True
        Me.sourceTextEditor.Size = New System.Drawing.Size(143, 20)
        Me.sourceTextEditor.TabIndex = 4
        Me.sourceTextEditor.Visible = False
        '
        'LinkButton
        '
        Me.LinkButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkButton.Location = New System.Drawing.Point(275, 2)
        Me.LinkButton.Name = "LinkButton"
        Me.LinkButton.Size = New System.Drawing.Size(16, 16)
        Me.LinkButton.TabIndex = 2
        Me.LinkButton.TabStop = False
        Me.LinkButton.UseVisualStyleBackColor = True
        Me.LinkButton.Visible = False
        '
        'linkContextMenu
        '
        Me.linkContextMenu.Name = "_contextMenu"
        Me.linkContextMenu.Size = New System.Drawing.Size(61, 4)
        '
        'TAPLinksRow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LinkButton)
        Me.Controls.Add(Me.sourceTextBox)
        Me.Controls.Add(Me.destinationTextBox)
        Me.Controls.Add(Me.sourceTextEditor)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "TAPLinksRow"
        Me.Size = New System.Drawing.Size(293, 20)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents destinationTextBox As System.Windows.Forms.TextBox
    Private WithEvents sourceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LinkButton As Galtarix.TAPCommon.TAPControls.MenuButton
    Friend WithEvents linkContextMenu As Galtarix.TAPCommon.TAPControls.TAPLinksContextMenu
    Private WithEvents sourceTextEditor As System.Windows.Forms.TextBox

End Class
