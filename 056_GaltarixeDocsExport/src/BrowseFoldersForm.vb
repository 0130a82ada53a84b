Option Strict Off
Option Explicit On

Imports System
Imports System.Windows.Forms

Imports Galtarix.eDocs.Connector
Imports Galtarix.eDocs.ConnectorInterface

Imports Galtarix.TAPCommon.TAPLib

''' <summary>
''' Modal folder picker. ShowForm builds the library node and its top-level folders; deeper levels
''' are fetched only when a node is first expanded.
''' </summary>
Friend Class BrowseFoldersForm
	Inherits BaseForm

    'defines for Win32 API Calls
    Private Declare Function EnableWindow Lib "user32" (ByVal hWnd As Integer, ByVal bEnable As Boolean) As Boolean

	'String to hold the current folder path
	Private m_strFolderPath As String
	Private m_strDisplayFolderPath As String

	'flag to indicate user cancel out
	Private m_bUserClickedOk As Boolean

	''' <summary>
	''' Set only while ShowForm runs and cleared in its Finally block, so BeforeExpand can reach the
	''' backend only while the dialog is showing.
	''' </summary>
	Private m_oConnector As Connector.Connector

	''' <summary>
	''' Counter rendered in hex after a key prefix. Only the prefix is ever read back.
	''' </summary>
	Private m_nKey As Integer

    ''' <summary>
    ''' A node whose first child key starts with D has not been loaded yet. That placeholder child
    ''' exists only so the tree draws an expand sign.
    ''' </summary>
    Const KEY_PREFIX_LOADED As String = "L"
    Const KEY_PREFIX_DUMMY As String = "D"
    Const KEY_OBJECT_STORE As String = "OS"
    Const KEY_ROOT_FOLDER As String = "RF"

    'tree node level constants
    Const NODE_OBJECT_STORE As Short = 0

    'Current backend folder
    Private m_oCurrentBackendFolder As IBackendFolder

	''' <summary>
	''' Any key or selection on the tree enables OK, and nothing disables it again.
	''' </summary>
	Private Sub EnableCheck()
		btnOK.Enabled = True
	End Sub

    ''' <summary>
    ''' This property returns the folder selected by the user, it
    ''' will only be set after the ShowForm method is called
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SelectedRootFolder() As IBackendFolder
        Get
            ' Nothing until the user clicks OK. Each ShowForm call resets it first.
            Return m_oCurrentBackendFolder
        End Get
    End Property

    ''' <summary>
    ''' Returns the selected node's FullPath, or an empty string on cancel or on any error. Errors
    ''' are shown and logged here, never rethrown.
    ''' </summary>
    Private m_oSelectedNode As TreeNode

    Public Function ShowForm(ByRef backend As IConnector, Optional ByVal owner As Form = Nothing) As String
        Dim strPath As String
        Dim ParentBackendFolder As IBackendFolder
        Dim RootNode, ChildNode As TreeNode
        Dim RootBackendFolder As Connector.BackendFolder
        Dim SubFolders As List(Of IBackendFolder)

        strPath = String.Empty
        Try
            m_oConnector = backend
            InitImages()

            'We are not able to get the initial current backend folder without calling login
            m_oCurrentBackendFolder = Nothing

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

            m_strFolderPath = "\"
            tvwWorkTree.Nodes.Clear()

            RootNode = tvwWorkTree.Nodes.Add(KEY_PREFIX_LOADED & KEY_OBJECT_STORE, m_oConnector.CurrentUser.Library, NODE_OBJECT_STORE, NODE_OBJECT_STORE)
            RootBackendFolder = New Connector.BackendFolder()
            RootBackendFolder.Name = m_oConnector.CurrentUser.Library
            RootBackendFolder.DocNumber = CStr(0)
            RootBackendFolder.ProfileName = m_oConnector.CurrentUser.PrimaryProfileName
            RootNode.Tag = RootBackendFolder
            RootNode.SelectedImageIndex = RootNode.ImageIndex
            m_nKey = 0

            ' A missing or empty top level stops here with the RootEmpty message, before the
            ' dialog is shown.
            SubFolders = m_oConnector.FolderInterface.GetFolders(0, True)
            If SubFolders Is Nothing OrElse SubFolders.Count = 0 Then
                Throw New NullReferenceException(My.Resources.RootEmpty)
            End If

            m_nKey += 1

            For Each ParentBackendFolder In SubFolders
                ChildNode = RootNode.Nodes.Add(ParentBackendFolder.DocNumber, ParentBackendFolder.Name, NODE_OBJECT_STORE + 1, NODE_OBJECT_STORE + 1)
                ChildNode.Tag = ParentBackendFolder
                ' Placeholder so the folder shows an expand sign. All top-level placeholders share
                ' the key D1.
                ChildNode.Nodes.Add(KEY_PREFIX_DUMMY & Hex(m_nKey), vbNullString)
            Next ParentBackendFolder
            RootNode.Expand()

            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

            ' Blocks until OK or Cancel hides the form. Closing it any other way leaves the OK
            ' flag False.
            Me.ShowDialog(owner)

            If m_bUserClickedOk = True Then
                strPath = m_oSelectedNode.FullPath

                'If user says OK, this property is set to the selected backend folder
                m_oCurrentBackendFolder = CType(m_oSelectedNode.Tag, IBackendFolder)
            Else
                strPath = String.Empty
            End If

            ' The dialog was only hidden, so it is closed here once the result has been read.
            Me.Close()
        Catch inputExp As Exception
            MessageBox.Show(inputExp.Message, My.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(inputExp.ToString, False, Logger.TraceLevel.Error)
        Finally
            ' Drops the connector so no later expand can query the backend after ShowForm returns.
            m_oConnector = Nothing
            m_strFolderPath = Nothing
            m_strDisplayFolderPath = Nothing
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End Try
        Return strPath
    End Function

    'Initialize the images
    Private Sub InitImages()
        ' This order fixes the image indexes: 0 is the library and 1 is a closed folder.
        imgBrowse.Images.Add(My.Resources.Library)
        imgBrowse.Images.Add(My.Resources.FolderClose)
        imgBrowse.Images.Add(My.Resources.FolderCloseNew)
    End Sub

	''' <summary>
	''' Ends the dialog rather than closing it, so ShowForm resumes after ShowDialog and can still
	''' read the selected node. (Mono leaves the owner disabled when a modal form is only hidden.)
	''' </summary>
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click

		'set flag to indicate user cancel out...this flag is checked in ShowForm
		m_bUserClickedOk = False

		Me.DialogResult = DialogResult.Cancel

	End Sub

    Private Sub btnHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnHelp.Click
        ShowHelp()
    End Sub

    Protected Friend Overrides Function GetHelpId() As String
        Return "c_foldersettingstab.html"
    End Function

	Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click

		'prevents weird scrollbar
		System.Windows.Forms.Application.DoEvents()

		'set flag to indicate user did not cancel out...this flag is checked in ShowForm
		m_bUserClickedOk = True
		' Kept here: Mono clears the tree's selection when the dialog's window goes away.
		m_oSelectedNode = tvwWorkTree.SelectedNode

		Me.DialogResult = DialogResult.OK

	End Sub

	Private Sub BrowseFoldersForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The handlers added in Load are process-wide. They must be removed here or they outlive
        ' the form.
        RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf FormUnhandledExceptionHandler
        RemoveHandler Application.ThreadException, AddressOf FormThreadExceptionHandler
    End Sub

	Private Sub BrowseFoldersForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Add the event handlers for handling unhandled and UI thread exceptions.
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf FormUnhandledExceptionHandler
        AddHandler Application.ThreadException, AddressOf FormThreadExceptionHandler

        'this flag is checked in ShowForm to see if the user clicked OK
        'Set it to false on Load event which is sufficient
        m_bUserClickedOk = False

        tvwWorkTree.ImageList = imgBrowse

	End Sub

    Private Sub FormUnhandledExceptionHandler(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)
        Dim ex As Exception = CType(e.ExceptionObject, Exception)
        ProcessUnhandledException(ex)
    End Sub

    Private Sub FormThreadExceptionHandler(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        ProcessUnhandledException(e.Exception)
    End Sub

    Private Sub ProcessUnhandledException(ByVal ex As Exception)
        Dim msg As String = String.Format(My.Resources.UnhandledExceptionWarning + vbNewLine + vbNewLine + "{0}", ex.Message)
        MessageBox.Show(msg, My.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Logger.Log(ex.ToString, 0, False, Logger.TraceLevel.Error)
    End Sub

	Private Sub tvwWorkTree_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles tvwWorkTree.KeyDown
		Dim nKeyCode As Short = eventArgs.KeyCode
		Dim nShiftState As Short = CShort(eventArgs.KeyData \ &H10000)

		EnableCheck()

	End Sub

	Private Sub tvwWorkTree_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles tvwWorkTree.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		EnableCheck()

		eventArgs.KeyChar = Chr(KeyAscii)
		' A zero character is marked handled so the tree does not process it.
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If

	End Sub

	Private Sub tvwWorkTree_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles tvwWorkTree.KeyUp
		Dim nKeyCode As Short = eventArgs.KeyCode
		Dim nShiftState As Short = CShort(eventArgs.KeyData \ &H10000)

		EnableCheck()

	End Sub

    Private Sub tvwWorkTree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwWorkTree.AfterSelect
        EnableCheck()
    End Sub

    ''' <summary>
    ''' Loads a node's children on first expand. Nodes without a Tag cannot expand. The backend is
    ''' queried on every expand, including loaded nodes. An empty result removes all children and
    ''' cancels, so the expand sign goes away.
    ''' </summary>
    Private Sub tvwWorkTree_BeforeExpand(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles tvwWorkTree.BeforeExpand
        Dim baseNode As TreeNode
        Dim NewItem As TreeNode
        Dim BackendFolder As IBackendFolder
        Dim SubBackendFolders As List(Of IBackendFolder)

        baseNode = e.Node

        If baseNode.Tag Is Nothing Then
            e.Cancel = True
        Else
            BackendFolder = CType(baseNode.Tag, IBackendFolder)
            SubBackendFolders = m_oConnector.FolderInterface.GetSubFolders(BackendFolder.DocNumber)
            If SubBackendFolders Is Nothing OrElse SubBackendFolders.Count <= 0 Then
                baseNode.Nodes.Clear()
                e.Cancel = True
            ElseIf baseNode.FirstNode.Name.StartsWith(KEY_PREFIX_DUMMY) Then
                tvwWorkTree.Nodes.Remove(baseNode.FirstNode)
                If SubBackendFolders IsNot Nothing AndAlso SubBackendFolders.Count > 0 Then
                    For Each BackendFolder In SubBackendFolders
                        ' Each child takes the current counter for its L key and the next value
                        ' for its placeholder. Counter 1 gives L1 and D2, then L2 and D3.
                        NewItem = baseNode.Nodes.Add(KEY_PREFIX_LOADED & Hex(m_nKey), BackendFolder.Name, NODE_OBJECT_STORE + 1)
                        NewItem.SelectedImageIndex = baseNode.ImageIndex
                        m_nKey += 1
                        NewItem.Tag = BackendFolder
                        NewItem.Nodes.Add(KEY_PREFIX_DUMMY & Hex(m_nKey), vbNullString)
                    Next BackendFolder
                End If
            End If
        End If
    End Sub
End Class
