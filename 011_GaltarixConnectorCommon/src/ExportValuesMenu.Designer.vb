<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportValuesMenu
    Inherits System.Windows.Forms.ContextMenuStrip

    'NOTE: The following procedure is required by the component designer
    'It can be modified using the component designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    'Component overrides dispose to clean up the component list.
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
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the component designer
    'It can be modified using the component designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExportValuesMenu))
        Me.DeleteMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.DocumentIndexFieldsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FolderIndexFieldsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BatchFieldsMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GaltarixCaptureValuesMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TextConstantMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportLocationMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SuspendLayout()
        '
        'DeleteMenuItem
        '
        Me.DeleteMenuItem.Name = "DeleteMenuItem"
        resources.ApplyResources(Me.DeleteMenuItem, "DeleteMenuItem")
        '
        'ToolStripSeparator
        '
        Me.ToolStripSeparator.Name = "ToolStripSeparator"
        resources.ApplyResources(Me.ToolStripSeparator, "ToolStripSeparator")
        '
        'DocumentIndexFieldsMenuItem
        '
        Me.DocumentIndexFieldsMenuItem.Name = "DocumentIndexFieldsMenuItem"
        resources.ApplyResources(Me.DocumentIndexFieldsMenuItem, "DocumentIndexFieldsMenuItem")
        '
        'FolderIndexFieldsMenuItem
        '
        Me.FolderIndexFieldsMenuItem.Name = "FolderIndexFieldsMenuItem"
        resources.ApplyResources(Me.FolderIndexFieldsMenuItem, "FolderIndexFieldsMenuItem")
        '
        'BatchFieldsMenuItem
        '
        Me.BatchFieldsMenuItem.Name = "BatchFieldsMenuItem"
        resources.ApplyResources(Me.BatchFieldsMenuItem, "BatchFieldsMenuItem")
        '
        'GaltarixCaptureValuesMenuItem
        '
        Me.GaltarixCaptureValuesMenuItem.Name = "GaltarixCaptureValuesMenuItem"
        resources.ApplyResources(Me.GaltarixCaptureValuesMenuItem, "GaltarixCaptureValuesMenuItem")
        '
        'TextConstantMenuItem
        '
        Me.TextConstantMenuItem.Name = "TextConstantMenuItem"
        resources.ApplyResources(Me.TextConstantMenuItem, "TextConstantMenuItem")
        '
        'ExportLocationMenuItem
        '
        Me.ExportLocationMenuItem.Name = "ExportLocationMenuItem"
        resources.ApplyResources(Me.ExportLocationMenuItem, "ExportLocationMenuItem")
        '
        'ExportValuesMenu
        '
        Me.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteMenuItem, Me.ToolStripSeparator, Me.DocumentIndexFieldsMenuItem, Me.FolderIndexFieldsMenuItem, Me.BatchFieldsMenuItem, Me.GaltarixCaptureValuesMenuItem, Me.ExportLocationMenuItem, Me.TextConstantMenuItem})
        Me.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        resources.ApplyResources(Me, "$this")
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DeleteMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DocumentIndexFieldsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FolderIndexFieldsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BatchFieldsMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GaltarixCaptureValuesMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextConstantMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportLocationMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
