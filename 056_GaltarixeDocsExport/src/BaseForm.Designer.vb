Partial Class BaseForm
    Inherits Global.System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BaseForm))
        Me.SuspendLayout()
        '
        'BaseForm
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "BaseForm"
        Me.ResumeLayout(False)

    End Sub
End Class
