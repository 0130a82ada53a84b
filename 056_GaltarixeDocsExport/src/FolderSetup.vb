' Drives the folder tab of a release setup form. It keeps a chain of folder definitions, one per
' tree level, each an IBackendFolder held in a TreeNode's Tag, and shows the selected level's
' properties in a TAP link grid whose rows come from the chosen profile's attributes. LoadData
' rebuilds the root and the chain from setup custom properties: the root destination, FolderLevel,
' each FolderData_n key and the attribute links. Save writes the same keys back. The create-new
' flag and retention are held once in a FOLDER_STATIC_INFO object for all levels, and LoadData and
' VerifyData bracket their work between StatusIsStartupProcess and StatusForceFinishProcess.
Imports Galtarix.eDocs.Connector
Imports Galtarix.eDocs.ConnectorInterface
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPControls
Imports Galtarix.TAPCommon.TAPLib
Imports System
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.Linq
Imports System.Windows.Forms

#Region "FolderSetup control"

''' <summary>
''' Folder tab built on TabSetup; every control it touches is reached through m_oSetupForm via the
''' private properties below, so this class declares no controls of its own.
''' </summary>
Public Class FolderSetup
    Inherits TabSetup

#Region "Class members"
    ''' <summary>
    ''' Profile forms bound to the profile combo; loaded lazily by LoadProfiles on first need and
    ''' set back to Nothing when the last folder node is deleted, so the next add reloads them.
    ''' </summary>
    Private m_oProfiles As List(Of IBackendProfileForm)
    ''' <summary>
    ''' Replaced only when a profile's attributes are fetched for the first time; when the cache
    ''' already holds a profile this field keeps the helper it was last built with.
    ''' </summary>
    Private m_oFolderProfileHelper As ProfileHelper
    ''' <summary>
    ''' Backend folder interface taken from the connector in the constructor; LoadData uses it to
    ''' rebuild a saved root's path and to fetch that root by id.
    ''' </summary>
    Private m_oDMFolder As IDMFolder
    ''' <summary>
    ''' Combo index recorded after each programmatic profile selection, exposed through
    ''' ProfileSelectedIndexPrevious.
    ''' </summary>
    Private m_iProfileSelectedIndexPrevious As Integer
    ''' <summary>
    ''' Status manager holding one group with all the folder items registered in RegisterFolderTab.
    ''' </summary>
    Private m_oManagerControlStatus As ManagerControlStatus
    ''' <summary>
    ''' Cache of each profile's attribute definitions keyed by the profile object, filled on first
    ''' use by LoadEmptyFolderTAPLink, AddFolderProperties or UpdateFolderProperties so
    ''' ProfileHelper is built once per key.
    ''' </summary>
    Private m_dictProfiles As New Dictionary(Of IBackendProfileForm, List(Of IBackendFormDefinition))
    ''' <summary>
    ''' Name given to a new folder, and to a loaded folder whose DOCNAME property is absent or whose
    ''' value is not a valid source.
    ''' </summary>
    Public Const DefaultFolderName As String = "<<default>>"

    ''' <summary>
    ''' Group name under which every status item below is registered.
    ''' </summary>
    Public Const StatusGroupFolder As String = "GroupFolder"
    ''' <summary>
    ''' Status item names; RegisterFolderTab registers each of them under StatusGroupFolder.
    ''' </summary>
    Public Const StatusItemFolderTapLink As String = "FolderTapLink"
    Public Const StatusItemFolderTreeSelecting As String = "FolderTreeSelecting"
    Public Const StatusItemFolderTreeAdding As String = "FolderTreeAdding"
    Public Const StatusItemFolderTreeRemoving As String = "FolderTreeRemoving"
    Public Const StatusItemFolderProfile As String = "FolderProfile"
    ''' <summary>
    ''' Item whose StartProcess result gates LoadData and the interactive part of VerifyData.
    ''' </summary>
    Public Const StatusItemFolderAutomatic As String = "FolderAutomatic"
    Public Const StatusItemFolderPublish As String = "FolderPublish"
    Public Const StatusItemFolderCreateOption As String = "FolderCreateOption"
    Public Const StatusItemFolderRetention As String = "FolderRetention"

#End Region

#Region "New folder file storage"

    ''' <summary>
    ''' Folder static information, store at folder level.
    ''' </summary>
    ''' <remarks></remarks>
    Private Class FOLDER_STATIC_INFO
        ''' <summary>
        ''' Shared by all levels: SaveFolderDefinition writes this value, not the node's own flag,
        ''' for every level.
        ''' </summary>
        Public IsCreateNewFolder As Boolean
        ''' <summary>
        ''' Retention in days, written for every level; defaults to 10, and
        ''' UpdateCacheFolderRetention accepts only one to three digits, so 0 to 999.
        ''' </summary>
        Public Retention As Integer
    End Class

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Constructor for the Folder setup class
    ''' </summary>
    ''' <param name="setupData">IReleaseSetupDataNet</param>
    ''' <param name="setupForm">SetupForm</param>
    ''' <remarks>
    ''' Inits the Folder Tap Links control
    ''' </remarks>
    Sub New(ByVal setupData As IReleaseSetupDataNet, ByVal setupForm As SetupForm)

        MyBase.New(setupData, setupForm)

        ' Cast to the concrete Connector to reach FolderInterface; an m_oConnector of another type
        ' makes CType throw InvalidCastException.
        m_oDMFolder = CType(m_oConnector, Connector.Connector).FolderInterface

        'Init the TAP link control of the folder
        InitFolderTapLink()

        ' The property lookups in UpdateCacheFromTapLinkRow, LoadTAPLinksFieldsFromCache and
        ' SetTAPLinksFieldsToCache accept a row display name equal to the property name or to this
        ' prefix plus it. For example, property Author matches row Author or row *Author.
        FolderRequiredAttributePrefix = "*"
        ' Creates and registers the status items here, before LoadData or VerifyData can call
        ' StatusIsStartupProcess, which dereferences m_oManagerControlStatus.
        RegisterFolderTab()
    End Sub

#End Region

#Region "Base class overrides"
    ''' <summary>
    ''' Created with defaults by Init, replaced in LoadData from the saved root destination, and
    ''' recreated with defaults by LoadDefautFolderOption whenever it is found Nothing.
    ''' </summary>
    Private m_oStaticInfo As FOLDER_STATIC_INFO

    Public Overrides Sub Init()
        ' Starts with the user's library as root and the shared options at create-new with 10 days
        ' retention, the same defaults that LoadDefautFolderOption and Save use.
        Me.SetDefaultRootPath()
        Me.m_oStaticInfo = New FOLDER_STATIC_INFO()
        Me.m_oStaticInfo.IsCreateNewFolder = True
        Me.m_oStaticInfo.Retention = 10
    End Sub

    Public Overrides Function LoadData() As Boolean
        ' The StartProcess result is converted to Boolean. When it is False, LoadData loads
        ' nothing and reports success, and because this Return sits before the Try, the group is
        ' not force-finished here.
        If CBool(StatusIsStartupProcess(StatusItemFolderAutomatic)) = False Then
            Return True
        End If

        ' From here the Finally force-finishes the folder status group on every exit, including
        ' the early Returns below and any exception.
        Try
            'Get folder definitions.

            Dim oSelectFolder As IBackendFolder = Nothing

            'Get root of folder definition.
            Dim strFolderRoot As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "FolderRoot")
            ' Display path stored at save time; it is compared below with a freshly built path to
            ' detect a root that has moved or no longer exists.
            Dim strRootPath As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "FolderRootPath")
            Dim objDestiantion As FolderDestination = DestinationSerializer.Deserialize(Of FolderDestination)(strFolderRoot)

            ' SetDefaultRootPath gives the default root a DocNumber of 0, which Save passes as the
            ' first FolderDestination argument, so ID 0 here restores the library root instead of
            ' looking a folder up.
            If objDestiantion.ID = 0 Then
                Me.SetDefaultRootPath()
                'If the options aren't saved on setup's data file (because of some reason, and risk condition), set restore them to default.
                Me.m_oStaticInfo = Nothing
            Else
                'Check folder path before reading.
                Dim strCalculatedPath As String = m_oDMFolder.BuildPath(objDestiantion.ID)
                ' Rebuilds the display form of the path: the library name followed by the backend
                ' path with each backslash turned into " > ". For example, library LIB and path
                ' \Projects\A give "LIB > Projects > A".
                strCalculatedPath = m_oConnector.CurrentUser.Library & strCalculatedPath.Replace("\", " > ")
                ' Only an exact match restores the saved root. Otherwise the user is warned, the
                ' default root is put back, and IsChanged marks the setup as modified.
                If strCalculatedPath = strRootPath Then
                    Dim nFolders As List(Of IBackendFolder) = m_oDMFolder.GetFolderById(objDestiantion.ID)
                    ' The first folder returned for the id becomes the root text box's Tag, which
                    ' Save reads back as the root.
                    oSelectFolder = CType(nFolders.Item(0), IBackendFolder)

                    'Update the status of the txt field control
                    Me.TextBoxRootPath.Text = strRootPath
                    Me.TextBoxRootPath.Tag = oSelectFolder
                Else
                    MessageBox.Show(My.Resources.Resources.DestinationFolderRemoved, My.Resources.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    SetDefaultRootPath()
                    IsChanged = True
                End If
            End If


            'Load folder options.
            m_oStaticInfo = New FOLDER_STATIC_INFO()
            ' Shared options come from the saved root destination even when the root itself was
            ' reset above.
            m_oStaticInfo.IsCreateNewFolder = objDestiantion.IsCreateNewFolder
            m_oStaticInfo.Retention = objDestiantion.Retention
            Me.RadiobuttonNewFolder.Checked = Me.m_oStaticInfo.IsCreateNewFolder

            'Load the folder definitions. 
            Dim strFolderLevel As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "FolderLevel")
            ' SaveFolderDefinitions deletes FolderLevel when the tree is empty, so a missing value
            ' means only the root is restored.
            If String.IsNullOrEmpty(strFolderLevel) Then
                Return True
            End If

            ' FolderLevel holds the zero-based level of the deepest folder, so a value of 2 makes
            ' the loop below load levels 0, 1 and 2.
            Dim iFolderLevel As Integer = -1
            If Not Integer.TryParse(strFolderLevel, iFolderLevel) Then
                If iFolderLevel < 0 Then
                    Return True
                End If
            End If

            'Get profiles.
            If m_oProfiles Is Nothing Then
                ' Profiles must exist before the nodes are shown, because UpdateProfile and
                ' UpdateFolderTapLink below look folders' profiles up in m_oProfiles.
                LoadProfiles()
            End If

            For i As Integer = 0 To iFolderLevel
                ' Levels are added in ascending order, matching the top-to-leaf chain that
                ' SaveFolderDefinitions walks when writing FolderData_n.
                LoadFolderTreeNode(i)
            Next i

            'Enabled folder options. 
            If Not iFolderLevel < 0 Then
                ' The option groups are enabled only once at least level 0 has been loaded.
                Me.GroupboxFolderOptions.Enabled = True
                Me.GroupboxFolderRetention.Enabled = True
            End If

            ' Initialize the folder controls
            Dim oNode As TreeNode = Me.FolderTreeView.GetLeafNode()
            ' Selects the deepest node, so the profile combo and link grid show the last level
            ' after loading.
            Me.FolderTreeView.Subfolders.SelectedNode = oNode
            Debug.Assert(Not (oNode.Tag Is Nothing))
            oSelectFolder = CType(oNode.Tag, IBackendFolder)

            'Update the status of the folder controls.
            Me.UpdateProfile(oNode)
            Me.UpdateFolderTapLink(oNode)

            'Set folder exist option: new folder / exist folder
            SetFolderExistOption(CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "KEY_BOOL_CREATE_NEW_FOLDERS"), CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "KEY_BOOL_CREATE_EXCEPTION_FOLDERS"))
        Finally
            ' Closes every item in the folder group, balancing the StartProcess call that gated
            ' this method.
            Me.StatusForceFinishProcess()
        End Try

        Return True
    End Function


    ''' <summary>
    ''' Restores the two folder-exist radio buttons from saved strings. Only the exact text True
    ''' checks a button, so an empty or missing value leaves it unchecked.
    ''' </summary>
    Private Sub SetFolderExistOption(ByVal strCreateNewFolder As String, ByVal strCreateExceptionFolder As String)
        Me.m_oSetupForm.optNewFolder.Checked = CType(IIf(String.Equals(strCreateNewFolder, "True"), True, False), Boolean)
        Me.m_oSetupForm.optExceptionFolder.Checked = CType(IIf(String.Equals(strCreateExceptionFolder, "True"), True, False), Boolean)
    End Sub
    ''' <summary>
    ''' Inverse of SetFolderExistOption: writes True or False for each button's checked state, so
    ''' the strings round-trip through the custom properties.
    ''' </summary>
    Private Sub GetFolderExistOption(ByRef strCreateNewFolder As String, ByRef strCreateExceptionFolder As String)
        strCreateNewFolder = CType(IIf(Me.m_oSetupForm.optNewFolder.Checked, "True", "False"), String)
        strCreateExceptionFolder = CType(IIf(Me.m_oSetupForm.optExceptionFolder.Checked, "True", "False"), String)
    End Sub
    ''' <summary>
    ''' Writes the root destination, every folder level and the folder-exist options into the setup
    ''' custom properties. TrimPropertyFields runs first, so saved names and values carry no
    ''' surrounding spaces.
    ''' </summary>
    Public Overrides Sub Save()
        'Trim tab fields
        TrimPropertyFields()

        ' The root text box Tag holds the chosen root folder, set by SetDefaultRootPath or
        ' LoadData; when it is Nothing, the root keys are left as they were.
        If Me.TextBoxRootPath.Tag IsNot Nothing Then
            Dim oSelectFolder As IBackendFolder = CType(Me.TextBoxRootPath.Tag, IBackendFolder)
            ' With no folder levels, the shared options go back to their defaults before the root
            ' is written.
            If Me.FolderTreeView.Subfolders.Nodes.Count = 0 Then
                Me.m_oStaticInfo.IsCreateNewFolder = True
                'store what default retention here
                Me.m_oStaticInfo.Retention = 10
            End If
            ' The root destination carries the shared create-new flag and retention, which
            ' LoadData reads back into m_oStaticInfo.
            Dim objDestination As New FolderDestination(oSelectFolder.DocNumber, oSelectFolder.Name, oSelectFolder.ProfileName, 0, Me.m_oStaticInfo.IsCreateNewFolder)
            objDestination.Retention = m_oStaticInfo.Retention
            Dim strValue As String = DestinationSerializer.Serialize(objDestination)
            CustomPropsUtil.WriteCustomProperty(Me.m_oSetupData.CustomProperties, "FolderRoot", strValue)
            CustomPropsUtil.WriteCustomProperty(Me.m_oSetupData.CustomProperties, "FolderRootPath", Me.TextBoxRootPath.Text)
        End If

        'Stored folder definitions.
        SaveFolderDefinitions()

        'Save folder exist option
        Dim strCreateNewFolder, strCreateExceptionFolder As String
        strCreateNewFolder = String.Empty
        strCreateExceptionFolder = String.Empty
        ' The radio states are stored as True or False text under the same keys that LoadData
        ' passes to SetFolderExistOption.
        GetFolderExistOption(strCreateNewFolder, strCreateExceptionFolder)

        CustomPropsUtil.WriteCustomProperty(Me.m_oSetupData.CustomProperties, "KEY_BOOL_CREATE_NEW_FOLDERS", strCreateNewFolder)
        CustomPropsUtil.WriteCustomProperty(Me.m_oSetupData.CustomProperties, "KEY_BOOL_CREATE_EXCEPTION_FOLDERS", strCreateExceptionFolder)
    End Sub

    ''' <summary>
    ''' Override the base class method verifyData
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub VerifyData()
        'Check if there is any folder definition.
        If Me.FolderTreeView.Subfolders.Nodes.Count = 0 Then
            ' An empty tree has nothing to verify.
            Exit Sub
        End If

        ' Walks from the top folder down through each node's first child, the same chain that
        ' TrimPropertyFields and SaveFolderDefinitions follow.
        Dim oNode As TreeNode = Me.FolderTreeView.Subfolders.Nodes(0)
        Do While Not oNode Is Nothing
            'Get folder definition.
            Dim oFolder As IBackendFolder = CType(oNode.Tag, IBackendFolder)

            'Check if folder name exists.
            If String.IsNullOrEmpty(oFolder.Name) Then
                ' A folder without a name fails verification at once, whatever the status state.
                Throw New RequiredAttributeMissingException(My.Resources.Resources.RequiredColumnMissing, oFolder.Name, oFolder.DocNumber)
            End If

            ' Required is a string flag compared with True.ToString, so only the text True counts
            ' as required.
            For Each oProperty As IBackendProperty In oFolder.Propeties
                If oProperty.Required = True.ToString AndAlso String.IsNullOrEmpty(oProperty.Value) Then
                    ' An empty required property stops verification only when the automatic item
                    ' starts. The failing node is then selected and loaded into the grid so the
                    ' user sees it, and its rows are checked; when StartProcess returns False, the
                    ' property passes.
                    If CBool(Me.StatusIsStartupProcess(StatusItemFolderAutomatic)) Then
                        'Required property is empty.
                        Me.FolderTreeView.Subfolders.SelectedNode = oNode
                        Me.UpdateProfile(oNode)
                        Me.UpdateFolderTapLink(oNode)

                        'Check if any nested required field is empty.
                        For Each oRow As TAPLinksRow In FolderLinkRows
                            ' The check is on the grid rows rather than the property, so the
                            ' exception names the row's display name and destination id; And does
                            ' not short-circuit, so SourceText is read for every row.
                            If oRow.Destination.Required And String.IsNullOrEmpty(oRow.SourceText) Then
                                ' The group is finished before throwing, because no Finally covers
                                ' this method.
                                Me.StatusForceFinishProcess()
                                Throw New RequiredAttributeMissingException(My.Resources.Resources.RequiredColumnMissing, oRow.Destination.DisplayName, oRow.Destination.ID)
                            End If
                        Next oRow
                        ' Closes the group opened by the StartProcess call above before the next
                        ' property is checked.
                        Me.StatusForceFinishProcess()
                    End If
                End If

            Next oProperty

            'Check next node.
            If oNode.Nodes.Count = 0 Then
                ' Stops at the leaf; only first children are ever visited.
                oNode = Nothing
            Else
                oNode = oNode.Nodes(0)
            End If
        Loop
    End Sub

