<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KCValueBox
    Inherits System.Windows.Forms.UserControl

    'UserControl-Sicherheitsfreigabe überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Source = New System.Windows.Forms.TextBox()
        Me.MenuButton = New Galtarix.TAPCommon.TAPControls.MenuButton()
        Me.LinksContextMenu1 = New Galtarix.TAPCommon.TAPControls.LinksContextMenu(Me.components)
        Me.SuspendLayout()
        '
        'Source
        '
        Me.Source.Dock = System.Windows.Forms.DockStyle.Top
        Me.Source.Location = New System.Drawing.Point(0, 0)
        Me.Source.Name = "Source"
        Me.Source.Size = New System.Drawing.Size(358, 20)
        Me.Source.TabIndex = 5
        '
        'MenuButton
        '
        Me.MenuButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MenuButton.Image = My.Resources.Resources.LinksMenuArrow
        Me.MenuButton.Location = New System.Drawing.Point(341, 2)
        Me.MenuButton.Name = "MenuButton"
        Me.MenuButton.Size = New System.Drawing.Size(15, 16)
        Me.MenuButton.TabIndex = 11
        Me.MenuButton.UseVisualStyleBackColor = True
        '
        'LinksContextMenu1
        '
        Me.LinksContextMenu1.Name = "LinksContextMenu1"
        Me.LinksContextMenu1.SetupData = Nothing
        Me.LinksContextMenu1.Size = New System.Drawing.Size(61, 4)
        '
        'KCValueBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MenuButton)
        Me.Controls.Add(Me.Source)
        Me.Name = "KCValueBox"
        Me.Size = New System.Drawing.Size(358, 23)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LinksContextMenu1 As LinksContextMenu
    Friend WithEvents MenuButton As MenuButton
    Public WithEvents Source As System.Windows.Forms.TextBox

End Class
