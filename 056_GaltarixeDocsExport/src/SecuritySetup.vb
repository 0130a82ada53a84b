' Drives the security tab of a setup form. The user picks users and groups and gives each one a
' rights profile, with separate lists for document type and folder type. A SecurityHelper holds
' both lists and knows which one is active. The group-user list box is bound to the active list,
' and the rights template combo and rights check boxes mirror the trustee of the selected entry.
' LoadData rebuilds the helper from the setup data's custom properties, Save writes both lists
' back under numbered keys, and VerifyData checks each trustee. Init and LoadData run their body
' only when the status manager created in the constructor lets their status group start, and they
' finish that group in a Finally.
Imports Galtarix.eDocs.ConnectorInterface
Imports Galtarix.eDocs.Connector
Imports Galtarix.TAPCommon.TAPLib

#Disable Warning IDE0079 ' Remove unnecessary suppression
#Disable Warning CA1303 ' Do not pass literals as localized parameters
#Enable Warning CA1303 ' Do not pass literals as localized parameters
#Enable Warning IDE0079 ' Remove unnecessary suppression
Public Class SecuritySetup
    Inherits TabSetup

#Region "Constant"

    ''' <summary>
    ''' Status group and item names registered in RegisterSecurityTab; the item constants are not
    ''' control names but the keys passed to StartProcess when code, not the user, drives loading.
    ''' </summary>
    Public Const StatusGroupSecurityRight As String = "GroupSecurityRight"
    Public Const StatusItemSecurityRightAutomatic As String = "SecurityRightAutomatic"
    Public Const StatusGroupUserAndGroup As String = "GroupUserAndGroup"
    Public Const StatusItemUserAndGroupAutomatic As String = "UserAndGroupAutomatic"
    Public Const StatusGroupProjectProfile As String = "GroupProjectProfile"
    Public Const StatusItemProjectProfileAutomatic As String = "ProjectProfileAutomatic"

#End Region

