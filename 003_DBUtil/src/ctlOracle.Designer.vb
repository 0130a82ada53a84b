Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class ctlOracle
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
    Friend WithEvents txtPassword As TextBox
    Friend WithEvents txtServiceName As TextBox
    Friend WithEvents txtUserID As TextBox
    Friend WithEvents lblNote As Label
    Friend WithEvents lblPassword As Label
    Friend WithEvents lblServiceName As Label
    Friend WithEvents lblUserID As Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlOracle))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.txtServiceName = New System.Windows.Forms.TextBox
        Me.txtUserID = New System.Windows.Forms.TextBox
        Me.lblNote = New System.Windows.Forms.Label
        Me.lblPassword = New System.Windows.Forms.Label
        Me.lblServiceName = New System.Windows.Forms.Label
        Me.lblUserID = New System.Windows.Forms.Label
        Me.tlpOracleInfo = New System.Windows.Forms.TableLayoutPanel
        Me.tlpOracleInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtPassword
        '
        Me.txtPassword.AcceptsReturn = True
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPassword.Name = "txtPassword"
        '
        'txtServiceName
        '
        Me.txtServiceName.AcceptsReturn = True
        resources.ApplyResources(Me.txtServiceName, "txtServiceName")
        Me.txtServiceName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtServiceName.Name = "txtServiceName"
        '
        'txtUserID
        '
        Me.txtUserID.AcceptsReturn = True
        resources.ApplyResources(Me.txtUserID, "txtUserID")
        Me.txtUserID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUserID.Name = "txtUserID"
        '
        'lblNote
        '
        Me.lblNote.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.lblNote, "lblNote")
        Me.lblNote.Name = "lblNote"
        '
        'lblPassword
        '
        resources.ApplyResources(Me.lblPassword, "lblPassword")
        Me.lblPassword.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPassword.Name = "lblPassword"
        '
        'lblServiceName
        '
        resources.ApplyResources(Me.lblServiceName, "lblServiceName")
        Me.lblServiceName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblServiceName.Name = "lblServiceName"
        '
        'lblUserID
        '
        resources.ApplyResources(Me.lblUserID, "lblUserID")
        Me.lblUserID.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUserID.Name = "lblUserID"
        '
        'tlpOracleInfo
        '
        resources.ApplyResources(Me.tlpOracleInfo, "tlpOracleInfo")
        Me.tlpOracleInfo.Controls.Add(Me.lblPassword, 0, 2)
        Me.tlpOracleInfo.Controls.Add(Me.txtServiceName, 1, 0)
        Me.tlpOracleInfo.Controls.Add(Me.txtPassword, 1, 2)
        Me.tlpOracleInfo.Controls.Add(Me.txtUserID, 1, 1)
        Me.tlpOracleInfo.Controls.Add(Me.lblUserID, 0, 1)
        Me.tlpOracleInfo.Controls.Add(Me.lblServiceName, 0, 0)
        Me.tlpOracleInfo.Name = "tlpOracleInfo"
        '
        'ctlOracle
        '
        Me.Controls.Add(Me.tlpOracleInfo)
        Me.Controls.Add(Me.lblNote)
        resources.ApplyResources(Me, "$this")
        Me.Name = "ctlOracle"
        Me.tlpOracleInfo.ResumeLayout(False)
        Me.tlpOracleInfo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpOracleInfo As System.Windows.Forms.TableLayoutPanel
End Class
