Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class ctlIbmDb2
    Inherits DatabaseConfigurationControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Component overrides dispose method to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As IContainer
    Public ToolTip1 As ToolTip
    Friend WithEvents txtDatabaseName As TextBox
    Friend WithEvents txtPassword As TextBox
    Friend WithEvents txtServerName As TextBox
    Friend WithEvents txtUserID As TextBox
    Friend WithEvents lblDatabaseName As Label
    Friend WithEvents lblNote As Label
    Friend WithEvents lblPassword As Label
    Friend WithEvents lblServerName As Label
    Friend WithEvents lblUserID As Label


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlIbmDb2))
        Dim tlpDb2Info As System.Windows.Forms.TableLayoutPanel
        Me.lblServerName = New System.Windows.Forms.Label
        Me.txtServerName = New System.Windows.Forms.TextBox
        Me.txtDatabaseName = New System.Windows.Forms.TextBox
        Me.lblDatabaseName = New System.Windows.Forms.Label
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.txtUserID = New System.Windows.Forms.TextBox
        Me.lblUserID = New System.Windows.Forms.Label
        Me.lblPassword = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblNote = New System.Windows.Forms.Label
        tlpDb2Info = New System.Windows.Forms.TableLayoutPanel
        tlpDb2Info.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpDb2Info
        '
        resources.ApplyResources(tlpDb2Info, "tlpDb2Info")
        tlpDb2Info.Controls.Add(Me.lblServerName, 0, 0)
        tlpDb2Info.Controls.Add(Me.txtServerName, 1, 0)
        tlpDb2Info.Controls.Add(Me.txtDatabaseName, 1, 1)
        tlpDb2Info.Controls.Add(Me.lblDatabaseName, 0, 1)
        tlpDb2Info.Controls.Add(Me.txtPassword, 1, 3)
        tlpDb2Info.Controls.Add(Me.txtUserID, 1, 2)
        tlpDb2Info.Controls.Add(Me.lblUserID, 0, 2)
        tlpDb2Info.Controls.Add(Me.lblPassword, 0, 3)
        tlpDb2Info.Name = "tlpDb2Info"
        '
        'lblServerName
        '
        resources.ApplyResources(Me.lblServerName, "lblServerName")
        Me.lblServerName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblServerName.Name = "lblServerName"
        '
        'txtServerName
        '
        Me.txtServerName.AcceptsReturn = True
        resources.ApplyResources(Me.txtServerName, "txtServerName")
        Me.txtServerName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtServerName.Name = "txtServerName"
        '
        'txtDatabaseName
        '
        Me.txtDatabaseName.AcceptsReturn = True
        resources.ApplyResources(Me.txtDatabaseName, "txtDatabaseName")
        Me.txtDatabaseName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDatabaseName.Name = "txtDatabaseName"
        '
        'lblDatabaseName
        '
        resources.ApplyResources(Me.lblDatabaseName, "lblDatabaseName")
        Me.lblDatabaseName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDatabaseName.Name = "lblDatabaseName"
        '
        'txtPassword
        '
        Me.txtPassword.AcceptsReturn = True
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPassword.Name = "txtPassword"
        '
        'txtUserID
        '
        Me.txtUserID.AcceptsReturn = True
        resources.ApplyResources(Me.txtUserID, "txtUserID")
        Me.txtUserID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserID.Name = "txtUserID"
        '
        'lblUserID
        '
        resources.ApplyResources(Me.lblUserID, "lblUserID")
        Me.lblUserID.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUserID.Name = "lblUserID"
        '
        'lblPassword
        '
        resources.ApplyResources(Me.lblPassword, "lblPassword")
        Me.lblPassword.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPassword.Name = "lblPassword"
        '
        'lblNote
        '
        Me.lblNote.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblNote, "lblNote")
        Me.lblNote.Name = "lblNote"
        '
        'ctlIbmDb2
        '
        Me.Controls.Add(tlpDb2Info)
        Me.Controls.Add(Me.lblNote)
        resources.ApplyResources(Me, "$this")
        Me.Name = "ctlIbmDb2"
        tlpDb2Info.ResumeLayout(False)
        tlpDb2Info.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
