<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KCValueBox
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
        Me.textBox = New System.Windows.Forms.TextBox()
        Me._linkButton = New Galtarix.SharePoint.Export.LinksMenuButton()
        Me._linksContextMenu = New Galtarix.SharePoint.Export.LinksContextMenu(Me.components)
        Me.SuspendLayout()
        '
        'textBox
        '
        Me.textBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.textBox.Location = New System.Drawing.Point(0, 0)
        Me.textBox.Name = "textBox"
        Me.textBox.Size = New System.Drawing.Size(672, 20)
        Me.textBox.TabIndex = 2
        '
        '_linkButton
        '
        Me._linkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._linkButton.Image = My.Resources.Resources.LinksMenuArrow
        Me._linkButton.Location = New System.Drawing.Point(654, 2)
        Me._linkButton.Name = "_linkButton"
        Me._linkButton.Size = New System.Drawing.Size(16, 16)
        Me._linkButton.TabIndex = 3
        Me._linkButton.UseVisualStyleBackColor = True
        '
        '_linksContextMenu
        '
        Me._linksContextMenu.Name = "LinksContextMenu1"
        Me._linksContextMenu.SetupData = Nothing
        Me._linksContextMenu.Size = New System.Drawing.Size(61, 4)
        '
        'KCValueBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me._linkButton)
        Me.Controls.Add(Me.textBox)
        Me.Name = "KCValueBox"
        Me.Size = New System.Drawing.Size(672, 22)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents _linksContextMenu As LinksContextMenu
    Public WithEvents textBox As System.Windows.Forms.TextBox
    Friend WithEvents _linkButton As LinksMenuButton

End Class