#Region "Property"

    ''' <summary>
    ''' Holds the document and folder security lists and which of them is active; Init creates it
    ''' empty and LoadFromSetupData replaces it, so anything bound to an earlier instance must be
    ''' rebound afterwards.
    ''' </summary>
    Private m_oDMSecurity As SecurityHelper

    ''' <summary>
    ''' Reference to the list last bound to the group-user binding source; Nothing until
    ''' BindingGroupUser first runs, which AddUserGroup uses to choose between binding and
    ''' refreshing.
    ''' </summary>
    Private m_oListGroupUserSelected As List(Of IBackendSecurity) = Nothing
    ''' <summary>
    ''' Index in the template combo last selected by UpdateSelectedRightsTemplate.
    ''' </summary>
    Private m_iTemplateSelectedIndexPrevious As Integer
    Private m_oManagerControlStatus As ManagerControlStatus
    Private m_oCurrentRightsProfile As IBackendTrustee
    ''' <summary>
    ''' Set by IsValidateUserDefinedFolder so that a missing user-defined folder is reported once
    ''' and not on the next consecutive call.
    ''' </summary>
    Private m_bValidatedBefore As Boolean = False


#End Region

#Region "Init"
    ''' <summary>
    ''' Builds a helper with both lists empty and fills the group and user list boxes with nothing
    ''' selected; the Finally finishes the user-and-group status group even when loading throws.
    ''' </summary>
    Public Overrides Sub Init()
        If StatusIsStartupProcess(StatusGroupUserAndGroup, StatusItemUserAndGroupAutomatic) Then
            Try
                '-- Initialize security
                Dim oDocumentRights As New List(Of IBackendSecurity)
                Dim oFolderRights As New List(Of IBackendSecurity)

                ' Document rights go first and folder rights second, the same order
                ' LoadFromSetupData passes them.
                m_oDMSecurity = New SecurityHelper(oDocumentRights, oFolderRights)
                Dim oGroups = m_oDMSecurity.GetAllGroups
                BindingSourceGroup.DataSource = oGroups
                ListBoxGroup.SelectedIndex = -1

                Dim oUsers = m_oDMSecurity.GetAllUsers
                BindingSourceUser.DataSource = oUsers
                ListBoxUser.SelectedIndex = -1

                ' Exits at once unless an entry in the group-user list box is selected.
                LoadAllFromUserGroup()

            Finally
                StatusForceFinishProcess(StatusGroupUserAndGroup)
            End Try
        End If
    End Sub


#End Region

#Region "Override function from base class"

    ''' <summary>
    ''' Returns True in every case; the flag returned by LoadFromSetupData is not passed on.
    ''' </summary>
    Public Overrides Function LoadData() As Boolean
        If StatusIsStartupProcess(StatusGroupUserAndGroup, StatusItemUserAndGroupAutomatic) Then
            Try
                ' Must run first: it replaces m_oDMSecurity, and the group, user and group-user
                ' bindings below read from the new instance.
                LoadFromSetupData()

                Dim oGroups = m_oDMSecurity.GetAllGroups
                BindingSourceGroup.DataSource = oGroups
                ListBoxGroup.SelectedIndex = -1

                Dim oUsers = m_oDMSecurity.GetAllUsers
                BindingSourceUser.DataSource = oUsers
                ListBoxUser.SelectedIndex = -1

                '-- Check if last time loaded, Document or Userdefined folder option is selected
                Dim bIsDocumentTypeSelected As Boolean = True
                ' Only the folder type's number, as WriteToSetupData stores GroupType, selects the
                ' folder type. A missing or different value keeps the document type.
                Dim sOptionType As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "SecurityOptionType")
                If sOptionType = CStr(CAP_SECURITY_GROUP_TYPE.CAP_SECURITY_GROUP_PROJECT) Then
                    bIsDocumentTypeSelected = False
                End If

                '-- Set Document type / Folder type and load group user
                If bIsDocumentTypeSelected Then
                    ' The radio buttons are set together with the helper's active list so
                    ' GroupType, which WriteToSetupData later stores, matches the list the helper
                    ' works on.
                    GroupType = CAP_SECURITY_GROUP_TYPE.CAP_SECURITY_GROUP_PROFILE
                    m_oDMSecurity.SetDocumentActived()
                Else
                    GroupType = CAP_SECURITY_GROUP_TYPE.CAP_SECURITY_GROUP_PROJECT
                    m_oDMSecurity.SetFolderActived()
                End If

                ' Binding follows the switch so the list box shows the active list before the
                ' rights profile is loaded for its selection.
                BindingGroupUser()

                '-- Load rights profile
                LoadAllFromUserGroup()
            Finally
                StatusForceFinishProcess(StatusGroupUserAndGroup)
            End Try
        End If

        Return True
    End Function

    Public Overrides Sub Save()
        WriteToSetupData()
    End Sub


    ''' <summary>
    ''' Checks each trustee in the active list, then each in the other list; the first failure
    ''' selects the failing entry and throws with that trustee's message, so one call reports at
    ''' most one error.
    ''' </summary>
    Public Overrides Sub VerifyData()
        '-- Verify all groups/users
        For Each oUserGroup In m_oDMSecurity.ActivedSecurities
            If Not oUserGroup.Trustee.VerifyRights Then
                ListBoxGroupUser.SelectedItem = oUserGroup
                Throw New Exception(oUserGroup.Trustee.ErrorMessage)
            End If
        Next

        ' With documents active the other list is the folder list, and the reverse; before
        ' selecting a failing entry from it, the radio button for that list's type is checked.
        If m_oDMSecurity.IsDocumentActived Then
            '-- Verify all folders
            For Each oUserGroup In m_oDMSecurity.FolderSecurities
                If Not oUserGroup.Trustee.VerifyRights Then
                    '-- Switch back to Folder Type group control
                    If Not RadioButtonFolderType.Checked Then RadioButtonFolderType.Checked = True
                    ListBoxGroupUser.SelectedItem = oUserGroup
                    Throw New Exception(oUserGroup.Trustee.ErrorMessage)
                End If
            Next
        Else
            '-- Verify all Documents
            For Each oUserGroup In m_oDMSecurity.DocumentSecurities
                If Not oUserGroup.Trustee.VerifyRights Then
                    '-- Switch back to Document Type group control
                    If Not RadioButtonDocumentType.Checked Then RadioButtonDocumentType.Checked = True
                    ListBoxGroupUser.SelectedItem = oUserGroup
                    Throw New Exception(oUserGroup.Trustee.ErrorMessage)
                End If
            Next
        End If

    End Sub

#End Region

#Region "Status Function"

    ''' <summary>
    ''' Returns whatever StartProcess returns for the group and item; Init and LoadData run their
    ''' loading code only on a True result and then call StatusForceFinishProcess.
    ''' </summary>
    Public Function StatusIsStartupProcess(ByVal strGroupName As String, ByVal strItemName As String)
        Return m_oManagerControlStatus.StartProcess(strGroupName, strItemName)
    End Function

    Public Sub StatusForceFinishProcess(ByVal strGroupName As String)
        m_oManagerControlStatus.ForceFinishProcessed(strGroupName)
    End Sub

#End Region

#Region "Event Function"

    ''' <summary>
    ''' Switches the helper's active list, rebinds the group-user list box to it and reloads the
    ''' template combo and check boxes for the selected entry.
    ''' </summary>
    Public Sub ChangeActivedType(ByVal bIsDocumentType As Boolean)
        If bIsDocumentType Then
            m_oDMSecurity.SetDocumentActived()
        Else
            m_oDMSecurity.SetFolderActived()
        End If

        '-- Set group user data source and load right profile
        BindingGroupUser()
        LoadAllFromUserGroup()
    End Sub

    ''' <summary>
    ''' Update right template from profile rights
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateAllFromRightTemplate()
        ' Replaces the selected entry's trustee with the chosen template's trustee, then redraws
        ' the check boxes; a template with ID 99, which UpdateSelectedRightsTemplate picks for
        ' rights that match no preset, leaves the trustee as it is.
        If ListBoxGroupUser.SelectedIndex < 0 Then Exit Sub

        '-- Get current selected user group
        Dim oUserGroup As IBackendSecurity = CType(ListBoxGroupUser.SelectedItem, IBackendSecurity)

        '-- Get current selected right template
        Dim oCurrentRightTemplate As IBackendRightsTemplate = CType(ComboBoxRightTemplate.SelectedItem, IBackendRightsTemplate)

        If Not oCurrentRightTemplate.TemplateID = 99 Then
            '-- Update rights profile from right template
            oUserGroup.Trustee = oCurrentRightTemplate.Trustee
            UpdateRightProfileControl(oUserGroup.Trustee)
            UpdateReadonlyProfileUI()
        End If
    End Sub

    ''' <summary>
    ''' Works the other way from UpdateAllFromRightTemplate: stores the rights built from the check
    ''' boxes in the selected trustee, then moves the combo to the matching template. For example,
    ''' rights of 255 select template ID 3, and any unlisted value selects ID 99.
    ''' </summary>
    Public Sub UpdateAllFromRightProfiles()
        If ListBoxGroupUser.SelectedIndex < 0 Then Exit Sub

        '-- Get current selected user group
        Dim oUserGroup As IBackendSecurity = CType(ListBoxGroupUser.SelectedItem, IBackendSecurity)
        oUserGroup.Trustee.AccessRights = RightsValue

        LoadTemplateSelectedChangeFromUserGroup()
        UpdateReadonlyProfileUI()
    End Sub

    ''' <summary>
    ''' Selecting index 0 and then -1 leaves the combo with no selection; when the combo is empty
    ''' only the -1 assignment runs.
    ''' </summary>
    Public Sub RightTemplateDefault()
        If ComboBoxRightTemplate.Items.Count > 0 Then
            ComboBoxRightTemplate.SelectedIndex = 0
        End If
        ComboBoxRightTemplate.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Needs a selected entry; refreshes the template combo and then the check boxes, both from the
    ''' selected entry's trustee.
    ''' </summary>
    Public Sub LoadAllFromUserGroup()
        If ListBoxGroupUser.Items.Count <= 0 OrElse ListBoxGroupUser.SelectedIndex < 0 Then Exit Sub

        LoadTemplateSelectedChangeFromUserGroup()
        LoadRightProfileUIFromUserGroup()
    End Sub

    ''' <summary>
    ''' Adds the user or group selected in the given source list box unless an entry with the same
    ''' ID is already in the group-user list. On success it disables the add button, clears the
    ''' source selection and enables Apply; nothing changes when AddUserGroup returns False.
    ''' </summary>
    Public Sub AddGroupUserToSelectedItem(ByVal oListBox As System.Windows.Forms.ListBox)
        If oListBox.SelectedIndex < 0 Then Exit Sub

        Dim oItemSelected As IBackendUserGroup = CType(oListBox.SelectedItem, IBackendUserGroup)
        If Not IsItemAdded(oItemSelected.ID) Then
            If AddUserGroup(oItemSelected) Then
                ButtonAddUserGroup.Enabled = False

                '-- Force selected another item
                If oListBox.SelectedIndex > 0 Then oListBox.SelectedIndex = 0
                oListBox.SelectedIndex = -1

                '-- Enable ApplyButton
                m_oSetupForm.EnableAppyButton()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Linear scan of the group-user list box items, matching on UserOrGroup.ID; returns False for
    ''' an empty list.
    ''' </summary>
    Public Function IsItemAdded(ByVal iIdentify As Integer) As Boolean
        For Each oItem In ListBoxGroupUser.Items
            Dim oUserGroup As IBackendSecurity = CType(oItem, IBackendSecurity)
            If iIdentify = oUserGroup.UserOrGroup.ID Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Removes the entry by its UserOrGroup.Name, not its ID; when the helper returns Nothing, the
    ''' bindings and the Apply button are left untouched.
    ''' </summary>
    Public Sub RemoveSelectedItemInUserGroup()
        If ListBoxGroupUser.SelectedIndex < 0 Then Exit Sub

        Dim oItemSelected As IBackendSecurity = CType(ListBoxGroupUser.SelectedItem, IBackendSecurity)

        Dim oReturnCandidate As IBackendSecurity = m_oDMSecurity.RemoveItemToActivedSecurityList(oItemSelected.UserOrGroup.Name)

        If oReturnCandidate IsNot Nothing Then
            '-- Refresh Binding
            If (m_oListGroupUserSelected Is Nothing) OrElse (m_oListGroupUserSelected.Count = 0) Then
                BindingSourceGroupUser.DataSource = Nothing
                BindingSourceGroupUser.DataSource = m_oListGroupUserSelected

            Else

                BindingSourceGroupUser.SuspendBinding()

                BindingSourceGroupUser.ResumeBinding()
            End If
            '-- Force selected another item
            If ListBoxGroupUser.SelectedIndex > 0 Then ListBoxGroupUser.SelectedIndex = 0
            ListBoxGroupUser.SelectedIndex = -1

            '-- Enable ApplyButton
            m_oSetupForm.EnableAppyButton()
        End If
    End Sub

    ''' <summary>
    ''' Written by UpdateSelectedRightsTemplate each time it finds a matching template.
    ''' </summary>
    Public Property TemplateSelectedIndexPrevious() As Integer
        Get
            Return m_iTemplateSelectedIndexPrevious
        End Get

        Set(ByVal value As Integer)
            m_iTemplateSelectedIndexPrevious = value
        End Set
    End Property

    ''' <summary>
    ''' Returns False only on the first call made while no user-defined folder exists; a second call
    ''' in a row returns True, and any call made while a folder exists resets the flag. Example:
    ''' with no folders the calls give False, True, True; after adding a folder, True; after
    ''' removing it again, False.
    ''' </summary>
    Public Function IsValidateUserDefinedFolder() As Boolean
        If Not HasUserDefinedFolder Then
            If Not m_bValidatedBefore Then
                m_bValidatedBefore = True
                Return False
            End If
        Else
            m_bValidatedBefore = False
        End If

        Return True
    End Function

