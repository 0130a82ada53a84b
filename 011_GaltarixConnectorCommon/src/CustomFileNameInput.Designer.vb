<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomFileNameInput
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomFileNameInput))
        Me.txtFileNameFormat = New System.Windows.Forms.TextBox()
        Me.btnShowExportValuesMenu = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtFileNameFormat
        '
        Me.txtFileNameFormat.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFileNameFormat.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFileNameFormat.Location = New System.Drawing.Point(0, 0)
        Me.txtFileNameFormat.Name = "txtFileNameFormat"
        Me.txtFileNameFormat.Size = New System.Drawing.Size(255, 20)
        Me.txtFileNameFormat.TabIndex = 0
        '
        'btnShowExportValuesMenu
        '
        Me.btnShowExportValuesMenu.AutoSize = True
        Me.btnShowExportValuesMenu.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnShowExportValuesMenu.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.btnShowExportValuesMenu.Image = CType(resources.GetObject("btnShowExportValuesMenu.Image"), System.Drawing.Image)
        Me.btnShowExportValuesMenu.Location = New System.Drawing.Point(261, 0)
        Me.btnShowExportValuesMenu.Name = "btnShowExportValuesMenu"
        Me.btnShowExportValuesMenu.Size = New System.Drawing.Size(21, 20)
        Me.btnShowExportValuesMenu.TabIndex = 1
        Me.btnShowExportValuesMenu.UseVisualStyleBackColor = True
        '
        'CustomFileNameInput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnShowExportValuesMenu)
        Me.Controls.Add(Me.txtFileNameFormat)
        Me.Name = "CustomFileNameInput"
        Me.Size = New System.Drawing.Size(282, 20)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtFileNameFormat As System.Windows.Forms.TextBox
    Friend WithEvents btnShowExportValuesMenu As System.Windows.Forms.Button

End Class
