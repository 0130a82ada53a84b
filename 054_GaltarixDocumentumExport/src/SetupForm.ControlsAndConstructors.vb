' Sets up the control fields and constructors of the setup form. The public constructor builds the
' designer controls first. It then takes a Setup object and copies its connector and setup data
' into member fields. It also creates the object browser form and two empty string lists before
' the form is shown.
Imports Galtarix.Documentum.Utility
Imports Galtarix.TAPCommon.TAPLib

Partial Public Class SetupForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so that event handler methods can attach to each control through Handles
    ''' clauses.
    ''' </summary>
    Public WithEvents _optPermissionSet_1 As System.Windows.Forms.RadioButton
    Public WithEvents cboPermission As System.Windows.Forms.ComboBox
    Public WithEvents lblExceptionLocation As System.Windows.Forms.Label
    Public WithEvents lblExceptLoc As System.Windows.Forms.Label
    Public WithEvents _frmTab_3 As System.Windows.Forms.Panel
    Public WithEvents fraDistribution As System.Windows.Forms.GroupBox
    Public WithEvents cboPriority As System.Windows.Forms.ComboBox
    Public WithEvents lstUsers As System.Windows.Forms.ListBox
    Public WithEvents cmdDistrubut As System.Windows.Forms.Button
    Public WithEvents cmdClear As System.Windows.Forms.Button
    Public WithEvents txtInstructions As System.Windows.Forms.TextBox
    Public WithEvents lblTo As System.Windows.Forms.Label
    Public WithEvents lblInstructions As System.Windows.Forms.Label
    Public WithEvents lblPriority As System.Windows.Forms.Label
    Public WithEvents fraWorkflow As System.Windows.Forms.GroupBox
    Public WithEvents _optDynWorkflow_0 As System.Windows.Forms.RadioButton
    Public WithEvents _optDynWorkflow_1 As System.Windows.Forms.RadioButton
    Public WithEvents cmdRouterSource As System.Windows.Forms.Button
    Public WithEvents cmdWorkflowClear As System.Windows.Forms.Button
    Public WithEvents lblWorkflow As System.Windows.Forms.Label
    Public WithEvents fraLifecycles As System.Windows.Forms.GroupBox
    Public WithEvents cboLifecycle As System.Windows.Forms.ComboBox
    Public WithEvents cboState As System.Windows.Forms.ComboBox
    Public WithEvents cboAliase As System.Windows.Forms.ComboBox
    Public WithEvents chkPromote As System.Windows.Forms.CheckBox
    Public WithEvents lblLifecycle As System.Windows.Forms.Label
    Public WithEvents lblState As System.Windows.Forms.Label
    Public WithEvents lblAlias As System.Windows.Forms.Label
    Public WithEvents _frmTab_4 As System.Windows.Forms.Panel
    Public WithEvents fraReleaseRend As System.Windows.Forms.GroupBox
    Public WithEvents cboSecImgType As System.Windows.Forms.ComboBox
    Public WithEvents lblSecImgType As System.Windows.Forms.Label
    Public WithEvents fraReleaseImage As System.Windows.Forms.GroupBox
    Public WithEvents cboPrimImgType As System.Windows.Forms.ComboBox
    Public WithEvents lblPrimaryImgType As System.Windows.Forms.Label
    Public WithEvents _frmTab_5 As System.Windows.Forms.Panel
    Public WithEvents chkSkipPage As System.Windows.Forms.CheckBox
    Public WithEvents txtWorkingDir As System.Windows.Forms.TextBox
    Public WithEvents cmdBrowseFolder As System.Windows.Forms.Button
    Public WithEvents lblRelWorkingDir As System.Windows.Forms.Label
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents txtSymVersion As System.Windows.Forms.TextBox
    Public WithEvents chkCurrVersion As System.Windows.Forms.CheckBox
    Public WithEvents lblSymbolic As System.Windows.Forms.Label

#Region "Private Members"
    ''' <summary>
    ''' The parameterless constructor is private, so outside code must use the constructor that
    ''' takes a Setup. This one only builds the designer controls and leaves the setup fields unset.
    ''' </summary>
    Private Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' The setup argument is passed ByRef, but it is never reassigned here. The caller's variable
    ''' is left unchanged, and the form keeps the same Setup reference it was given.
    ''' </summary>
    Public Sub New(ByRef setup As Setup)
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' This must be stored before the next two lines, which read Connector and SetupData
        ' through m_oSetup. Swapping the order would read from a field that is still Nothing.
        m_oSetup = setup

        m_oConnector = m_oSetup.Connector

        m_oSetupData = m_oSetup.SetupData

        'set the object browser to be non-modal
        frmBrowser = New ObjectBrowserForm(m_oSetup)

        ' Both lists start empty rather than Nothing, so later code can add to them or loop over
        ' them without a null check.
        m_lDocumentAttribute = New List(Of String)
        m_strLCId = New List(Of String)
    End Sub

#End Region

    ''' <summary>
    ''' Starts True for each new form instance, recording that the first load has not happened yet.
    ''' </summary>
    Private isFirstLoaded As Boolean = True 'first time load

End Class
