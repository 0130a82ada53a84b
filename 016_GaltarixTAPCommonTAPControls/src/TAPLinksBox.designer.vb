<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TAPLinksBox
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ValueBox = New System.Windows.Forms.TextBox()
        Me.LinkButton = New Galtarix.TAPCommon.TAPControls.MenuButton()
        Me.linkContextMenu = New Galtarix.TAPCommon.TAPControls.TAPLinksContextMenu(Me.components)
        Me.SuspendLayout()
        '
        'ValueBox
        '
        Me.ValueBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ValueBox.Location = New System.Drawing.Point(0, 0)
        Me.ValueBox.Name = "ValueBox"
        Me.ValueBox.Size = New System.Drawing.Size(400, 20)
        Me.ValueBox.TabIndex = 0
        '
        'LinkButton
        '
        Me.LinkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkButton.Location = New System.Drawing.Point(381, 2)
        Me.LinkButton.Name = "LinkButton"
        Me.LinkButton.Size = New System.Drawing.Size(16, 16)
        Me.LinkButton.TabIndex = 1
        Me.LinkButton.TabStop = False
        Me.LinkButton.UseVisualStyleBackColor = True
        Me.LinkButton.Visible = False
        '
        'linkContextMenu
        '
        Me.linkContextMenu.Controller = Nothing
        Me.linkContextMenu.Name = "_contextMenu"
        Me.linkContextMenu.Size = New System.Drawing.Size(61, 4)
        '
        'TAPLinksBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LinkButton)
        Me.Controls.Add(Me.ValueBox)
        Me.Name = "TAPLinksBox"
        Me.Size = New System.Drawing.Size(400, 19)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ValueBox As System.Windows.Forms.TextBox
    Friend WithEvents LinkButton As Galtarix.TAPCommon.TAPControls.MenuButton
    Friend WithEvents linkContextMenu As Galtarix.TAPCommon.TAPControls.TAPLinksContextMenu

End Class