#End Region

#Region "Status Manager Update"
    ''' <summary>
    ''' Called from the constructor; registers one folder group and all nine folder items under it.
    ''' </summary>
    Private Sub RegisterFolderTab()
        m_oManagerControlStatus = New ManagerControlStatus()

        m_oManagerControlStatus.RegisterGroup(StatusGroupFolder)
        m_oManagerControlStatus.RegisterItem(StatusItemFolderTapLink, StatusGroupFolder)
        m_oManagerControlStatus.RegisterItem(StatusItemFolderTreeSelecting, StatusGroupFolder)
        m_oManagerControlStatus.RegisterItem(StatusItemFolderTreeAdding, StatusGroupFolder)
        m_oManagerControlStatus.RegisterItem(StatusItemFolderTreeRemoving, StatusGroupFolder)
        m_oManagerControlStatus.RegisterItem(StatusItemFolderProfile, StatusGroupFolder)
        m_oManagerControlStatus.RegisterItem(StatusItemFolderAutomatic, StatusGroupFolder)
        m_oManagerControlStatus.RegisterItem(StatusItemFolderPublish, StatusGroupFolder)
        m_oManagerControlStatus.RegisterItem(StatusItemFolderCreateOption, StatusGroupFolder)
        m_oManagerControlStatus.RegisterItem(StatusItemFolderRetention, StatusGroupFolder)
    End Sub

    ''' <summary>
    ''' Returns StartProcess's result as Object; callers convert it with CBool.
    ''' </summary>
    Public Function StatusIsStartupProcess(ByVal strItemName As String) As Object
        Return m_oManagerControlStatus.StartProcess(StatusGroupFolder, strItemName)
    End Function

    ''' <summary>
    ''' Finishes the whole folder group rather than a single item.
    ''' </summary>
    Public Sub StatusForceFinishProcess()
        m_oManagerControlStatus.ForceFinishProcessed(StatusGroupFolder)
    End Sub
#End Region

#Region "Internal interface"

    ''' <summary>
    ''' Returns the previous index of the profiles combo control
    ''' </summary>
    ''' <value>Integer</value>
    ''' <remarks>Gets the previous index of the profiles combo control</remarks>
    Public Property ProfileSelectedIndexPrevious() As Integer
        Get
            Return Me.m_iProfileSelectedIndexPrevious
        End Get
        Set(ByVal value As Integer)
            Me.m_iProfileSelectedIndexPrevious = value
        End Set
    End Property
    ''' <summary>
    ''' Creates a new level named DefaultFolderName with the shared default options and the profile
    ''' currently selected in the combo. It then rebuilds the link grid for that profile, seeds the
    ''' DOCNAME row and property with the name, adds the node and focuses the DOCNAME row.
    ''' </summary>
    Public Sub AddNodeToFolderDefinition()
        Dim strDefault As String = DefaultFolderName

        Dim oFolder As IBackendFolder = New BackendFolder(strDefault, -1)
        ' Set default profile and attributes for a new folder here
        LoadDefautFolderOption(oFolder)
        ' LoadProfiles binds the combo and selects the primary profile when one exists, which the
        ' SelectedItem read below relies on.
        If m_oProfiles Is Nothing Then
            LoadProfiles()
        End If
        Dim oCurrentBackendProfile As IBackendProfileForm = CType(ComboboxFolderProfile.SelectedItem, IBackendProfileForm)
        oFolder.ProfileName = oCurrentBackendProfile.Name
        ' The grid is emptied first because LoadEmptyFolderTAPLink only adds rows.
        RemoveFolderLinkRow()
        LoadEmptyFolderTAPLink(oCurrentBackendProfile)
        SetSourceTapLink("DOCNAME", strDefault)
        AddFolderProperties(oCurrentBackendProfile, oFolder)
        ' Must follow AddFolderProperties, which clears and rebuilds the property list searched
        ' here, and the grid load above, which maps DOCNAME to a display name.
        SetFolderPropertyValue(oFolder, "DOCNAME", strDefault)
        Me.FolderTreeView.AddNewNode(strDefault, oFolder, 0, -1)
        ' add the node to folder tree view, store document name

        Me.UpdateFolderOption(oFolder)
        TapLinkFolder.SetLinkFocus("DOCNAME")
        TapLinkFolder.Focus()
    End Sub


    ''' <summary>
    ''' Copies one edited grid row back into the node's folder. A DOCNAME row also renames the
    ''' folder and the node text, and every row sets its matching property's value, trimmed; a row
    ''' with no matching property raises PropertyNotFoundException naming the row and the folder's
    ''' profile.
    ''' </summary>
    Public Sub UpdateCacheFromTapLinkRow(ByRef currentNode As TreeNode, ByVal oRow As TAPLinksRow)
        Debug.Assert(currentNode.Tag IsNot Nothing, "Error! Empty Folder Backend")
        Dim currentBackendFolder As IBackendFolder = CType(currentNode.Tag, IBackendFolder)

        If oRow.Destination.ID = "DOCNAME" Then
            currentBackendFolder.Name = oRow.SourceText.Trim()
            currentNode.Text = oRow.SourceText.Trim()
        End If

        ' Or tests both name forms, and the first property in list order that matches either one
        ' is used.
        Dim currentProperty As IBackendProperty = currentBackendFolder.Propeties.FirstOrDefault(Function(r As IBackendProperty) r.Name = oRow.Destination.DisplayName _
            Or Me.FolderRequiredAttributePrefix & r.Name = oRow.Destination.DisplayName)
        If currentProperty Is Nothing Then
            Throw New PropertyNotFoundException(String.Format(My.Resources.Resources.PROPERTY_DOESNOT_EXIST, oRow.Destination.DisplayName, currentBackendFolder.ProfileName), "", "")
        End If
        ' Trimmed here as well as in Save's TrimPropertyFields, so cached values never carry outer
        ' spaces.
        currentProperty.Value = oRow.SourceText.Trim()
    End Sub

    ''' <summary>
    ''' Selects the node's profile in the combo by name and records the resulting index. m_oProfiles
    ''' must already be loaded; a name not found there yields Nothing for the selection.
    ''' </summary>
    Public Sub UpdateProfile(ByVal currentNode As TreeNode)
        Debug.Assert(currentNode.Tag IsNot Nothing, "Error! Empty Folder Backend")
        Dim oSelectFolder As IBackendFolder = CType(currentNode.Tag, IBackendFolder)
        Dim oProfile As IBackendProfileForm = m_oProfiles.Where(Function(x As IBackendProfileForm) x.Name = oSelectFolder.ProfileName).FirstOrDefault()
        'Update profile
        Me.ComboboxFolderProfile.SelectedItem = oProfile
        'Store profile index in this moment
        ProfileSelectedIndexPrevious = Me.ComboboxFolderProfile.SelectedIndex
    End Sub

    ''' <summary>
    ''' Shows the node's own publish flag, but the shared retention and create-new option, since
    ''' those are held once for all levels.
    ''' </summary>
    Public Sub UpdateFolderOption(ByVal oFolder As IBackendFolder)
        Me.CheckboxFolderPublish.Checked = oFolder.IsPublic
        'Load common folder definition properties (change in first folder and ignore for next)
        Me.Retention = m_oStaticInfo.Retention.ToString()
        Me.RadiobuttonNewFolder.Checked = Me.m_oStaticInfo.IsCreateNewFolder
    End Sub

    ''' <summary>
    ''' Resets every grid row, putting the folder's name in DOCNAME, then fills rows from the
    ''' folder's cached properties and refreshes the option controls.
    ''' </summary>
    Public Sub UpdateFolderTapLink(ByVal currentNode As TreeNode)
        'Update current TAP link.
        Debug.Assert(currentNode.Tag IsNot Nothing, "Error! Empty Folder Backend")
        Dim oSelectFolder As IBackendFolder = CType(currentNode.Tag, IBackendFolder)

        Dim oProfile As IBackendProfileForm = m_oProfiles.Where(Function(x As IBackendProfileForm) x.Name = oSelectFolder.ProfileName).FirstOrDefault()

        ' Clearing first means rows without a valid cached value end up empty instead of showing
        ' the previous node's values.
        ClearAllSourceTapRows(oSelectFolder.Name)
        LoadTAPLinksFieldsFromCache(oSelectFolder)
        'Update this information to level data
        UpdateFolderOption(oSelectFolder)
    End Sub

    ''' <summary>
    ''' Turns the profile, publish, options and grid controls on or off together; the create-new
    ''' radio is re-synced from the shared options either way.
    ''' </summary>
    Public Sub EnabledControl(ByVal bIsTrue As Boolean)

        ComboboxFolderProfile.Enabled = bIsTrue
        CheckboxFolderPublish.Enabled = bIsTrue
        GroupboxFolderOptions.Enabled = bIsTrue
        GroupboxFolderRetention.Enabled = bIsTrue
        Me.RadiobuttonNewFolder.Checked = Me.m_oStaticInfo.IsCreateNewFolder
        LblFolderProfile.Enabled = bIsTrue
        GbFolderDMProfile.Enabled = bIsTrue
        TplFolder.Enabled = bIsTrue
    End Sub


    ''' <summary>
    ''' Publish is stored per level, unlike create-new and retention.
    ''' </summary>
    Public Sub UpdateCacheFolderPublish(ByRef currentNode As TreeNode, ByVal bPublished As Boolean)
        Debug.Assert(currentNode.Tag IsNot Nothing, "Error! Empty Folder Backend")
        Dim oSelectFolder As IBackendFolder = CType(currentNode.Tag, IBackendFolder)
        oSelectFolder.IsPublic = bPublished
    End Sub

    ''' <summary>
    ''' Writes the flag to both the shared options and the node; SaveFolderDefinition writes only
    ''' the shared copy.
    ''' </summary>
    Public Sub UpdateCacheCreateFolderOption(ByRef currentNode As TreeNode, ByVal bIsCreateNew As Boolean)
        Debug.Assert(currentNode.Tag IsNot Nothing, "Error! Empty Folder Backend")
        Debug.Assert(Not (m_oStaticInfo Is Nothing), "Error! Empty Folder Backend")
        Dim oSelectFolder As IBackendFolder = CType(currentNode.Tag, IBackendFolder)
        Me.m_oStaticInfo.IsCreateNewFolder = bIsCreateNew
        oSelectFolder.IsCreateNewFolder = bIsCreateNew
    End Sub

    Public Sub UpdateCacheFolderRetention(ByRef currentNode As TreeNode, ByVal strRetention As String)
        Debug.Assert(currentNode.Tag IsNot Nothing, "Error! Empty Folder Backend")
        Debug.Assert(Not (m_oStaticInfo Is Nothing), "Error! Empty Folder Backend")
        Dim oSelectFolder As IBackendFolder = CType(currentNode.Tag, IBackendFolder)
        ' Accepts one to three decimal digits, for example 30 or 365. Inputs such as 1000, -5, 1.5
        ' or an empty box raise InvalidConstraintException and leave the stored retention
        ' unchanged.
        If Not String.IsNullOrEmpty(strRetention) AndAlso strRetention.Length <= 3 AndAlso KfxIsNum(strRetention) Then
            Me.m_oStaticInfo.Retention = Integer.Parse(strRetention)
            oSelectFolder.RetentionDays = Integer.Parse(strRetention)
        Else
            Throw New InvalidConstraintException(My.Resources.Resources.InvalidRetentionDay)
        End If
    End Sub


    ''' <summary>
    ''' The tree is usable only once a root path is shown; the delete button, profile controls and
    ''' grid follow whether any folder level exists.
    ''' </summary>
    Public Sub EnableFolderDefControls()
        'Enable or disable the control when there is no folder added

        FolderTreeView.Enabled = Not String.IsNullOrEmpty(TextBoxRootPath.Text.Trim())
        FolderTreeView.AddButton.Enabled = True
        FolderTreeView.DeleteButton.Enabled = FolderTreeView.Subfolders.Nodes.Count > 0
        'Enable or disable the profile control when the volume is added
        If FolderTreeView.Subfolders.Nodes.Count > 0 Then
            ComboboxFolderProfile.Enabled = True
            CheckboxFolderPublish.Enabled = True
            LblFolderProfile.Enabled = True
            GbFolderDMProfile.Enabled = True
            TplFolder.Enabled = True
        Else
            ComboboxFolderProfile.Enabled = False
            CheckboxFolderPublish.Enabled = False
            LblFolderProfile.Enabled = False
            GbFolderDMProfile.Enabled = False
            TplFolder.Enabled = False
        End If
    End Sub

    Public Sub RemoveAllRows()
        Me.TapLinkFolder.RemoveAllRows()
    End Sub

    ''' <summary>
    ''' Asks for confirmation naming the node, and returns True only when the node was deleted.
    ''' </summary>
    Public Function DeleteFolder(ByVal currentNode As TreeNode) As Boolean
        Dim confirmResult As DialogResult = MessageBox.Show(String.Format(My.Resources.Resources.ConfirmDelete, currentNode.Text), My.Resources.Resources.ReleaseScriptName, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
        If confirmResult = Windows.Forms.DialogResult.Yes Then
            'Delete node.
            DeleteNodeFromFolderDefinition(currentNode)
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Points the folder at the new profile and drops all its properties, so UpdateFolderProperties
    ''' can rebuild them; a Nothing folder is ignored.
    ''' </summary>
    Private Sub CleanUpFolder(ByRef oFolder As IBackendFolder, ByVal strProfileName As String)
        If oFolder Is Nothing Then
            Exit Sub
        End If
        oFolder.ProfileName = strProfileName
        oFolder.Propeties.Clear()
        Return
    End Sub
    ''' <summary>
    ''' Rebinds the node's folder to the profile just chosen in the combo. Properties are cleared
    ''' and rebuilt with empty values and the grid rows are replaced; only DOCNAME is refilled from
    ''' the folder's name, so other entered values are discarded.
    ''' </summary>
    Public Sub BindingProperties(ByVal currentNode As TreeNode)
        'Currently selected node in the mTreeview
        Debug.Assert(Not currentNode Is Nothing, "Error! There isn't node selected")
        Debug.Assert(currentNode.Tag IsNot Nothing, "Error! Empty Folder Backend")
        Dim oFolder As IBackendFolder = CType(currentNode.Tag, IBackendFolder)
        ' Clean up data befor load new profile
        Dim oCurrentBackendProfile As IBackendProfileForm = CType(Me.ComboboxFolderProfile.SelectedItem, IBackendProfileForm)
        CleanUpFolder(oFolder, oCurrentBackendProfile.Name)
        'Remove all Tap Links rows from the Folder's Tap Link control
        Me.RemoveAllRows()
        'Add  new rows base on new profile is selected from Combo profile box
        LoadEmptyFolderTAPLink(oCurrentBackendProfile)

        ' Since CleanUpFolder emptied the list, every attribute of the new profile counts as
        ' missing and is added.
        UpdateFolderProperties(oCurrentBackendProfile, oFolder)
        SetSourceTapLink("DOCNAME", oFolder.Name)
    End Sub

