' Manages user and group profiles held in a ProfileData object: it lists users and groups in two
' list views, keeps a default-group combo box, and opens FormProfile dialogs to create, copy and
' edit profiles. ShowProfileSetup creates the data object, loads both lists through RefreshForm,
' checks linked profiles and shows the form modally; OnFormClosed disposes the data object. The
' list whose HideSelection is False is the active one, and every command handler branches on that
' flag to act on users or on groups. Deletions and Save seize an AdminSemaphore first, and
' deletions and changes to the profiles switch are passed on to the optional reporting admin
' session. An enabled Save button serves as the unsaved-changes flag checked on close.
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports Galtarix.RENLETEC.Error
Imports Galtarix.RENLETEC.Forms
Imports Galtarix.CaptureDataObjects
Imports Galtarix.PrivateProfileData

Friend Class FormProfilesSetup : Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Title for every message box here; it is also handed on to each child dialog.
    ''' </summary>
    Private m_sParentAppTitle As String
    ''' <summary>
    ''' Created in ShowProfileSetup, then disposed and set to Nothing in OnFormClosed; the other
    ''' members assume it is set.
    ''' </summary>
    Private m_oPFData As ProfileData
    ''' <summary>
    ''' Raised by InitUsers or InitGroups when any loaded profile is linked, and cleared only in
    ''' ShowProfileSetup; CheckLinkedProfiles does nothing unless it is True.
    ''' </summary>
    Private m_bLinkedProfiles As Boolean
    ''' <summary>
    ''' Raised when a linked profile is not connected; it makes CheckLinkedProfiles show the
    ''' not-accessible warning.
    ''' </summary>
    Private m_bUnconnectedProfiles As Boolean
    ''' <summary>
    ''' Read in InitGroups before the groups are added, so AddAGroup can select the matching combo
    ''' entry; Save overwrites it with the combo's current selection.
    ''' </summary>
    Private m_lDefaultGroupPrimaryKey As Integer
    ''' <summary>
    ''' Keeps the sort column and direction for the users list; the groups list has its own sorter,
    ''' so sorting one list leaves the other unchanged.
    ''' </summary>
    Private m_oLVUsersColumnSorter As ListViewColumnSorter
    Private m_oLVGroupsColumnSorter As ListViewColumnSorter
    ''' <summary>
    ''' Optional; every call to it is skipped while it is Nothing.
    ''' </summary>
    Private m_oReportingAdminSession As Galtarix.Capture.ReportingCom.Interfaces.IAdminSession
    ''' <summary>
    ''' Read once in the constructor and passed unchanged to every FormProfile.
    ''' </summary>
    Private m_nTimeoutWarningDuration As Integer
    ''' <summary>
    ''' Timeout of the everyone group; taken from InitGroups, updated after that group is edited,
    ''' and passed to each FormProfile.
    ''' </summary>
    Private m_nEveryoneGroupTimeoutSetting As Integer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        KfxFormResourceManager.ReplaceProductTokens(Me)
        ' Names the image list slots, which must already be filled by InitializeComponent.
        SetImageKeys()
        
        m_oLVUsersColumnSorter = New ListViewColumnSorter()
        LVUsers.ListViewItemSorter = m_oLVUsersColumnSorter

        m_oLVGroupsColumnSorter = New ListViewColumnSorter()
        LVGroups.ListViewItemSorter = m_oLVGroupsColumnSorter

        ' Starts at 0 until InitGroups finds the everyone group.
        ReadTimeoutWarningDuration()
        m_nEveryoneGroupTimeoutSetting = 0
        ' cmdLink is wired here with AddHandler instead of a Handles clause like the other
        ' buttons.
        AddHandler cmdLink.Click, AddressOf cmdLink_Click
    End Sub

    Private Sub AddAUser(ByRef oProfile As UserInfo)
        LVUsers.Items.Add(New ListViewUserInfoItem(oProfile))
    End Sub

    Private Sub AddAGroup(ByRef oProfile As GroupInfo)
        ' The none group is kept out of the groups list but still added to the combo box, so it
        ' can be picked as the default group.
        If Not oProfile.IsNoneGroup() Then
            LVGroups.Items.Add(New ListViewGroupInfoItem(oProfile))
        End If
        cmbDefaultGroup.Items.Add(oProfile)
        ' Because InitGroups sets the default key before adding groups, the default entry becomes
        ' selected as it is added; that selection raises SelectedIndexChanged and enables Save.
        If oProfile.PrimaryKey = m_lDefaultGroupPrimaryKey Then
            cmbDefaultGroup.SelectedIndex = cmbDefaultGroup.Items.Count - 1
        End If
    End Sub

    ''' <summary>
    ''' Compares against the group selected in the combo box, not the saved default, so an unsaved
    ''' default choice is also protected from deletion.
    ''' </summary>
    Private Sub DeleteAGroup(ByRef item As ListViewGroupInfoItem)
        Dim GroupPrimaryKey As Integer = item.GroupInfo.PrimaryKey
        Dim DefaultGroupPrimaryKey As Integer = GetDefaultGroupPrimaryKey()
        If GroupPrimaryKey = DefaultGroupPrimaryKey Then
            MessageBox.Show(String.Format(My.Resources.strDeleteDefaultGroup, item.Text, item.Text), m_sParentAppTitle,
                                          MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            Try
                ' The semaphore is released at End Using even if DeleteGroup throws; a
                ' RecordNotFoundException is swallowed so a group already gone from the data is
                ' still removed from the screen.
                Using oAdminSemaphore As New AdminSemaphore
                    oAdminSemaphore.Seize()
                    m_oPFData.DeleteGroup(GroupPrimaryKey)
                    If m_oReportingAdminSession IsNot Nothing Then m_oReportingAdminSession.GroupRemove(item.GroupInfo.Name)
                End Using
            Catch ex As RecordNotFoundException
            End Try
            ' The combo loop exits right after Remove, so enumeration of the Items collection does
            ' not continue after it has changed.
            LVGroups.Items.RemoveAt(item.Index)
            For Each oGroup As GroupInfo In cmbDefaultGroup.Items
                If oGroup.PrimaryKey = GroupPrimaryKey Then
                    cmbDefaultGroup.Items.Remove(oGroup)
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' The data row is deleted by primary key, while the reporting session is told the UserID; a
    ''' missing record is ignored and the list item is removed either way.
    ''' </summary>
    Public Sub DeleteAUser(ByRef item As ListViewUserInfoItem)
        Try
            Using oAdminSemaphore As New AdminSemaphore
                oAdminSemaphore.Seize()
                m_oPFData.DeleteUser(item.UserInfo.PrimaryKey)
                If m_oReportingAdminSession IsNot Nothing Then m_oReportingAdminSession.UserRemove(item.UserInfo.UserID)
            End Using
        Catch ex As RecordNotFoundException
        End Try
        LVUsers.Items.RemoveAt(item.Index)
    End Sub

    Public Property ParentAppTitle() As String
        Get
            Return m_sParentAppTitle
        End Get
        Set(ByVal sParentAppTitle As String)
            m_sParentAppTitle = sParentAppTitle
        End Set
    End Property

    Public WriteOnly Property ReportingAdminSession() As Galtarix.Capture.ReportingCom.Interfaces.IAdminSession
        Set(ByVal value As Galtarix.Capture.ReportingCom.Interfaces.IAdminSession)
            m_oReportingAdminSession = value
        End Set
    End Property

    ' Show the profile setup form
    Public Sub ShowProfileSetup()
        ' After a close OnFormClosed sets the data to Nothing, so every later showing builds and
        ' initializes a fresh ProfileData.
        If m_oPFData Is Nothing Then
            m_oPFData = New ProfileData()
            m_oPFData.InitProfileData()
            m_oPFData.InitUserProfilesSetup()
        End If

        checkEnableUserProfiles.Checked = m_oPFData.EnableUserProfiles
        ' The init methods only ever set these flags to True, so they are cleared before loading.
        m_bLinkedProfiles = False
        m_bUnconnectedProfiles = False
        ' The first load sets the linked flags that CheckLinkedProfiles reads; the second reloads
        ' the lists after the linked profiles have been updated.
        RefreshForm()
        CheckLinkedProfiles()
        RefreshForm()
        ' Loading selects the default group and sets the checkbox, and both raise handlers that
        ' enable Save, so it is disabled again to open the form with no pending changes.
        cmdSave.Enabled = False

        ShowDialog()
    End Sub

    ' Check for linked profiles that may no longer be connected to the database
    Private Sub CheckLinkedProfiles()
        If m_bLinkedProfiles Then
            ' There are linked users and/or groups.
            ' Re-link the users and groups
            Dim oDeletedUsers As New UserInfoColl
            ' The update methods fill the collections with profiles they found gone; when they
            ' return True each one is logged, and one summary message follows if either collection
            ' is not empty.
            Dim bRet As Boolean = m_oPFData.UpdateLinkedUsers(oDeletedUsers)
            If bRet Then
                DeleteLinkedUsers(oDeletedUsers)
            End If
            Dim oDeletedGroups As New GroupInfoColl
            bRet = m_oPFData.UpdateLinkedGroups(oDeletedGroups)
            If bRet Then
                DeleteLinkedGroups(oDeletedGroups)
            End If
            If oDeletedUsers.Count > 0 Or oDeletedGroups.Count > 0 Then
                MessageBox.Show(My.Resources.strLinkedProfilesRemoved, m_sParentAppTitle,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Shown on its own, even if no profile was removed.
            If m_bUnconnectedProfiles Then
                MessageBox.Show(My.Resources.strLinkedProfilesNotAccessible, m_sParentAppTitle,
                                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If
    End Sub

    Private Sub DeleteLinkedUsers(ByRef oUsers As UserInfoColl)

        ' Only logs one error entry for each profile in the collection; nothing here changes the
        ' lists or the data.
        For Each oUser As UserInfo In oUsers.Values
            SharedMethods.LogErrorMessage(0, String.Empty, String.Format(My.Resources.strLinkedUserNoLongerExists, oUser.UserID))
        Next
    End Sub

    Private Sub DeleteLinkedGroups(ByRef oGroups As GroupInfoColl)

        For Each oGroup As GroupInfo In oGroups.Values
            SharedMethods.LogErrorMessage(0, String.Empty, String.Format(My.Resources.strLinkedGroupNoLongerExists, oGroup.Name))
        Next
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        Try
            ' With Save enabled, Yes saves and keeps the form open if Save returns False, Cancel
            ' keeps the form open, and No closes without saving.
            If cmdSave.Enabled Then
                Dim sPrompt As String = My.Resources.strGenericConfirmClose
                Dim eBtnClicked As DialogResult = _
                    MessageBox.Show(sPrompt, m_sParentAppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                If eBtnClicked = DialogResult.Yes Then
                    If Not Save() Then
                        e.Cancel = True
                    End If
                ElseIf eBtnClicked = DialogResult.Cancel Then
                    e.Cancel = True
                End If
            End If
        Catch ex As COMException
            HandleCOMError(ex)
        Catch ex As RecordNotFoundException
            HandleRecordNotFoundError(My.Resources.strDefaultGroupDeleted, ex)
        End Try
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As System.Windows.Forms.FormClosedEventArgs)
        MyBase.OnFormClosed(e)
        ' Disposing here and clearing the field makes the next ShowProfileSetup build new data.
        m_oPFData.Dispose()
        m_oPFData = Nothing
    End Sub

    Private Sub UpdateButtonStates()
        ' The active list decides which buttons apply; with neither list active only New is
        ' disabled, and the other buttons keep their last state.
        If Not LVUsers.HideSelection Then
            UpdateButtonStates(LVUsers)
        ElseIf Not LVGroups.HideSelection Then
            UpdateButtonStates(LVGroups)
        Else
            cmdNew.Enabled = False
        End If
    End Sub

    Private Sub UpdateButtonStates(ByVal oListBox As ListView)
        ' Copy and Edit need a selection; New is always allowed once a list is active.
        Dim bEnable As Boolean = oListBox.SelectedItems.Count > 0

        cmdCopy.Enabled = bEnable
        cmdEdit.Enabled = bEnable
        cmdNew.Enabled = True

        If bEnable Then
            ' Focusing the first selected item matters because the command handlers act on
            ' FocusedItem, not on SelectedItems.
            oListBox.FocusedItem = oListBox.SelectedItems(0)
            ' built-in profiles can't be deleted
            cmdDelete.Enabled = Not oListBox.FocusedItem.Checked
        Else
            oListBox.FocusedItem = Nothing
            cmdDelete.Enabled = False
        End If
    End Sub

    Private Sub userOrGroupContextMenu_Opening(sender As Object, e As CancelEventArgs) Handles userOrGroupContextMenu.Opening
        ' The menu items copy the button states, so the menu allows exactly what the buttons
        ' allow.
        copyToolStripMenuItem.Enabled = cmdCopy.Enabled
        editToolStripMenuItem.Enabled = cmdEdit.Enabled
        deleteToolStripMenuItem.Enabled = cmdDelete.Enabled
    End Sub

    Private Sub LVUsers_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles LVUsers.Enter
        ' Swapping HideSelection is what marks this list as the active one for all command
        ' handlers.
        LVGroups.HideSelection = True
        LVUsers.HideSelection = False
        UpdateButtonStates()
    End Sub

    Private Sub LVGroups_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles LVGroups.Enter
        LVUsers.HideSelection = True
        LVGroups.HideSelection = False
        UpdateButtonStates()
    End Sub

    Private Sub cmdCopy_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdCopy.Click
        Try
            If Not LVUsers.HideSelection Then
                Dim oItem As ListViewUserInfoItem = CType(LVUsers.FocusedItem, ListViewUserInfoItem)
                ' The return value is not used; if the lookup throws RecordNotFoundException no
                ' dialog opens, and the catch below reports it and reloads the lists.
                m_oPFData.GetUserInfo(oItem.UserInfo.PrimaryKey)
                Using oForm As New FormProfile(oItem.UserInfo, FormProfile.enumMode.modecopy, m_oPFData)
                    ' ProfileAdded puts the new copy into the lists; the handler is removed once
                    ' ShowProfile returns and before the dialog is disposed.
                    AddHandler oForm.ProfileAdded, AddressOf AddAUserOrGroup
                    oForm.ReportingAdminSession = m_oReportingAdminSession
                    oForm.EveryoneGroupTimeoutSetting = m_nEveryoneGroupTimeoutSetting
                    oForm.TimeoutWarningDuration = m_nTimeoutWarningDuration
                    oForm.ParentAppTitle = ParentAppTitle
                    oForm.ShowProfile()
                    RemoveHandler oForm.ProfileAdded, AddressOf AddAUserOrGroup
                End Using
            ElseIf Not LVGroups.HideSelection Then
                Dim oItem As ListViewGroupInfoItem = CType(LVGroups.FocusedItem, ListViewGroupInfoItem)
                m_oPFData.GetGroupInfo(oItem.GroupInfo.PrimaryKey)
                Using oForm As New FormProfile(oItem.GroupInfo, FormProfile.enumMode.modecopy, m_oPFData)
                    AddHandler oForm.ProfileAdded, AddressOf AddAUserOrGroup
                    oForm.ReportingAdminSession = m_oReportingAdminSession
                    oForm.EveryoneGroupTimeoutSetting = m_nEveryoneGroupTimeoutSetting
                    oForm.TimeoutWarningDuration = m_nTimeoutWarningDuration
                    oForm.ParentAppTitle = ParentAppTitle
                    oForm.ShowProfile()
                    RemoveHandler oForm.ProfileAdded, AddressOf AddAUserOrGroup
                End Using
            End If
        Catch ex As COMException
            HandleCOMError(ex)
        Catch ex As RecordNotFoundException
            HandleRecordNotFoundError(My.Resources.strProfileDeleted, ex)
            RefreshForm()
        End Try
    End Sub

    Private Sub AddAUserOrGroup(ByVal profile As IProfile)
        ' Any profile that is not a UserInfo is treated as a GroupInfo.
        If TypeOf profile Is UserInfo Then
            AddAUser(CType(profile, UserInfo))
        Else
            AddAGroup(CType(profile, GroupInfo))
        End If
    End Sub

    Private Sub cmdDelete_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        ' The wait cursor is restored in Finally even when the delete throws.
        Cursor = Cursors.WaitCursor
        Try
            Dim sMsg As String
            If Not LVUsers.HideSelection Then
                ' Prompts with the focused item's text; a No answer leaves everything unchanged.
                sMsg = String.Format(My.Resources.strConfirmDelete, LVUsers.FocusedItem.Text)
                If MessageBox.Show(sMsg, m_sParentAppTitle,
                   MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Dim oItem As ListViewUserInfoItem = CType(LVUsers.FocusedItem, ListViewUserInfoItem)
                    DeleteAUser(oItem)
                End If
            ElseIf Not LVGroups.HideSelection Then
                sMsg = String.Format(My.Resources.strConfirmDeleteGroup, LVGroups.FocusedItem.Text)
                If MessageBox.Show(sMsg, m_sParentAppTitle,
                   MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    Dim oItem As ListViewGroupInfoItem = CType(LVGroups.FocusedItem, ListViewGroupInfoItem)
                    DeleteAGroup(oItem)
                End If
            End If
        Catch ex As COMException
            HandleCOMError(ex)
        Catch ex As KfxException
            HandleKfxException(ex)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub cmdEdit_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdEdit.Click
        Try
            If Not LVUsers.HideSelection Then
                Dim oItem As ListViewUserInfoItem = CType(LVUsers.FocusedItem, ListViewUserInfoItem)
                ' Warn user if this is changing the Admin account
                Dim sWarning As String = My.Resources.strAdminAccChangeWarning
                Dim sTitle As String = KfxResourceManager.ReplaceProductTokens(My.Resources.strAdminAccChangeTitle)
                ' Only the admin account raises the warning; answering No returns before any
                ' dialog opens.
                If oItem.UserInfo.IsAdminUser() Then
                    Dim eReply As DialogResult = MessageBox.Show(sWarning, sTitle, MessageBoxButtons.YesNo,
                                                                 Windows.Forms.MessageBoxIcon.Exclamation)
                    If eReply = DialogResult.No Then
                        Exit Sub
                    End If
                End If
                Using oForm As New FormProfile(oItem.UserInfo, FormProfile.enumMode.modeEdit, m_oPFData)
                    AddHandler oForm.ProfileAdded, AddressOf AddAUserOrGroup
                    oForm.ParentAppTitle = ParentAppTitle
                    oForm.ReportingAdminSession = m_oReportingAdminSession
                    oForm.EveryoneGroupTimeoutSetting = m_nEveryoneGroupTimeoutSetting
                    oForm.TimeoutWarningDuration = m_nTimeoutWarningDuration
                    oForm.ShowProfile()

                    ' Rereads the record after the dialog closes so the list item shows what was
                    ' saved.
                    oItem.UpdateUserInfo(m_oPFData.GetUserInfo(oItem.UserInfo.PrimaryKey))

                    RemoveHandler oForm.ProfileAdded, AddressOf AddAUserOrGroup
                End Using
            ElseIf Not LVGroups.HideSelection Then
                Dim oItem As ListViewGroupInfoItem = CType(LVGroups.FocusedItem, ListViewGroupInfoItem)
                Using oForm As New FormProfile(oItem.GroupInfo, FormProfile.enumMode.modeEdit, m_oPFData)
                    AddHandler oForm.ProfileAdded, AddressOf AddAUserOrGroup
                    oForm.ParentAppTitle = ParentAppTitle
                    oForm.ReportingAdminSession = m_oReportingAdminSession
                    oForm.EveryoneGroupTimeoutSetting = m_nEveryoneGroupTimeoutSetting
                    oForm.TimeoutWarningDuration = m_nTimeoutWarningDuration
                    oForm.ShowProfile()

                    Dim tmpGroupInfo As GroupInfo = m_oPFData.GetGroupInfo(oItem.GroupInfo.PrimaryKey)
                    ' If the everyone group was edited, the cached timeout is refreshed so later
                    ' dialogs get the new value.
                    If tmpGroupInfo.IsEveryOneGroup() Then
                        m_nEveryoneGroupTimeoutSetting = tmpGroupInfo.TimeOut
                    End If
                    oItem.UpadteGroupInfo(tmpGroupInfo)

                    RemoveHandler oForm.ProfileAdded, AddressOf AddAUserOrGroup
                End Using
            End If
        Catch ex As COMException
            HandleCOMError(ex)
        Catch ex As RecordNotFoundException
            HandleRecordNotFoundError(My.Resources.strProfileDeleted, ex)
            RefreshForm()
        End Try
    End Sub

    Private Sub cmdNew_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdNew.Click

        ' The first argument is LVGroups.HideSelection, which is True unless the groups list is
        ' active.
        Using oForm As New FormProfile(LVGroups.HideSelection, m_oPFData)
            Try
                AddHandler oForm.ProfileAdded, AddressOf AddAUserOrGroup
                oForm.ParentAppTitle = ParentAppTitle
                oForm.ReportingAdminSession = m_oReportingAdminSession
                oForm.EveryoneGroupTimeoutSetting = m_nEveryoneGroupTimeoutSetting
                oForm.TimeoutWarningDuration = m_nTimeoutWarningDuration
                oForm.ShowProfile()
            Catch ex As COMException
                HandleCOMError(ex)
            Finally
                ' Removed in Finally so the handler is detached even after a COMException.
                RemoveHandler oForm.ProfileAdded, AddressOf AddAUserOrGroup
            End Try
        End Using
    End Sub

    Private Sub cmdSave_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdSave.Click
        Try
            Save()
        Catch ex As COMException
            HandleCOMError(ex)
        Catch ex As KfxException
            HandleKfxException(ex)
        Catch ex As RecordNotFoundException
            ' A RecordNotFoundException here is reported as a deleted default group, and the lists
            ' are reloaded.
            HandleRecordNotFoundError(My.Resources.strDefaultGroupDeleted, ex)
            RefreshForm()
        End Try
    End Sub

    Private Function Save() As Boolean
        ' The semaphore is held for the whole save, including any credential prompt from
        ' VerifyEnableUserProfiles.
        Using oAdminSemaphore As New AdminSemaphore
            oAdminSemaphore.Seize()
            ' If verification fails nothing is written, False is returned and Save stays enabled.
            If VerifyEnableUserProfiles() Then
                Cursor = Cursors.WaitCursor
                Try
                    m_lDefaultGroupPrimaryKey = GetDefaultGroupPrimaryKey()
                    m_oPFData.SetDefaultGroupID(PrivateProfileData.enumGeneralID.GI_DEFAULT_GROUP, m_lDefaultGroupPrimaryKey)
                    ' The stored flag is compared before it is overwritten; for example stored
                    ' False and checkbox True gives bChanged True and the reporting session's
                    ' EnableUserProfiles is called, while an unchanged flag calls neither method.
                    Dim bChanged As Boolean = Not (m_oPFData.EnableUserProfiles = checkEnableUserProfiles.Checked)
                    Dim bEnableStatus As Boolean = checkEnableUserProfiles.Checked
                    m_oPFData.EnableUserProfiles = checkEnableUserProfiles.Checked
                    cmdSave.Enabled = False

                    If bChanged AndAlso m_oReportingAdminSession IsNot Nothing Then
                        If bEnableStatus Then
                            m_oReportingAdminSession.EnableUserProfiles()
                        Else
                            m_oReportingAdminSession.DisableUserProfiles()
                        End If
                    End If
                    Return True
                Finally
                    Cursor = Cursors.Default
                End Try
            End If
            Return False
        End Using
    End Function

    Private Function GetDefaultGroupPrimaryKey() As Integer
        ' Reads the combo's current selection rather than m_lDefaultGroupPrimaryKey, and expects
        ' an item to be selected.
        Dim oGroupInfo As GroupInfo = CType(cmbDefaultGroup.SelectedItem, GroupInfo)
        Return oGroupInfo.PrimaryKey
    End Function

    Private Sub LVGroups_DoubleClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles LVGroups.DoubleClick
        ' Double-clicking either list runs the Edit command against the active list.
        cmdEdit_Click(cmdEdit, New System.EventArgs())
    End Sub

    Private Sub LVGroups_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles LVGroups.ItemSelectionChanged
        UpdateButtonStates()
    End Sub

    Private Sub LVUsers_DoubleClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles LVUsers.DoubleClick
        cmdEdit_Click(cmdEdit, New System.EventArgs())
    End Sub
    Private Sub LVUsers_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles LVUsers.ItemSelectionChanged
        UpdateButtonStates()
    End Sub

    Private Sub InitUsers()
        ' Rebuilds the list from the data object; the linked flags are raised here but never
        ' lowered.
        LVUsers.Items.Clear()
        For Each oUser As UserInfo In m_oPFData.GetUsersColl().Values
            AddAUser(oUser)
            If oUser.Linked Then
                m_bLinkedProfiles = True
                If Not oUser.Connected Then
                    m_bUnconnectedProfiles = True
                End If
            End If
        Next
    End Sub

    Private Sub InitGroups()
        m_lDefaultGroupPrimaryKey = m_oPFData.GetDefaultGroupID(PrivateProfileData.enumGeneralID.GI_DEFAULT_GROUP)
        LVGroups.Items.Clear()
        ' The combo is cleared as well, so repeated refreshes do not add duplicate entries.
        cmbDefaultGroup.Items.Clear()
        For Each oGroup As GroupInfo In m_oPFData.GetGroupsColl().Values
            AddAGroup(oGroup)
            If oGroup.Linked Then
                m_bLinkedProfiles = True
                If Not oGroup.Connected Then
                    m_bUnconnectedProfiles = True
                End If
            End If
            ' The everyone group's timeout is cached for passing to FormProfile dialogs.
            If oGroup.IsEveryOneGroup() Then
                m_nEveryoneGroupTimeoutSetting = oGroup.TimeOut
            End If
        Next
    End Sub

    Private Sub copyToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles copyToolStripMenuItem.Click
        ' Equivalent to clicking cmdCopy
        cmdCopy_Click(cmdCopy, New EventArgs())
    End Sub

    Private Sub deleteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles deleteToolStripMenuItem.Click
        ' Equivalent to clicking cmdDelete
        cmdDelete_Click(cmdDelete, New EventArgs())
    End Sub

    Private Sub editToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles editToolStripMenuItem.Click
        ' Equivalent to clicking cmdEdit
        cmdEdit_Click(cmdEdit, New EventArgs())
    End Sub

    Private Sub newToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles newToolStripMenuItem.Click
        ' Equivalent to clicking cmdNew
        cmdNew_Click(cmdNew, New EventArgs())
    End Sub

    Private Sub cmbDefaultGroup_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmbDefaultGroup.SelectedIndexChanged
        ' Any change of default group, including the selection made while loading, marks the form
        ' as changed.
        cmdSave.Enabled = True
    End Sub

    Private Sub checkEnableUserProfiles_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles checkEnableUserProfiles.CheckStateChanged
        ' Profile editing controls are only usable while user profiles are enabled.
        userProfilesPanel.Enabled = checkEnableUserProfiles.Checked

        cmdSave.Enabled = True
    End Sub

    'checks to see if the Admin user has a password.
    'if so, prompts to enter an admin user ID and password.
    'returns true if there is no admin password, or if the entered 
    'admin user ID and password are correct.
    'returns false otherwise
    Private Function VerifyEnableUserProfiles() As Boolean

        ' allow if user profiles are disabled
        If Not checkEnableUserProfiles.Checked Then
            Return True
        End If

        'If the Admin user account has no password then don't check
        Dim oUserInfo As UserInfo = m_oPFData.GetUserInfo(m_oPFData.GetAdminPrimaryKey())
        If String.IsNullOrEmpty(oUserInfo.UserPwd) Then
            Return True
        End If

        Dim oAdminUsers As Collection.IKfxCollection = m_oPFData.GetAdminUsers

        Using oFormEnableUserProfiles As New FormEnableUserProfiles()
            oFormEnableUserProfiles.ParentAppTitle = m_sParentAppTitle
            ' The prompt's answer is returned as is, and the dialog is disposed when the Using
            ' block ends.
            Return oFormEnableUserProfiles.PromptUserIDPassword(m_oPFData, oAdminUsers)
        End Using

    End Function

    Private Sub cmdHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        Help.Show(156512)
    End Sub

    Protected Overrides Sub OnHelpRequested(ByVal hevent As HelpEventArgs)
        MyBase.OnHelpRequested(hevent)
        ' F1 opens help through the Help button only if no earlier handler has already handled the
        ' request.
        If Not hevent.Handled Then
            cmdHelp.PerformClick()
            hevent.Handled = True
        End If
    End Sub


    Private Sub LVUsers_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles LVUsers.KeyUp, LVGroups.KeyUp
        ' If the Delete key was presed, and the corresponding delete button is enabled,
        ' then raise the delete event to cause row deletion.
        If e.KeyCode = Keys.Delete AndAlso cmdDelete.Enabled = True Then
            ' Shared by both lists; cmdDelete_Click ignores its arguments and acts on whichever
            ' list is active.
            cmdDelete_Click(sender, e)
        End If
    End Sub

    ' Links a Windows account to a new profile: a user when the users list is active, else a group.
    Private Sub cmdLink_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim strADsPath As String = InputBox("ADs path of the account to link (WinNT://domain/name):", m_sParentAppTitle)
        ' Empty input, which is also what InputBox returns on Cancel, stops here with nothing
        ' linked.
        If String.IsNullOrEmpty(strADsPath) Then Return
        Try
            ' Links a user when the users list is active; otherwise, including when neither list
            ' is active, it links a group.
            If LVUsers.HideSelection = False Then
                m_oPFData.LinkUserFromADsPath(strADsPath)
            Else
                m_oPFData.LinkGroupFromADsPath(strADsPath)
            End If
            RefreshForm()
        Catch ex As COMException
            HandleCOMError(ex)
        End Try
    End Sub

    Private Sub LVUsers_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVUsers.ColumnClick
        ' Determine if clicked column is already the column that is being sorted.
        If e.Column = m_oLVUsersColumnSorter.SortColumn Then
            If m_oLVUsersColumnSorter.Order = Windows.Forms.SortOrder.Ascending Then
                m_oLVUsersColumnSorter.Order = Windows.Forms.SortOrder.Descending
            Else
                m_oLVUsersColumnSorter.Order = Windows.Forms.SortOrder.Ascending
            End If
        Else
            m_oLVUsersColumnSorter.SortColumn = e.Column
            m_oLVUsersColumnSorter.Order = Windows.Forms.SortOrder.Ascending
        End If

        ' The sorter holds only the settings; Sort applies them to the items.
        LVUsers.Sort()
    End Sub

    Private Sub LVGroups_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles LVGroups.ColumnClick
        ' Determine if clicked column is already the column that is being sorted.
        If e.Column = m_oLVGroupsColumnSorter.SortColumn Then
            If m_oLVGroupsColumnSorter.Order = Windows.Forms.SortOrder.Ascending Then
                m_oLVGroupsColumnSorter.Order = Windows.Forms.SortOrder.Descending
            Else
                m_oLVGroupsColumnSorter.Order = Windows.Forms.SortOrder.Ascending
            End If
        Else
            m_oLVGroupsColumnSorter.SortColumn = e.Column
            m_oLVGroupsColumnSorter.Order = Windows.Forms.SortOrder.Ascending
        End If

        LVGroups.Sort()
    End Sub

    Private Sub FormProfilesSetup_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        ' F5 reloads both lists from the data object.
        If e.KeyCode = Keys.F5 Then
            RefreshForm()
        End If
    End Sub

    Private Sub RefreshForm()
        ' Rebuilds users and then groups, raising the linked flags again along the way.
        InitUsers()
        InitGroups()
    End Sub

    Protected Sub SetImageKeys()
        ' Slots 0 to 3 are named for the four user kinds and slots 4 to 7 for the four group
        ' kinds.
        m_oImageList.Images.SetKeyName(0, "Built-in User")
        m_oImageList.Images.SetKeyName(1, "Normal User")
        m_oImageList.Images.SetKeyName(2, "Linked User")
        m_oImageList.Images.SetKeyName(3, "Disconnected User")
        m_oImageList.Images.SetKeyName(4, "Built-in Group")
        m_oImageList.Images.SetKeyName(5, "Normal Group")
        m_oImageList.Images.SetKeyName(6, "Linked Group")
        m_oImageList.Images.SetKeyName(7, "Disconnected Group")
    End Sub

    ' Read timeout warning duration
    Private Sub ReadTimeoutWarningDuration()
        ' The default of 2 is passed to the config reader as its fallback and is also used if
        ' creating or reading the config throws.
        Dim nDefaultValue As Integer = 2
        Try
            Dim aACConfig As New clsACConfig()
            m_nTimeoutWarningDuration = aACConfig.TimeoutWarningDuration(nDefaultValue)
        Catch aException As Exception
            m_nTimeoutWarningDuration = nDefaultValue
        End Try
    End Sub

End Class
