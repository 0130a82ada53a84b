<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TAPLinks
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TAPLinks))
        Me.linksPanel = New System.Windows.Forms.Panel()
        Me.destinationHeadingTextBox = New System.Windows.Forms.TextBox()
        Me.sourceHeadingTextBox = New System.Windows.Forms.TextBox()
        Me.pnlController = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboPaging = New System.Windows.Forms.ComboBox()
        Me.pnlController.SuspendLayout()
        Me.SuspendLayout()
        '
        'linksPanel
        '
        resources.ApplyResources(Me.linksPanel, "linksPanel")
        Me.linksPanel.Name = "linksPanel"
        '
        'destinationHeadingTextBox
        '
        Me.destinationHeadingTextBox.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.destinationHeadingTextBox, "destinationHeadingTextBox")
        Me.destinationHeadingTextBox.Name = "destinationHeadingTextBox"
        Me.destinationHeadingTextBox.ReadOnly = True
        Me.destinationHeadingTextBox.TabStop = False
        '
        'sourceHeadingTextBox
        '
        resources.ApplyResources(Me.sourceHeadingTextBox, "sourceHeadingTextBox")
        Me.sourceHeadingTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.sourceHeadingTextBox.Name = "sourceHeadingTextBox"
        Me.sourceHeadingTextBox.ReadOnly = True
        Me.sourceHeadingTextBox.TabStop = False
        '
        'pnlController
        '
        resources.ApplyResources(Me.pnlController, "pnlController")
        Me.pnlController.Controls.Add(Me.Label1)
        Me.pnlController.Controls.Add(Me.cboPaging)
        Me.pnlController.Name = "pnlController"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cboPaging
        '
        Me.cboPaging.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPaging.FormattingEnabled = True
        resources.ApplyResources(Me.cboPaging, "cboPaging")
        Me.cboPaging.Name = "cboPaging"
        '
        'TAPLinks
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlController)
        Me.Controls.Add(Me.sourceHeadingTextBox)
        Me.Controls.Add(Me.destinationHeadingTextBox)
        Me.Controls.Add(Me.linksPanel)
        Me.Name = "TAPLinks"
        Me.pnlController.ResumeLayout(False)
        Me.pnlController.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents linksPanel As System.Windows.Forms.Panel
    Friend WithEvents destinationHeadingTextBox As System.Windows.Forms.TextBox
    Friend WithEvents sourceHeadingTextBox As System.Windows.Forms.TextBox
    Friend WithEvents pnlController As System.Windows.Forms.Panel
    Friend WithEvents cboPaging As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