#End Region

#Region "Private interface"
    ''' <summary>
    ''' TapLinkFolder and TplFolder both return the same grid control, tplFolder.
    ''' </summary>
    Private ReadOnly Property TapLinkFolder() As TAPLinks
        Get
            Return m_oSetupForm.tplFolder
        End Get
    End Property

    Private ReadOnly Property FolderProfilesBinding() As BindingSource
        Get
            Return m_oSetupForm.dsFolderProfile
        End Get
    End Property

    Private ReadOnly Property LblFolderProfile() As Label
        Get
            Return m_oSetupForm.lblFolderProfile
        End Get
    End Property

    Private ReadOnly Property GbFolderDMProfile() As GroupBox
        Get
            Return m_oSetupForm.gbFolderDMProfile
        End Get
    End Property

    Private ReadOnly Property TplFolder() As TAPLinks
        Get
            Return m_oSetupForm.tplFolder
        End Get
    End Property

    Private ReadOnly Property ComboboxFolderProfile() As ComboBox
        Get
            Return m_oSetupForm.cboFolderProfile
        End Get
    End Property

    Private ReadOnly Property CheckboxFolderPublish() As CheckBox
        Get
            Return m_oSetupForm.chkPublic
        End Get
    End Property

    Private ReadOnly Property TextboxFolderRetention() As TextBox
        Get
            Return m_oSetupForm.txtFolderRetention
        End Get
    End Property

    Private ReadOnly Property GroupboxFolderOptions() As GroupBox
        Get
            Return Me.m_oSetupForm.gbFolderOptions
        End Get
    End Property
    Private ReadOnly Property GroupboxFolderRetention() As GroupBox
        Get
            Return m_oSetupForm.gbFolderRetention
        End Get
    End Property
    Private ReadOnly Property FolderTreeView() As TAPFolderDef
        Get
            Return m_oSetupForm.folderTreeView
        End Get
    End Property

    Private ReadOnly Property RadiobuttonNewFolder() As RadioButton
        Get
            Return m_oSetupForm.optNewFolder
        End Get
    End Property

    Private ReadOnly Property RadiobuttonExceptionFolder() As RadioButton
        Get
            Return m_oSetupForm.optExceptionFolder
        End Get
    End Property

    ''' <summary>
    ''' Checks that every character is a decimal digit, or also a to f in either case when bHex is
    ''' True; an empty string gives False. For example, "12" is True, and "1a" is False unless bHex
    ''' is set.
    ''' </summary>
    Private Function KfxIsNum(ByVal strNum As String, Optional ByVal bHex As Boolean = False) As Boolean
        Dim i As Short
        If strNum = "" Then
            KfxIsNum = False
        Else
            For i = 0 To strNum.Length - 1
                Select Case LCase(strNum.Substring(i, 1))
                    Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9"
                    Case "a", "b", "c", "d", "e", "f"
                        If Not bHex Then
                            Return False

                        End If
                    Case Else
                        Return False
                End Select
            Next
            Return True
        End If

    End Function
    ''' <summary>
    ''' Fetches all profile forms, binds them to the combo and selects the one whose PrimaryForm is
    ''' Y. An empty list raises NullReferenceException with the empty-profile message after
    ''' m_oProfiles has already been set to it.
    ''' </summary>
    Private Sub LoadProfiles()
        ' Load the profiles combo control
        Me.m_oProfiles = GetProfiles()
        If Me.m_oProfiles.Count <= 0 Then
            Throw New NullReferenceException(My.Resources.Resources.DOC_PROFILE_CANNOT_EMPTY)
        End If

        'Bind the profile to the profiles combo control
        FolderProfilesBinding.DataSource = Me.m_oProfiles

        ' Get the Primary form of the profile 
        Dim oPrimaryProfile As IBackendProfileForm = Me.m_oProfiles.FirstOrDefault(Function(x As IBackendProfileForm) x.PrimaryForm = "Y")
        If Not (oPrimaryProfile Is Nothing) Then
            ' Set the current selected item of the profile control to the primary  form profile
            ComboboxFolderProfile.SelectedItem = oPrimaryProfile
            'Set the previous index of the profile control to the current selected profile control's index
            ProfileSelectedIndexPrevious = ComboboxFolderProfile.SelectedIndex
        End If
    End Sub

    ''' <summary>
    ''' The default root is the user's library: the box shows the library name, and its Tag is a
    ''' folder named after the library with DocNumber 0 and the user's primary profile. Save stores
    ''' that folder and LoadData recognises it by ID 0; both folder-exist radios are cleared.
    ''' </summary>
    Private Sub SetDefaultRootPath()
        Me.TextBoxRootPath.Text = m_oConnector.CurrentUser.Library
        Dim oFolder As IBackendFolder = New BackendFolder()
        oFolder.Name = m_oConnector.CurrentUser.Library
        oFolder.DocNumber = CType(0, String)
        oFolder.ProfileName = m_oConnector.CurrentUser.PrimaryProfileName
        Me.TextBoxRootPath.Tag = oFolder
        Me.RadiobuttonNewFolder.Checked = False
        Me.RadiobuttonExceptionFolder.Checked = False
    End Sub

    Private Function GetProfiles() As List(Of IBackendProfileForm)
        Dim oProfileForms As List(Of IBackendProfileForm)

        oProfileForms = m_oConnector.GetAllProfileForms(True)

        Return oProfileForms
    End Function

    Private Sub RemoveFolderLinkRow()
        Me.TapLinkFolder.RemoveAllRows()
    End Sub

    ''' <summary>
    ''' Binds the grid to the setup data and sets its column headings; called once from the
    ''' constructor.
    ''' </summary>
    Private Sub InitFolderTapLink()
        Me.TapLinkFolder.Init(m_oSetupData)
        Me.TapLinkFolder.DestinationHeadingText = My.Resources.Resources.DESTINATION_HEADING_TEXT
        Me.TapLinkFolder.SourceHeadingText = My.Resources.Resources.SOURCE_HEADING_TEXT
    End Sub

    Private Property FolderRequiredAttributePrefix() As Object
        Get
            Return TapLinkFolder.RequiredAttributePrefix
        End Get
        Set(ByVal value As Object)
            TapLinkFolder.RequiredAttributePrefix = CType(value, String)
        End Set
    End Property

    ''' <summary>
    ''' Text of the retention box, trimmed on read.
    ''' </summary>
    Private Property Retention() As String
        Get
            Return Me.TextboxFolderRetention.Text.Trim()
        End Get
        Set(ByVal value As String)
            Me.TextboxFolderRetention.Text = value
        End Set
    End Property

    Private ReadOnly Property FolderLinkRows() As List(Of TAPLinksRow)
        Get
            Return TapLinkFolder.Rows
        End Get
    End Property

    Private ReadOnly Property TextBoxRootPath() As TextBox
        Get
            Return m_oSetupForm.txtRootPath
        End Get
    End Property

    Private Sub SetRootPath(ByVal strRootPath As String)
        Me.TextBoxRootPath.Text = strRootPath
    End Sub

    Private ReadOnly Property IsCreateFolderOption() As Boolean
        Get
            Return Me.RadiobuttonNewFolder.Checked
        End Get
    End Property

    ''' <summary>
    ''' Sets the row's source to a trimmed text constant; a destination id with no row is ignored.
    ''' </summary>
    Private Sub SetSourceTapLink(ByVal strDestination As String, ByVal strValue As String)
        Dim oRow As TAPLinksRow = FolderLinkRows.FirstOrDefault(Function(r As TAPLinksRow) r.Destination.ID = strDestination)
        If oRow Is Nothing Then
            Exit Sub
        End If
        oRow.Source = New Source(strValue.Trim(), KfxLinkSourceType.KFX_REL_TEXTCONSTANT, 0, String.Empty)

        Return
    End Sub

    ''' <summary>
    ''' Maps the destination id to its grid row and sets the folder property whose name equals that
    ''' row's display name, trimmed; when no property matches, the folder is left unchanged.
    ''' </summary>
    Private Sub SetFolderPropertyValue(ByRef oFolder As IBackendFolder, ByVal strDestinationId As String, ByVal strValue As String)
        Dim oRow As TAPLinksRow = GetLinkRowByDestinationId(strDestinationId)
        Dim oProperty As IBackendProperty = oFolder.Propeties.FirstOrDefault(Function(r As IBackendProperty) r.Name = oRow.Destination.DisplayName)
        If oProperty Is Nothing Then
            Exit Sub
        End If
        oProperty.Value = strValue.Trim()
        Return
    End Sub

    ''' <summary>
    ''' Splits a semicolon-separated list into the grid's custom menu items, dropping empty entries,
    ''' so "A;;B" gives A and B; an empty value clears the menu.
    ''' </summary>
    Private Sub BuildCustomMenuFolderLinkRow(ByVal strCustomMenuValue As String)
        If Not String.IsNullOrEmpty(strCustomMenuValue) Then
            Dim arrStrAttribute As String() = strCustomMenuValue.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
            TapLinkFolder.CustomMenuItems = arrStrAttribute
            TapLinkFolder.CustomMenuCaption = My.Resources.Resources.Custom_Constants
        Else
            TapLinkFolder.CustomMenuItems = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Adds a row with an empty source, then looks it up by destination id to set its source data
    ''' type to SQL_CHAR.
    ''' </summary>
    Private Sub AddEmptyFolderLinkRow(ByVal destination As Galtarix.TAPCommon.TAPControls.Destination)
        ' Default value for the left side of tap link control is empty
        TapLinkFolder.AddRow(CType(destination, IDestination), String.Empty)
        Dim oRow As TAPLinksRow = GetLinkRowByDestinationId(destination.ID)
        If oRow Is Nothing Then
            Exit Sub
        End If
        oRow.Source.AscentDataType = KfxIndexFieldType.SQL_CHAR

        Return
    End Sub

    ''' <summary>
    ''' Returns the first row with that destination id, or Nothing.
    ''' </summary>
    Private Function GetLinkRowByDestinationId(ByVal strDestinationId As String) As TAPLinksRow
        Return FolderLinkRows.FirstOrDefault(Function(r As TAPLinksRow) r.Destination.ID = strDestinationId)
    End Function
    ''' <summary>
    ''' Rebuilds one level from storage. FolderData_n supplies name, profile and options; the setup
    ''' links whose destination deserializes to a FolderAttributeDestination of this level become
    ''' its properties, sorted by Order, with each link's source as the value.
    ''' </summary>
    Private Sub LoadFolderTreeNode(ByVal iLevel As Integer)
        'Create a new IBackendFolder object.
        Dim oFolderTree As IBackendFolder = New BackendFolder()
        oFolderTree.Propeties.Clear()
        'Populate the IBackendFolder object.
        Dim strFolderData As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "FolderData_" + iLevel.ToString)
        Dim oFolderData As FolderDestination = DirectCast(DestinationSerializer.Deserialize(strFolderData), FolderDestination)
        oFolderTree.Name = oFolderData.Name
        oFolderTree.ProfileName = oFolderData.Profile
        oFolderTree.IsPublic = oFolderData.IsPublic
        oFolderTree.IsCreateNewFolder = oFolderData.IsCreateNewFolder
        oFolderTree.RetentionDays = oFolderData.Retention
        ' Every link's destination is deserialized, and links of any other destination type are
        ' skipped.
        Dim folderLinks = From link In m_oSetupData.Links
                          Let o = DestinationSerializer.Deserialize(link.Destination)
                          Where TypeOf o Is FolderAttributeDestination
                          Let d = CType(o, FolderAttributeDestination)
                          Where d.Level = iLevel
                          Order By d.Order
                          Select d.Name, d.Required, link.Source, link.Destination, d.Level, d.Id

        For Each folderLink In folderLinks
            ' Repeats the level filter the query already applied.
            If (folderLink.Level = iLevel) Then
                'Create a new IBackendProperty for each folder tap link 
                Dim newProperty As IBackendProperty = New BackendProperty()
                newProperty.Name = folderLink.Name
                newProperty.Required = folderLink.Required
                newProperty.Value = folderLink.Source
                newProperty.Id = folderLink.Id
                oFolderTree.Propeties.Add(newProperty)
            End If
        Next

        ' Get new folder name
        Dim oField As IBackendProperty = oFolderTree.Propeties.FirstOrDefault(Function(x As IBackendProperty) x.Id = "DOCNAME")
        ' The node text falls back to DefaultFolderName when there is no DOCNAME property or its
        ' value is not a valid source.
        If oField Is Nothing Then
            oFolderTree.Name = DefaultFolderName
        Else
            If (oField IsNot Nothing) AndAlso Not IsValidSource(oField.Value) Then
                oFolderTree.Name = DefaultFolderName
            End If
        End If
        'Add nodes to the Tree view
        Me.FolderTreeView.AddNewNode(oFolderTree.Name, oFolderTree, 0, -1)
    End Sub

    ''' <summary>
    ''' For each grid row, finds the folder property by plain or prefixed name, and a valid value
    ''' becomes the row's text-constant source. A missing property makes the folder gain the
    ''' profile's missing attributes, and an invalid value leaves the row as cleared; both cases set
    ''' IsChanged.
    ''' </summary>
    Private Sub LoadTAPLinksFieldsFromCache(ByRef oFolder As IBackendFolder)
        Dim strProfileName As String = oFolder.ProfileName
        For Each oRow As TAPLinksRow In FolderLinkRows
            Dim oProperty As IBackendProperty = oFolder.Propeties.FirstOrDefault(Function(x As IBackendProperty) x.Name = oRow.Destination.DisplayName _
                                                                                                                Or Me.FolderRequiredAttributePrefix & x.Name = oRow.Destination.DisplayName)
            If oProperty Is Nothing Then
                Me.IsChanged = True
                Dim oCurrentProfiles = m_oProfiles.FirstOrDefault(Function(x As IBackendProfileForm) x.Name = strProfileName)
                Me.UpdateFolderProperties(oCurrentProfiles, oFolder)
            Else
                If IsValidSource(oProperty.Value) Then
                    oRow.Source = New Source(oProperty.Value, KfxLinkSourceType.KFX_REL_TEXTCONSTANT, 0, String.Empty)
                Else
                    Me.IsChanged = True
                End If
            End If
        Next oRow
    End Sub

    ''' <summary>
    ''' Reverse of LoadTAPLinksFieldsFromCache: each row's source text goes into the matching
    ''' property, and a row without a property throws PropertyNotFoundException.
    ''' </summary>
    Private Sub SetTAPLinksFieldsToCache(ByRef oFolder As IBackendFolder)
        For Each oRow As TAPLinksRow In FolderLinkRows
            Dim oProperty As IBackendProperty = oFolder.Propeties.FirstOrDefault(Function(x As IBackendProperty) x.Name = oRow.Destination.DisplayName _
                                                                                                                Or Me.FolderRequiredAttributePrefix & x.Name = oRow.Destination.DisplayName)
            If (oProperty Is Nothing) Then
                Throw New PropertyNotFoundException(String.Format(My.Resources.Resources.PROPERTY_DOESNOT_EXIST, oRow.Destination.DisplayName, oFolder.ProfileName), "", "")
            End If
            oProperty.Value = oRow.SourceText
        Next oRow
    End Sub

    ''' <summary>
    ''' Adds one empty row per attribute of the profile, in attribute order, setting the grid's
    ''' custom menu from each attribute just before its row is added.
    ''' </summary>
    Public Sub LoadEmptyFolderTAPLink(ByVal oCurrentBackendProfile As IBackendProfileForm)

        Dim oProfileAttributes As List(Of IBackendFormDefinition) = Nothing
        'check if get profile attributes list from dictionary or not
        If m_dictProfiles.Keys.Contains(oCurrentBackendProfile) Then
            oProfileAttributes = m_dictProfiles.Item(oCurrentBackendProfile)
        Else
            'get profile attributes
            m_oFolderProfileHelper = New ProfileHelper(oCurrentBackendProfile, True)
            oProfileAttributes = m_oFolderProfileHelper.ProfileAttributes
            'add oProfileAttributes key associate with oCurrentBackendProfile value into dictionary
            m_dictProfiles.Add(oCurrentBackendProfile, oProfileAttributes)
        End If

        For Each oItem As IBackendFormDefinition In oProfileAttributes
            Dim strCustomMenu As String = m_oFolderProfileHelper.GetCustomMenu(oItem)
            BuildCustomMenuFolderLinkRow(strCustomMenu)
            Dim destination As TAPDestination = m_oFolderProfileHelper.GetTAPDestination(oItem)
            AddEmptyFolderLinkRow(destination)
        Next
    End Sub

    ''' <summary>
    ''' Replaces the folder's properties with one empty property per profile attribute. Each takes
    ''' the prompt with every &amp; removed as its name (so &amp;Author gives Author), Column as Id,
    ''' and the attribute's Required flag.
    ''' </summary>
    Private Sub AddFolderProperties(ByVal oCurrentBackendProfile As IBackendProfileForm, ByVal oFolder As IBackendFolder)
        oFolder.Propeties.Clear()
        Dim oProfileAttributes As List(Of IBackendFormDefinition) = Nothing
        'check if do not have profile attributes key associate with oCurrentBackendProfile in dictionary
        If m_dictProfiles.Keys.Contains(oCurrentBackendProfile) Then
            oProfileAttributes = m_dictProfiles.Item(oCurrentBackendProfile)
        Else
            'get profile attributes
            m_oFolderProfileHelper = New ProfileHelper(oCurrentBackendProfile, True)
            oProfileAttributes = m_oFolderProfileHelper.ProfileAttributes
            'add oProfileAttributes key associate with oCurrentBackendProfile value into dictionary
            m_dictProfiles.Add(oCurrentBackendProfile, oProfileAttributes)
        End If
        For Each oIteramFormDefinition In oProfileAttributes
            oFolder.Propeties.Add(New BackendProperty() With {.Name = oIteramFormDefinition.Prompt.Replace("&", String.Empty), .Value = String.Empty, .Required = oIteramFormDefinition.Required, .Id = oIteramFormDefinition.Column})
        Next
    End Sub

    ''' <summary>
    ''' Adds properties only for profile attributes whose Column is not yet an Id in the folder,
    ''' keeping existing values. For example, a folder with DOCNAME and AUTHOR under a profile with
    ''' DOCNAME, AUTHOR and CLIENT gains only CLIENT.
    ''' </summary>
    Private Sub UpdateFolderProperties(ByVal oCurrentBackendProfile As IBackendProfileForm, ByVal oFolder As IBackendFolder)
        'check if do not have profile attributes key associate with oCurrentBackendProfile in dictionary
        Dim oProfileAttributes As List(Of IBackendFormDefinition) = Nothing
        If m_dictProfiles.Keys.Contains(oCurrentBackendProfile) Then
            oProfileAttributes = m_dictProfiles.Item(oCurrentBackendProfile)
        Else
            'get profile attributes
            m_oFolderProfileHelper = New ProfileHelper(oCurrentBackendProfile, True)
            oProfileAttributes = m_oFolderProfileHelper.ProfileAttributes
            'add oProfileAttributes key associate with oCurrentBackendProfile value into dictionary
            m_dictProfiles.Add(oCurrentBackendProfile, oProfileAttributes)
        End If
        ' columns and oMissingDefinitions are lazy LINQ queries over the live property list, so
        ' each Contains test below sees properties added earlier in the loop.
        Dim columns As IEnumerable(Of String) = oFolder.Propeties.Select(Function(x As IBackendProperty) x.Id)

        If columns IsNot Nothing Then
            'Get not existing columns in current profiles but existing in selected backend folder
            Dim oMissingDefinitions As IEnumerable(Of IBackendFormDefinition) = oProfileAttributes.Where(Function(x As IBackendFormDefinition) Not columns.Contains(x.Column))
            If oMissingDefinitions IsNot Nothing Then
                For Each oIteramFormDefinition As IBackendFormDefinition In oMissingDefinitions
                    'Add item to properties list and do not affect at current list item 
                    oFolder.Propeties.Add(New BackendProperty() With {.Name = oIteramFormDefinition.Prompt.Replace("&", String.Empty), .Value = String.Empty, .Required = oIteramFormDefinition.Required, .Id = oIteramFormDefinition.Column})
                Next
            End If
        Else
            AddFolderProperties(oCurrentBackendProfile, oFolder)
        End If
    End Sub

    ''' <summary>
    ''' Resets every row to a text constant: empty, except DOCNAME, which gets the given name or
    ''' DefaultFolderName.
    ''' </summary>
    Private Sub ClearAllSourceTapRows(Optional ByVal strDefaultValue As String = DefaultFolderName)
        For Each oRow As TAPLinksRow In FolderLinkRows
            If oRow.Destination.ID = "DOCNAME" Then
                oRow.Source = New Source(strDefaultValue, KfxLinkSourceType.KFX_REL_TEXTCONSTANT, 0, String.Empty)
            Else
                oRow.Source = New Source(String.Empty, KfxLinkSourceType.KFX_REL_TEXTCONSTANT, 0, String.Empty)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Recreates the shared options with defaults (create new, 10 days) when they are missing, then
    ''' copies them to the new folder, which starts unpublished.
    ''' </summary>
    Private Sub LoadDefautFolderOption(ByRef oFolder As IBackendFolder)
        If Me.m_oStaticInfo Is Nothing Then
            Me.m_oStaticInfo = New FOLDER_STATIC_INFO()
            Me.m_oStaticInfo.IsCreateNewFolder = True
            Me.m_oStaticInfo.Retention = 10
        End If
        oFolder.IsCreateNewFolder = Me.m_oStaticInfo.IsCreateNewFolder
        oFolder.IsPublic = False
        oFolder.RetentionDays = Me.m_oStaticInfo.Retention
    End Sub

    ''' <summary>
    ''' Deletes the node only when the tree has a selected node. Then it either shows the new leaf
    ''' or, when no levels remain, clears the grid and profile list, resets the option controls from
    ''' the shared options and disables them.
    ''' </summary>
    Private Sub DeleteNodeFromFolderDefinition(ByVal currentNode As TreeNode)
        If Me.FolderTreeView.Subfolders.SelectedNode Is Nothing Then
            Debug.Fail(My.Resources.Resources.SHOULD_HAVE_SELECTED_NODE)
        Else
            Me.FolderTreeView.DeleteNode(currentNode)
        End If

        If Me.FolderTreeView.Subfolders.Nodes.Count > 0 Then
            ' After deleting the  node, get the next leaf node that is the last node's parent
            Me.FolderTreeView.Subfolders.SelectedNode = Me.FolderTreeView.GetLeafNode()
            Me.UpdateProfile(Me.FolderTreeView.Subfolders.SelectedNode)
            Me.UpdateFolderTapLink(Me.FolderTreeView.Subfolders.SelectedNode)
        Else
            Me.RemoveFolderLinkRow()
            ' Dropping the profile list makes the next AddNodeToFolderDefinition call LoadProfiles
            ' again, which reselects the primary profile.
            Me.m_oProfiles = Nothing
            Me.FolderProfilesBinding.DataSource = Nothing
            Me.RadiobuttonNewFolder.Checked = Me.m_oStaticInfo.IsCreateNewFolder
            Me.CheckboxFolderPublish.Checked = False
            Me.TextboxFolderRetention.Text = Me.m_oStaticInfo.Retention.ToString

            Me.GroupboxFolderOptions.Enabled = False
            Me.GroupboxFolderRetention.Enabled = False
            Me.CheckboxFolderPublish.Enabled = False
            Me.ComboboxFolderProfile.Enabled = False
            Me.LblFolderProfile.Enabled = False
            Me.GbFolderDMProfile.Enabled = False
            Me.TplFolder.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Trims every level's property values and node text, walking from the top node through first
    ''' children; Save calls this before writing anything.
    ''' </summary>
    Private Sub TrimPropertyFields()
        'Trim folder name and property values.
        If Me.FolderTreeView.Subfolders.Nodes.Count = 0 Then
            Exit Sub
        End If
        Dim oNode As TreeNode = Me.FolderTreeView.Subfolders.Nodes(0)

        TrimPropertyField(oNode)
        Do While oNode.Nodes.Count > 0
            ' The tree is a chain, and each node is asserted to have exactly one child here.
            Debug.Assert(oNode.Nodes.Count = 1)
            oNode = oNode.Nodes(0)
            TrimPropertyField(oNode)
        Loop
    End Sub

    Private Sub TrimPropertyField(ByRef node As TreeNode)
        'Get folder definition.
        Dim oFolder As IBackendFolder = CType(node.Tag, IBackendFolder)

        'Trim folder properties.
        For i As Integer = 0 To oFolder.Propeties.Count - 1
            ' Null values become empty first so Trim can be called on them.
            If String.IsNullOrEmpty(oFolder.Propeties.Item(i).Value) Then
                oFolder.Propeties.Item(i).Value = String.Empty 'This is to rid of nulls.
            End If
            oFolder.Propeties.Item(i).Value = oFolder.Propeties.Item(i).Value.Trim
        Next i

        node.Text = node.Text.Trim
        Return
    End Sub

    ''' <summary>
    ''' Stores the leaf's Level as FolderLevel, zero-based so three levels store 2, then writes each
    ''' level from the top down. With no leaf the key is deleted, so LoadData restores no levels.
    ''' </summary>
    Private Sub SaveFolderDefinitions()
        'Get deepest folder in the defined folder structure.
        Dim oFolder As TreeNode = Me.FolderTreeView.GetLeafNode
        If oFolder Is Nothing Then
            CustomPropsUtil.DeleteCustomProperty(Me.m_oSetupData.CustomProperties, "FolderLevel")
            Exit Sub
        End If

        'Store the folder definitions.
        CustomPropsUtil.WriteCustomProperty(Me.m_oSetupData.CustomProperties, "FolderLevel", oFolder.Level.ToString)
        ' Restarts at the top node so the levels are written in order, 0 first.
        oFolder = Me.FolderTreeView.Subfolders.Nodes(0)
        SaveFolderDefinition(oFolder)
        Do While oFolder.Nodes.Count > 0
            Debug.Assert(oFolder.Nodes.Count = 1)
            oFolder = oFolder.Nodes(0)
            SaveFolderDefinition(oFolder)
        Loop

    End Sub

    ''' <summary>
    ''' Writes FolderData_n for the node and appends one link per property to m_oSetupData.Links.
    ''' Each link holds the value as a text-constant source and a serialized
    ''' FolderAttributeDestination with level, name, id, required flag and list position as Order,
    ''' which LoadFolderTreeNode sorts by.
    ''' </summary>
    Private Sub SaveFolderDefinition(ByVal node As TreeNode)
        Dim oBackendFolder As IBackendFolder = CType(node.Tag, IBackendFolder)
        Debug.Assert(Not (oBackendFolder Is Nothing))
        Debug.Assert(Not (m_oStaticInfo Is Nothing))
        ' Every level is saved with the shared create-new flag and retention, not the node's own
        ' values.
        Dim isCreateNew As Boolean = m_oStaticInfo.IsCreateNewFolder
        Dim retention As Integer = m_oStaticInfo.Retention
        'Save folder definition.
        Dim oDestination As FolderDestination = New FolderDestination() With {.Name = oBackendFolder.Name, .Level = node.Level, .IsPublic = oBackendFolder.IsPublic, .IsCreateNewFolder = isCreateNew, .Profile = oBackendFolder.ProfileName, .Retention = retention}

        CustomPropsUtil.WriteCustomProperty(Me.m_oSetupData.CustomProperties, "FolderData_" + node.Level.ToString, DestinationSerializer.Serialize(Of FolderDestination)(oDestination))
        'Save folder tap links.
        For i As Integer = 0 To oBackendFolder.Propeties.Count - 1
            Dim oAttribute As New FolderAttributeDestination()

            oAttribute.Level = node.Level
            oAttribute.Name = oBackendFolder.Propeties.Item(i).Name
            oAttribute.ID = oBackendFolder.Propeties.Item(i).Id
            ' Required is held on the property as text; only the exact True.ToString value is
            ' stored as True.
            oAttribute.Required = CType(IIf(oBackendFolder.Propeties.Item(i).Required = True.ToString, True, False), Boolean)
            oAttribute.Order = i

            Dim strKey As String = DestinationSerializer.Serialize(Of FolderAttributeDestination)(oAttribute)
            ' A serialized destination of 254 characters or more raises
            ' ArgumentOutOfRangeException naming the attribute; links for earlier properties of
            ' this node are already added by then.
            If (strKey.Length >= 254) Then
                'protective overflow TPV Memory
                Throw New ArgumentOutOfRangeException(String.Format(My.Resources.Resources.FieldTooLongCantFix, oAttribute.Name))
            End If
            m_oSetupData.Links.Add(oBackendFolder.Propeties.Item(i).Value, Galtarix.ReleaseLib.KfxLinkSourceType.KFX_REL_TEXTCONSTANT, strKey)
        Next i
    End Sub

#End Region

End Class

#End Region
