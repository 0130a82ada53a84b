' A modal dialog for assigning users and groups to a single item, which it identifies by a table
' type plus either a numeric ID or, for batch definitions, the item name. Callers must call
' LoadCaption before ShowAssignedUser, because LoadLists reads the stored type, ID and name to
' build both the lookup key and the labels. ShowAssignedUser opens a new ProfileData connection,
' fills the two assign lists, and shows the form. An edit in either list enables Apply. Apply, OK,
' or answering Yes on close runs UpdateData, which writes the changes in one transaction, mirrors
' them to the optional reporting session, and then reloads the lists.
Option Strict Off
Option Explicit On

Imports Galtarix.RENLETEC.Error
Imports Galtarix.CaptureDataObjects
Imports Galtarix.PrivateProfileData
Imports Galtarix.Capture.ReportingCom.Interfaces

Friend Class FormAssignedUsers
    Inherits System.Windows.Forms.Form

    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Module Variables
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private m_Caption As String
    Private m_ItemID As Integer
    Private m_ItemTitle As String
    Private m_ItemName As String

    ''' <summary>
    ''' Holds the TableType enum as an Integer, which keeps it comparable with
    ''' RIGHT_TYPE_BATCHDEFID.
    ''' </summary>
    Private m_TableType As Integer

    ''' <summary>
    ''' Owned by this form: LoadLists disposes it and creates a new one on every load, including the
    ''' reload after each save, and OnClosed disposes the last one.
    ''' </summary>
    Private m_oPFData As ProfileData

    Private m_sParentAppTitle As String

    ''' <summary>
    ''' Tab indices of SSTab1; the help topic depends on which of these tabs is selected.
    ''' </summary>
    Private Const FIRST_TAB As Short = 0
    Private Const USERS_TAB As Short = 0
    Private Const GROUPS_TAB As Short = 1
    Private Const LAST_TAB As Short = 1

    ''' <summary>
    ''' When m_TableType equals this value, rights are keyed by the item name instead of the numeric
    ''' item ID.
    ''' </summary>
    Private Const RIGHT_TYPE_BATCHDEFID As Short = 3

    ''' <summary>
    ''' May stay Nothing; in that case UpdateData writes profile rights only and skips the reporting
    ''' calls.
    ''' </summary>
    Private m_oReportingAdminSession As IAdminSession

    Public Property ParentAppTitle As String
        Get
            Return m_sParentAppTitle
        End Get
        Set(value As String)
            m_sParentAppTitle = value
        End Set
    End Property

    Public WriteOnly Property ReportingAdminSession As IAdminSession
        Set(value As IAdminSession)
            m_oReportingAdminSession = value
        End Set
    End Property

    ''' <summary>
    ''' Only stores the values; nothing reaches the screen until LoadLists calls LoadCaptions.
    ''' </summary>
    Public Sub LoadCaption(ByVal lTbType As TableType, ByVal lItemID As Integer, ByVal sCaption As String, ByVal sItemTitle As String, ByVal sItemName As String)

        m_TableType = CType(lTbType, Integer)
        m_ItemID = lItemID
        m_Caption = sCaption
        m_ItemTitle = sItemTitle
        m_ItemName = sItemName

        'loads the captions for the dialog before the dialog is displayed.

    End Sub

    ''' <summary>
    ''' Apply stays disabled until a list reports a change, and OnFormClosing also treats an enabled
    ''' Apply as a sign of unsaved edits.
    ''' </summary>
    Private Sub arGroups_Changed(ByVal Sender As Object, ByVal e As System.EventArgs) Handles arGroups.Changed
        'If atleast one change is made then enable the APPLY button
        cmdApply.Enabled = True
    End Sub

    ''' <summary>
    ''' On a failed save, setting DialogResult to None keeps the dialog open so the user can retry
    ''' or cancel.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApply.Click
        Try
            UpdateData()
        Catch ex As KfxException
            DialogResult = DialogResult.None
            SharedMethods.HandleKfxException(ex)
        End Try
    End Sub

    Public Sub ShowAssignedUser()

        LoadLists()
        ShowDialog()
    End Sub

    Private Sub LoadLists()
        Dim sLookupID As String
        Dim oUserColl As UserInfoColl
        Dim oGroupColl As GroupInfoColl

        ' Releases the connection from an earlier load, because UpdateData calls LoadLists again
        ' after every commit.
        If m_oPFData IsNot Nothing Then
            'step 1, dispose of old ProfileData object.
            m_oPFData.Dispose()
            m_oPFData = Nothing
        End If

        'step 2, create new ProfileData object
        m_oPFData = New ProfileData

        'Instantiate ProfileData object
        '-----------------------------
        'hook up profileData object to the profile file
        m_oPFData.InitProfileData()
        'hook up profileData object to the US database
        m_oPFData.InitUserProfilesSetup()

        ' Load Labels and headings on form
        LoadCaptions()
        ' Str keeps a leading space for non-negative numbers, so ID 42 becomes " 42". UpdateData
        ' builds the key the same way, and the two places must stay in step.
        If m_TableType = RIGHT_TYPE_BATCHDEFID Then
            sLookupID = m_ItemName
        Else
            sLookupID = Str(m_ItemID)
        End If

        '*************** Assigned and Available Users ***************
        ' Get available users
        oUserColl = m_oPFData.GetAvailableUsersColl(m_TableType, sLookupID)

        ' Fill available UserList
        arUsers.ClearAvailableList()
        ' The primary key is stored as a string item ID; UpdateData later converts the IDs
        ' returned by the control back to Integer.
        For Each oUser As UserInfo In oUserColl.Values
            arUsers.AddItemToAvailableList(CStr(oUser.PrimaryKey), oUser.UserID, oUser.Description, oUser.LinkType)
        Next

        ' Get assigned users
        oUserColl = m_oPFData.GetAssignedUsersColl(m_TableType, sLookupID)

        ' Fill assigned UserList.
        arUsers.ClearAssignedList()
        For Each oUser As UserInfo In oUserColl.Values
            arUsers.AddItemToAssignedList(CStr(oUser.PrimaryKey), oUser.UserID, oUser.Description, oUser.LinkType)
        Next

        '*************** Assigned and Available Groups ***************
        ' Get available groups
        oGroupColl = m_oPFData.GetAvailableGroupsColl(m_TableType, sLookupID)

        ' Fill availabe GroupList
        arGroups.ClearAvailableList()
        For Each oGroup As GroupInfo In oGroupColl.Values
            ' The "none" group is filtered only from the available list; the assigned loop below
            ' adds every group it gets.
            If Not oGroup.IsNoneGroup() Then
                arGroups.AddItemToAvailableList(CStr(oGroup.PrimaryKey), oGroup.Name, oGroup.Description, oGroup.LinkType)
            End If
        Next

        ' Get assigned groups
        oGroupColl = m_oPFData.GetAssignedGroupsColl(m_TableType, sLookupID)

        'Fill assigned GroupList
        arGroups.ClearAssignedList()
        For Each oGroup As GroupInfo In oGroupColl.Values
            arGroups.AddItemToAssignedList(CStr(oGroup.PrimaryKey), oGroup.Name, oGroup.Description, oGroup.LinkType)
        Next

    End Sub

    ''' <summary>
    ''' When Apply is enabled, the user chooses what to do: Yes saves and stays open if the save
    ''' fails, No closes and discards the edits, and Cancel aborts the close. After a successful OK,
    ''' Apply is already disabled, so no prompt appears.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(e As System.Windows.Forms.FormClosingEventArgs)
        MyBase.OnFormClosing(e)

        Dim eReason As CloseReason = e.CloseReason
        If cmdApply.Enabled = True Then
            Dim sText As String
            sText = String.Format(My.Resources.strConfirmClose, ItemName.Text)
            Dim eResponse As System.Windows.Forms.DialogResult
            eResponse = MessageBox.Show(sText, m_sParentAppTitle, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

            If eResponse = DialogResult.Yes Then
                Try
                    UpdateData()
                Catch ex As KfxException
                    e.Cancel = True
                    SharedMethods.HandleKfxException(ex)
                End Try
            ElseIf (eResponse = DialogResult.Cancel) Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Order matters here. The semaphore is seized before the transaction starts. For users and
    ''' then groups, removals are written before additions. Any exception rolls back and is rethrown
    ''' to the caller's KfxException handler. The lists are reloaded and Apply is disabled only
    ''' after a commit. The cursor is restored in every case.
    ''' </summary>
    Private Sub UpdateData()
        Dim sLookupID As String
        Dim oColl As List(Of String)
        Dim I As Integer

        Me.Cursor = Cursors.WaitCursor

        Try
            Using MySemaphore As New AdminSemaphore

                MySemaphore.Seize()
                m_oPFData.BeginTransactionWithoutRetries()
                Try
                    If m_TableType = RIGHT_TYPE_BATCHDEFID Then
                        sLookupID = m_ItemName
                    Else
                        sLookupID = Str(m_ItemID)
                    End If

                    oColl = arUsers.GetNewRemoveIDColl()
                    ' Each string ID is converted to Integer implicitly under Option Strict Off; a
                    ' conversion failure would throw inside the Try and roll back the whole
                    ' transaction.
                    For Each I In oColl
                        m_oPFData.RemoveProfileRight(I, m_TableType, sLookupID)
                        If m_oReportingAdminSession IsNot Nothing Then
                            ' The reporting session receives the display name looked up from the
                            ' list control, not the numeric ID.
                            m_oReportingAdminSession.UserRemoveAssignedClass(arUsers.GetNameFromID(I.ToString()), sLookupID)
                        End If
                    Next I

                    oColl = arUsers.GetNewAssignedIDColl()
                    For Each I In oColl
                        m_oPFData.AddProfileRight(I, m_TableType, sLookupID)
                        If m_oReportingAdminSession IsNot Nothing Then
                            m_oReportingAdminSession.UserAddAssignedClass(arUsers.GetNameFromID(I.ToString()), sLookupID)
                        End If
                    Next I

                    oColl = arGroups.GetNewRemoveIDColl()
                    For Each I In oColl
                        m_oPFData.RemoveProfileRight(I, m_TableType, sLookupID)
                        If m_oReportingAdminSession IsNot Nothing Then
                            m_oReportingAdminSession.GroupRemoveAssignedClass(arGroups.GetNameFromID(I.ToString()), sLookupID)
                        End If
                    Next I

                    oColl = arGroups.GetNewAssignedIDColl()
                    For Each I In oColl
                        m_oPFData.AddProfileRight(I, m_TableType, sLookupID)
                        If m_oReportingAdminSession IsNot Nothing Then
                            m_oReportingAdminSession.GroupAddAssignedClass(arGroups.GetNameFromID(I.ToString()), sLookupID)
                        End If
                    Next I

                    ' Nothing is committed until all four loops finish, so a failure in any one
                    ' undoes every change from this save.
                    m_oPFData.CommitTrans()
                Catch
                    m_oPFData.RollBackTrans()
                    Throw
                End Try

                ' Reloading from the database clears the controls' pending add and remove sets, so
                ' repeated Apply clicks do not re-send the same changes.
                LoadLists()
                cmdApply.Enabled = False
            End Using
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub LoadCaptions()
        Me.Text = m_Caption
        Me.ItemTitle.Text = m_ItemTitle
        Me.ItemName.Text = m_ItemName
    End Sub

    Private Sub arUsers_Changed(ByVal Sender As Object, ByVal e As System.EventArgs) Handles arUsers.Changed
        cmdApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Same as Apply; resetting DialogResult to None keeps the dialog from closing after a failed
    ''' save.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            UpdateData()
        Catch ex As KfxException
            DialogResult = DialogResult.None
            SharedMethods.HandleKfxException(ex)
        End Try
    End Sub

    Private Sub cmdHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        ' Adds the selected tab index to a base topic number, so the users tab and the groups tab
        ' each open their own help topic.
        Help.Show(&H26365 + SSTab1.SelectedIndex)
    End Sub

    Protected Overrides Sub OnHelpRequested(ByVal hevent As HelpEventArgs)
        MyBase.OnHelpRequested(hevent)

        ' Pressing <F1> causes cmdHelp to be clicked only if it has focus.
        If hevent.Handled = False Then
            ' Routes an unhandled F1 through cmdHelp, so the tab-dependent topic applies no matter
            ' which control has focus.
            cmdHelp.PerformClick()
            hevent.Handled = True
        End If
    End Sub

    Protected Overrides Sub OnClosed(ByVal e As EventArgs)
        MyBase.OnClosed(e)

        ' Releases the last ProfileData created by LoadLists; the null check covers a form that
        ' was closed without ever being loaded.
        If m_oPFData IsNot Nothing Then
            m_oPFData.Dispose()
            m_oPFData = Nothing
        End If
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
End Class