#End Region

#Region "Properties"

    ''' <summary>
    ''' Each property below is a named shortcut to a control or binding source on the setup form.
    ''' </summary>
    Private ReadOnly Property ListBoxUser() As System.Windows.Forms.ListBox
        Get
            Return m_oSetupForm.lstUsers
        End Get
    End Property

    Private ReadOnly Property BindingSourceUser() As System.Windows.Forms.BindingSource
        Get
            Return m_oSetupForm.dsUser
        End Get
    End Property

    Private ReadOnly Property ListBoxGroup() As System.Windows.Forms.ListBox
        Get
            Return m_oSetupForm.lstGroups
        End Get
    End Property

    Private ReadOnly Property BindingSourceGroup() As System.Windows.Forms.BindingSource
        Get
            Return m_oSetupForm.dsGroup
        End Get
    End Property

    Private ReadOnly Property ListBoxGroupUser() As System.Windows.Forms.ListBox
        Get
            Return m_oSetupForm.lstGroupUser
        End Get
    End Property

    Private ReadOnly Property BindingSourceGroupUser() As System.Windows.Forms.BindingSource
        Get
            Return m_oSetupForm.dsGroupUser
        End Get
    End Property

    Private ReadOnly Property ComboBoxRightTemplate() As System.Windows.Forms.ComboBox
        Get
            Return m_oSetupForm.cboRightsTemplate
        End Get
    End Property

    Private ReadOnly Property BindingSourceRightTemplate() As System.Windows.Forms.BindingSource
        Get
            Return m_oSetupForm.dsRightTemplate
        End Get
    End Property

    Private ReadOnly Property GroupBoxRightsProfile() As System.Windows.Forms.GroupBox
        Get
            Return m_oSetupForm.gbProfileRights
        End Get
    End Property

    Private ReadOnly Property RadioButtonDocumentType() As System.Windows.Forms.RadioButton
        Get
            Return m_oSetupForm.optDocumentType
        End Get
    End Property


    Private ReadOnly Property RadioButtonFolderType() As System.Windows.Forms.RadioButton
        Get
            Return m_oSetupForm.optUserDefinedType
        End Get
    End Property

    Private ReadOnly Property ButtonAddUserGroup() As System.Windows.Forms.Button
        Get
            Return m_oSetupForm.btnAddUserGroup
        End Get
    End Property

    Private ReadOnly Property CheckboxPublishedOnly() As System.Windows.Forms.CheckBox
        Get
            Return m_oSetupForm.chkRights_ViewPublishedOnly
        End Get
    End Property

    Private ReadOnly Property CheckboxViewDocument() As System.Windows.Forms.CheckBox
        Get
            Return m_oSetupForm.chkRights_ViewDocument
        End Get
    End Property

    ''' <summary>
    ''' Combines the nine allow check boxes through GetRights; the deny check boxes are not read.
    ''' </summary>
    Private ReadOnly Property RightsValue() As Integer
        Get
            RightsValue = m_oDMSecurity.GetRights(
                m_oSetupForm.chkRights_ViewProfile.Checked,
                m_oSetupForm.chkRights_EditProfile.Checked,
                m_oSetupForm.chkRights_ViewDocument.Checked,
                m_oSetupForm.chkRights_RetrieveDocument.Checked,
                m_oSetupForm.chkRights_EditContent.Checked,
                m_oSetupForm.chkRights_Copy.Checked,
                m_oSetupForm.chkRights_Delete.Checked,
                m_oSetupForm.chkRights_ControlAccess.Checked,
                m_oSetupForm.chkRights_ViewPublishedOnly.Checked)
        End Get
    End Property

    ''' <summary>
    ''' Read from the document-type radio button alone, so any state other than checked counts as
    ''' the folder type; the setter checks one radio button and unchecks the other.
    ''' </summary>
    Private Property GroupType() As CAP_SECURITY_GROUP_TYPE
        Get
            Dim nRadioSelected As CAP_SECURITY_GROUP_TYPE
            If m_oSetupForm.optDocumentType.Checked Then
                nRadioSelected = CAP_SECURITY_GROUP_TYPE.CAP_SECURITY_GROUP_PROFILE
            Else
                nRadioSelected = CAP_SECURITY_GROUP_TYPE.CAP_SECURITY_GROUP_PROJECT
            End If

            Return nRadioSelected
        End Get

        Set(ByVal value As CAP_SECURITY_GROUP_TYPE)
            If value = CAP_SECURITY_GROUP_TYPE.CAP_SECURITY_GROUP_PROFILE Then
                m_oSetupForm.optDocumentType.Checked = True
                m_oSetupForm.optUserDefinedType.Checked = False
            Else
                m_oSetupForm.optDocumentType.Checked = False
                m_oSetupForm.optUserDefinedType.Checked = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' True when the folder tree's Subfolders reports at least one node from GetNodeCount(False).
    ''' </summary>
    Private ReadOnly Property HasUserDefinedFolder() As Boolean
        Get
            Return m_oSetupForm.folderTreeView.Subfolders.GetNodeCount(False) > 0
        End Get
    End Property

#End Region

#Region "Private Function"

    ''' <summary>
    ''' Reads SecurityDocumentCount and the numbered SecurityDocument entries, then the same for
    ''' folders, deserializing each into the document or folder list. A count that does not parse
    ''' gives an empty list. An entry that fails to read, deserialize or cast is skipped, the loop
    ''' goes on, and the result becomes False. In either case a new helper is built from whatever
    ''' was read.
    ''' </summary>
    Private Function LoadFromSetupData() As Boolean
        '-- security documents
        Dim strSecurityDocumentCount As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "SecurityDocumentCount")
        Dim iResult As Integer = -1

        Dim bResult As Boolean = True
        Dim oActivedSecurities As New List(Of IBackendSecurity)
        Dim oInActivedSecurities As New List(Of IBackendSecurity)

        If Int32.TryParse(strSecurityDocumentCount, iResult) Then
            ' A count of 3 reads SecurityDocument0, SecurityDocument1 and SecurityDocument2; a
            ' count of 0 or less runs no iteration.
            For iLoop As Integer = 0 To iResult - 1
                Try
                    Dim strSecuritykey As String = "SecurityDocument" + iLoop.ToString
                    Dim strSecurityValue As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, strSecuritykey)
                    Dim oSecurityObject As Object = DestinationSerializer.Deserialize(strSecurityValue)
                    oActivedSecurities.Add(CType(oSecurityObject, IBackendSecurity))
                Catch ex As Exception
                    bResult = False
                End Try
            Next
        End If

        '-- security folder
        Dim strSecurityFolderCount As String = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, "SecurityFolderCount")
        Dim iFolderResult As Integer = -1

        If Int32.TryParse(strSecurityFolderCount, iFolderResult) Then
            For iLoop As Integer = 0 To iFolderResult - 1
                Try
                    Dim strSecuritykey As String = "SecurityFolder" + iLoop.ToString
                    Dim strSecurityValue As String
                    strSecurityValue = CustomPropsUtil.ReadCustomProperty(m_oSetupData.CustomProperties, strSecuritykey)
                    Dim oSecurityObject As Object = DestinationSerializer.Deserialize(strSecurityValue)
                    oInActivedSecurities.Add(CType(oSecurityObject, IBackendSecurity))
                Catch ex As Exception
                    bResult = False
                End Try
            Next
        End If

        m_oDMSecurity = New SecurityHelper(oActivedSecurities, oInActivedSecurities)

        Return bResult
    End Function

    ''' <summary>
    ''' Writes each document security as SecurityDocument0, SecurityDocument1 and so on, then the
    ''' count, does the same for folders, and then writes the group type. Keys above the new count
    ''' left by an earlier, longer save stay in the properties, but LoadFromSetupData never reads
    ''' past the count.
    ''' </summary>
    Private Sub WriteToSetupData()
        '-- Write security documents
        Dim oSecurity As String = String.Empty
        Dim oSecurityFolder As String = String.Empty

        Dim iLoop As Integer = 0

        For Each security As IBackendSecurity In m_oDMSecurity.DocumentSecurities
            oSecurity = DestinationSerializer.Serialize(Of BackendSecurity)(security)
            Dim strSecuritykey As String
            strSecuritykey = "SecurityDocument" + iLoop.ToString
            iLoop += 1
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, strSecuritykey, oSecurity)
        Next

        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "SecurityDocumentCount", m_oDMSecurity.DocumentSecurities.Count.ToString)

        '-- Write security Folder
        iLoop = 0
        For Each security As IBackendSecurity In m_oDMSecurity.FolderSecurities
            oSecurityFolder = DestinationSerializer.Serialize(Of BackendSecurity)(security)
            Dim strSecuritykey As String
            strSecuritykey = "SecurityFolder" + iLoop.ToString
            iLoop += 1
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, strSecuritykey, oSecurityFolder)
        Next

        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "SecurityFolderCount", m_oDMSecurity.FolderSecurities.Count.ToString)

        ' Stores the enum's number, which LoadData compares with the folder type's number to
        ' restore the radio buttons.
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "SecurityOptionType", GroupType)
    End Sub

    ''' <summary>
    ''' Sets each allow check box from the trustee and its deny box to the opposite value.
    ''' UpdateReadonlyProfileUI must run before the published-only check because it enables that box
    ''' from the View Document state just set. While the box is disabled it stays unchecked and the
    ''' trustee's value is ignored.
    ''' </summary>
    Private Sub UpdateRightProfileControl(ByVal oTrustee As IBackendTrustee)
        '-- Update security right profile
        m_oSetupForm.chkRights_ViewProfile.Checked = oTrustee.ViewProfile
        m_oSetupForm.chkRightsDeny_ViewProfile.Checked = Not m_oSetupForm.chkRights_ViewProfile.Checked
        m_oSetupForm.chkRights_EditProfile.Checked = oTrustee.EditProfile
        m_oSetupForm.chkRightsDeny_EditProfile.Checked = Not m_oSetupForm.chkRights_EditProfile.Checked
        m_oSetupForm.chkRights_ViewDocument.Checked = oTrustee.ViewDocument
        m_oSetupForm.chkRightsDeny_ViewDocument.Checked = Not m_oSetupForm.chkRights_ViewDocument.Checked
        m_oSetupForm.chkRights_RetrieveDocument.Checked = oTrustee.RetrieveDocument
        m_oSetupForm.chkRightsDeny_RetrieveDocument.Checked = Not m_oSetupForm.chkRights_RetrieveDocument.Checked
        m_oSetupForm.chkRights_EditContent.Checked = oTrustee.EditContent
        m_oSetupForm.chkRightsDeny_EditContent.Checked = Not m_oSetupForm.chkRights_EditContent.Checked
        m_oSetupForm.chkRights_Copy.Checked = oTrustee.Copy
        m_oSetupForm.chkRightsDeny_Copy.Checked = Not m_oSetupForm.chkRights_Copy.Checked
        m_oSetupForm.chkRights_Delete.Checked = oTrustee.Delete
        m_oSetupForm.chkRightsDeny_Delete.Checked = Not m_oSetupForm.chkRights_Delete.Checked
        m_oSetupForm.chkRights_ControlAccess.Checked = oTrustee.AccessControl
        m_oSetupForm.chkRightsDeny_ControlAccess.Checked = Not m_oSetupForm.chkRights_ControlAccess.Checked

        UpdateReadonlyProfileUI()

        If CheckboxPublishedOnly.Enabled Then
            m_oSetupForm.chkRights_ViewPublishedOnly.Checked = oTrustee.ViewPublishedOnly
        End If
    End Sub

    ''' <summary>
    ''' Returns False without touching the UI when the helper does not add the entry. On the first
    ''' add, BindingGroupUser binds the active list; later adds refresh the existing binding. The
    ''' selection is cleared and then set to the new entry so the list box moves to it.
    ''' </summary>
    Private Function AddUserGroup(ByVal oUserOrGroup As IBackendUserGroup) As Boolean
        Dim oNewUserGroup As IBackendSecurity = m_oDMSecurity.AddSelected(oUserOrGroup)

        If Not oNewUserGroup Is Nothing Then
            If m_oListGroupUserSelected Is Nothing Then
                BindingGroupUser()
            Else
                BindingSourceGroupUser.SuspendBinding()

                BindingSourceGroupUser.ResumeBinding()
            End If

            ListBoxGroupUser.SelectedIndex = -1
            ListBoxGroupUser.SelectedItem = oNewUserGroup
            ListBoxGroupUser.Focus()

            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Keeps the selected entry's trustee object and copies only the template's AccessRights into
    ''' it, unlike UpdateAllFromRightTemplate; needs both a selected entry and a selected template,
    ''' and skips template ID 99.
    ''' </summary>
    Private Sub UpdateUserGroupFromRightTemplate()
        If ListBoxGroupUser.SelectedIndex < 0 Then Exit Sub

        '-- Get current selected user group
        Dim oUserGroup As IBackendSecurity = CType(ListBoxGroupUser.SelectedItem, IBackendSecurity)

        '-- Get current selected right template
        If ComboBoxRightTemplate.SelectedIndex < 0 Then Exit Sub
        Dim oCurrentRightTemplate As IBackendRightsTemplate = CType(ComboBoxRightTemplate.SelectedItem, IBackendRightsTemplate)
        If Not oCurrentRightTemplate.TemplateID = 99 Then
            '-- Update rights profile of group user selected based on combo add source
            oUserGroup.Trustee.AccessRights = oCurrentRightTemplate.Trustee.AccessRights
        End If
    End Sub

    ''' <summary>
    ''' Applies the selected template's rights to the selected entry, then redraws the check boxes
    ''' from that entry's trustee.
    ''' </summary>
    Private Sub LoadRightProfileUIRightTemplate()
        If ListBoxGroupUser.SelectedIndex < 0 Then Exit Sub

        '-- Get current selected user group
        Dim oUserGroup As IBackendSecurity = CType(ListBoxGroupUser.SelectedItem, IBackendSecurity)

        '-- Update user group from pre-defined right template
        UpdateUserGroupFromRightTemplate()

        '-- Get and update rights profile to UI
        UpdateRightProfileControl(oUserGroup.Trustee)
        UpdateReadonlyProfileUI()
    End Sub

    ''' <summary>
    ''' Stores the active list in m_oListGroupUserSelected and binds it; a Nothing list leaves the
    ''' current binding in place.
    ''' </summary>
    Private Sub BindingGroupUser()
        m_oListGroupUserSelected = m_oDMSecurity.ActivedSecurities

        If Not m_oListGroupUserSelected Is Nothing Then
            BindingSourceGroupUser.DataSource = m_oListGroupUserSelected
        End If
    End Sub

    ''' <summary>
    ''' Fills the template combo from the helper only while it is empty, so the templates load once,
    ''' then selects the template matching the selected entry's rights.
    ''' </summary>
    Private Sub LoadTemplateSelectedChangeFromUserGroup()
        If ListBoxGroupUser.SelectedIndex < 0 Then Exit Sub

        If Not ComboBoxRightTemplate.Items.Count > 0 Then
            '-- Load predefined right templates
            BindingSourceRightTemplate.DataSource = m_oDMSecurity.GetRightsTemplates
        End If

        '-- Get current security selected in groupuser listbox.
        Dim oSecuritySelect As IBackendSecurity = CType(ListBoxGroupUser.SelectedItem, IBackendSecurity)

        '-- Load Rights to right template 
        UpdateSelectedRightsTemplate(oSecuritySelect.Trustee.AccessRights)
    End Sub

    ''' <summary>
    ''' Maps a rights value to a template ID and selects the first combo item with that ID,
    ''' recording its index. Example: 63 maps to ID 2, and 64 maps to ID 99. When no item has the
    ''' ID, the combo selection and the recorded index stay as they were.
    ''' </summary>
    Private Sub UpdateSelectedRightsTemplate(ByVal iRights As Integer)
        '-- Force selected right teamplate
        Dim iTemplateLookUp As Integer = 0
        Select Case iRights
            Case 1 '- View
                iTemplateLookUp = 0
            Case 45 '- View (revise) - View Published Revise, view and Retrieve Document 
                iTemplateLookUp = 1
            Case 63 '- Edit -   All rights except edit Profile and Delete/Access Control
                iTemplateLookUp = 2
            Case 255 '- Full Control
                iTemplateLookUp = 3
            Case Else
                iTemplateLookUp = 99
        End Select

        For iLoop = 0 To ComboBoxRightTemplate.Items.Count - 1
            '-- Get current right template
            Dim oCurrentRightTemplate As IBackendRightsTemplate = CType(ComboBoxRightTemplate.Items(iLoop), IBackendRightsTemplate)

            If oCurrentRightTemplate.TemplateID = iTemplateLookUp Then
                TemplateSelectedIndexPrevious = iLoop
                ComboBoxRightTemplate.SelectedIndex = iLoop
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies the selected entry's trustee into the check boxes; does nothing without a selection.
    ''' </summary>
    Private Sub LoadRightProfileUIFromUserGroup()
        If ListBoxGroupUser.SelectedIndex < 0 Then Exit Sub

        '-- Get current selected user group
        Dim oUserGroup As IBackendSecurity = CType(ListBoxGroupUser.SelectedItem, IBackendSecurity)

        '-- Get and update rights profile to UI
        UpdateRightProfileControl(oUserGroup.Trustee)
        UpdateReadonlyProfileUI()

    End Sub

    ''' <summary>
    ''' Creates the status manager and registers three groups: the rights controls, the user and
    ''' group lists, and the document and folder radio buttons, each with its automatic item. The
    ''' constructor calls it, so the manager exists before Init or LoadData call
    ''' StatusIsStartupProcess.
    ''' </summary>
    Private Sub RegisterSecurityTab()
        '-- Init manager control status
        m_oManagerControlStatus = New ManagerControlStatus()

        '-- User Group and Group
        m_oManagerControlStatus.RegisterGroup(StatusGroupSecurityRight)
        m_oManagerControlStatus.RegisterItem(ComboBoxRightTemplate.Name, StatusGroupSecurityRight)
        m_oManagerControlStatus.RegisterItem(ListBoxGroupUser.Name, StatusGroupSecurityRight)
        m_oManagerControlStatus.RegisterItem(StatusItemSecurityRightAutomatic, StatusGroupSecurityRight)
        ' Registers the controls inside the rights profile group box under the rights group.
        m_oManagerControlStatus.RegisterAllSubItems(GroupBoxRightsProfile, StatusGroupSecurityRight)

        '-- User Group and Group
        m_oManagerControlStatus.RegisterGroup(StatusGroupUserAndGroup)
        m_oManagerControlStatus.RegisterItem(ListBoxGroup.Name, StatusGroupUserAndGroup)
        m_oManagerControlStatus.RegisterItem(ListBoxUser.Name, StatusGroupUserAndGroup)
        m_oManagerControlStatus.RegisterItem(StatusItemUserAndGroupAutomatic, StatusGroupUserAndGroup)

        '-- Project profiles 
        m_oManagerControlStatus.RegisterGroup(StatusGroupProjectProfile)
        m_oManagerControlStatus.RegisterItem(RadioButtonDocumentType.Name, StatusGroupProjectProfile)
        m_oManagerControlStatus.RegisterItem(RadioButtonFolderType.Name, StatusGroupProjectProfile)
        m_oManagerControlStatus.RegisterItem(StatusItemProjectProfileAutomatic, StatusGroupProjectProfile)
    End Sub

    ''' <summary>
    ''' Published-only is enabled only while View Document is checked; disabling it also unchecks
    ''' it, so RightsValue then passes False for it.
    ''' </summary>
    Private Sub UpdateReadonlyProfileUI()
        '-- Force to disable publishedOnly when ViewDocument is disabled
        CheckboxPublishedOnly.Enabled = CheckboxViewDocument.Checked

        If Not CheckboxPublishedOnly.Enabled Then
            CheckboxPublishedOnly.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' The base constructor runs first, then the status manager is set up.
    ''' </summary>
    Public Sub New(ByVal setupData As IReleaseSetupDataNet, ByVal setupForm As SetupForm)
        MyBase.New(setupData, setupForm)
        RegisterSecurityTab()
    End Sub
  

#End Region


End Class
