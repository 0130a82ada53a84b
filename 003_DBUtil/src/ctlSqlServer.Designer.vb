<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlSqlServer
    Inherits DatabaseConfigurationControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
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
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents chkBatchStorageOption As System.Windows.Forms.CheckBox
    Friend WithEvents optDBWindowsAuth As System.Windows.Forms.RadioButton
    Friend WithEvents txtDBAuthPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtDBAuthLoginID As System.Windows.Forms.TextBox
    Friend WithEvents optDBSqlServerAuth As System.Windows.Forms.RadioButton
    Friend WithEvents lblDBAuthPassword As System.Windows.Forms.Label
    Friend WithEvents lblDBAuthLoginID As System.Windows.Forms.Label
    Friend WithEvents frmDBAuthentication As System.Windows.Forms.GroupBox
    Friend WithEvents txtDBDatabaseName As System.Windows.Forms.TextBox
    Friend WithEvents cboDBServerName As System.Windows.Forms.ComboBox
    Friend WithEvents chkCreateNewDatabase As System.Windows.Forms.CheckBox
    Friend WithEvents lblDBDatabaseName As System.Windows.Forms.Label
    Friend WithEvents lblDBServerName As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlSqlServer))
        Dim tlpSqlServer As System.Windows.Forms.TableLayoutPanel
        Dim tlpSqlAuthorization As System.Windows.Forms.TableLayoutPanel
        Me.lblDBServerName = New System.Windows.Forms.Label()
        Me.cboDBServerName = New System.Windows.Forms.ComboBox()
        Me.lblDBDatabaseName = New System.Windows.Forms.Label()
        Me.txtDBDatabaseName = New System.Windows.Forms.TextBox()
        Me.lblDBAuthLoginID = New System.Windows.Forms.Label()
        Me.txtDBAuthLoginID = New System.Windows.Forms.TextBox()
        Me.txtDBAuthPassword = New System.Windows.Forms.TextBox()
        Me.lblDBAuthPassword = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkBatchStorageOption = New System.Windows.Forms.CheckBox()
        Me.frmDBAuthentication = New System.Windows.Forms.GroupBox()
        Me.optDBWindowsAuth = New System.Windows.Forms.RadioButton()
        Me.optDBSqlServerAuth = New System.Windows.Forms.RadioButton()
        Me.chkCreateNewDatabase = New System.Windows.Forms.CheckBox()
        tlpSqlServer = New System.Windows.Forms.TableLayoutPanel()
        tlpSqlAuthorization = New System.Windows.Forms.TableLayoutPanel()
        tlpSqlServer.SuspendLayout()
        tlpSqlAuthorization.SuspendLayout()
        Me.frmDBAuthentication.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpSqlServer
        '
        resources.ApplyResources(tlpSqlServer, "tlpSqlServer")
        tlpSqlServer.Controls.Add(Me.lblDBServerName, 0, 0)
        tlpSqlServer.Controls.Add(Me.cboDBServerName, 1, 0)
        tlpSqlServer.Controls.Add(Me.lblDBDatabaseName, 0, 1)
        tlpSqlServer.Controls.Add(Me.txtDBDatabaseName, 1, 1)
        tlpSqlServer.Name = "tlpSqlServer"
        '
        'lblDBServerName
        '
        resources.ApplyResources(Me.lblDBServerName, "lblDBServerName")
        Me.lblDBServerName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDBServerName.Name = "lblDBServerName"
        '
        'cboDBServerName
        '
        resources.ApplyResources(Me.cboDBServerName, "cboDBServerName")
        Me.cboDBServerName.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDBServerName.Name = "cboDBServerName"
        '
        'lblDBDatabaseName
        '
        resources.ApplyResources(Me.lblDBDatabaseName, "lblDBDatabaseName")
        Me.lblDBDatabaseName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDBDatabaseName.Name = "lblDBDatabaseName"
        '
        'txtDBDatabaseName
        '
        Me.txtDBDatabaseName.AcceptsReturn = True
        resources.ApplyResources(Me.txtDBDatabaseName, "txtDBDatabaseName")
        Me.txtDBDatabaseName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDBDatabaseName.Name = "txtDBDatabaseName"
        '
        'tlpSqlAuthorization
        '
        resources.ApplyResources(tlpSqlAuthorization, "tlpSqlAuthorization")
        tlpSqlAuthorization.Controls.Add(Me.lblDBAuthLoginID, 0, 0)
        tlpSqlAuthorization.Controls.Add(Me.txtDBAuthLoginID, 1, 0)
        tlpSqlAuthorization.Controls.Add(Me.txtDBAuthPassword, 1, 1)
        tlpSqlAuthorization.Controls.Add(Me.lblDBAuthPassword, 0, 1)
        tlpSqlAuthorization.Name = "tlpSqlAuthorization"
        '
        'lblDBAuthLoginID
        '
        resources.ApplyResources(Me.lblDBAuthLoginID, "lblDBAuthLoginID")
        Me.lblDBAuthLoginID.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDBAuthLoginID.Name = "lblDBAuthLoginID"
        '
        'txtDBAuthLoginID
        '
        Me.txtDBAuthLoginID.AcceptsReturn = True
        resources.ApplyResources(Me.txtDBAuthLoginID, "txtDBAuthLoginID")
        Me.txtDBAuthLoginID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDBAuthLoginID.Name = "txtDBAuthLoginID"
        '
        'txtDBAuthPassword
        '
        Me.txtDBAuthPassword.AcceptsReturn = True
        resources.ApplyResources(Me.txtDBAuthPassword, "txtDBAuthPassword")
        Me.txtDBAuthPassword.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDBAuthPassword.Name = "txtDBAuthPassword"
        '
        'lblDBAuthPassword
        '
        resources.ApplyResources(Me.lblDBAuthPassword, "lblDBAuthPassword")
        Me.lblDBAuthPassword.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDBAuthPassword.Name = "lblDBAuthPassword"
        '
        'chkBatchStorageOption
        '
        resources.ApplyResources(Me.chkBatchStorageOption, "chkBatchStorageOption")
        Me.chkBatchStorageOption.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBatchStorageOption.Name = "chkBatchStorageOption"
        Me.chkBatchStorageOption.UseVisualStyleBackColor = False
        '
        'frmDBAuthentication
        '
        Me.frmDBAuthentication.Controls.Add(tlpSqlAuthorization)
        Me.frmDBAuthentication.Controls.Add(Me.optDBWindowsAuth)
        Me.frmDBAuthentication.Controls.Add(Me.optDBSqlServerAuth)
        resources.ApplyResources(Me.frmDBAuthentication, "frmDBAuthentication")
        Me.frmDBAuthentication.Name = "frmDBAuthentication"
        Me.frmDBAuthentication.TabStop = False
        '
        'optDBWindowsAuth
        '
        resources.ApplyResources(Me.optDBWindowsAuth, "optDBWindowsAuth")
        Me.optDBWindowsAuth.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDBWindowsAuth.Name = "optDBWindowsAuth"
        Me.optDBWindowsAuth.TabStop = True
        Me.optDBWindowsAuth.UseVisualStyleBackColor = False
        '
        'optDBSqlServerAuth
        '
        resources.ApplyResources(Me.optDBSqlServerAuth, "optDBSqlServerAuth")
        Me.optDBSqlServerAuth.Checked = True
        Me.optDBSqlServerAuth.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDBSqlServerAuth.Name = "optDBSqlServerAuth"
        Me.optDBSqlServerAuth.TabStop = True
        Me.optDBSqlServerAuth.UseVisualStyleBackColor = False
        '
        'chkCreateNewDatabase
        '
        resources.ApplyResources(Me.chkCreateNewDatabase, "chkCreateNewDatabase")
        Me.chkCreateNewDatabase.Checked = True
        Me.chkCreateNewDatabase.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCreateNewDatabase.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCreateNewDatabase.Name = "chkCreateNewDatabase"
        Me.chkCreateNewDatabase.UseVisualStyleBackColor = False
        '
        'ctlSqlServer
        '
        Me.Controls.Add(tlpSqlServer)
        Me.Controls.Add(Me.chkBatchStorageOption)
        Me.Controls.Add(Me.frmDBAuthentication)
        Me.Controls.Add(Me.chkCreateNewDatabase)
        resources.ApplyResources(Me, "$this")
        Me.Name = "ctlSqlServer"
        tlpSqlServer.ResumeLayout(False)
        tlpSqlServer.PerformLayout()
        tlpSqlAuthorization.ResumeLayout(False)
        tlpSqlAuthorization.PerformLayout()
        Me.frmDBAuthentication.ResumeLayout(False)
        Me.frmDBAuthentication.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
