Imports Galtarix.PrivateProfileData
Imports Galtarix.Capture.ReportingCom.Interfaces
Imports Galtarix.RENLETEC.Forms
Imports Galtarix.RENLETEC.Error

''' <summary>
''' The properties of a user or group profile: general settings, memberships and rights. It adds a
''' new profile (or a copy of one) or updates an existing one.
''' </summary>
Friend Class FormProfile

    ''' <summary>
    ''' In modecopy the dialog loads a source profile's settings and lists but saves them as a new
    ''' profile.
    ''' </summary>
    Public Enum enumMode
        modeNew
        modeEdit
        modecopy
    End Enum

    ''' <summary>Raised for a profile that the dialog added.</summary>
    Public Event ProfileAdded(ByVal profile As IProfile)

    ''' <summary>
    ''' The profile store that the dialog reads its lists from and writes the changes to.
    ''' </summary>
    Private ReadOnly m_oPFData As ProfileData
    Private ReadOnly m_eMode As enumMode
    Private ReadOnly m_bIsUser As Boolean
    ''' <summary>
    ''' Only one of m_oUser and m_oGroup is set, by the public constructor that matches. With the
    ''' (bIsUser, oPFData) constructor both stay Nothing.
    ''' </summary>
    Private ReadOnly m_oUser As UserInfo
    Private ReadOnly m_oGroup As GroupInfo
    Private m_oReportingAdminSession As IAdminSession
    Private m_sParentAppTitle As String = String.Empty

    ''' <summary>
    ''' The starting timeout of a group when no group object was given, as with a new group.
    ''' </summary>
    Public Property EveryoneGroupTimeoutSetting As Integer
    Public Property TimeoutWarningDuration As Integer

    Public Sub New(ByVal oUser As UserInfo, ByVal eMode As enumMode, ByVal oPFData As ProfileData)
        Me.New(True, eMode, oPFData)
        m_oUser = oUser
    End Sub

    Public Sub New(ByVal oGroup As GroupInfo, ByVal eMode As enumMode, ByVal oPFData As ProfileData)
        Me.New(False, eMode, oPFData)
        m_oGroup = oGroup
    End Sub

    ''' <summary>A new user (bIsUser) or group.</summary>
    Public Sub New(ByVal bIsUser As Boolean, ByVal oPFData As ProfileData)
        Me.New(bIsUser, enumMode.modeNew, oPFData)
    End Sub

    ''' <summary>
    ''' Every public constructor chains here, so the ReadOnly mode, kind and data are set before
    ''' m_oUser or m_oGroup is assigned.
    ''' </summary>
    Private Sub New(ByVal bIsUser As Boolean, ByVal eMode As enumMode, ByVal oPFData As ProfileData)
        InitializeComponent()
        m_bIsUser = bIsUser
        m_eMode = eMode
        m_oPFData = oPFData
    End Sub

    Public WriteOnly Property ReportingAdminSession As IAdminSession
        Set(ByVal value As IAdminSession)
            m_oReportingAdminSession = value
        End Set
    End Property

    Public Property ParentAppTitle As String
        Get
            Return m_sParentAppTitle
        End Get
        Set(ByVal value As String)
            m_sParentAppTitle = value
        End Set
    End Property

    ''' <summary>The profile data the dialog works on (used by its AddRemove lists).</summary>
    Public ReadOnly Property PFDataProperty As ProfileData
        Get
            Return m_oPFData
        End Get
    End Property

    Public ReadOnly Property IsUserForm As Boolean
        Get
            Return m_bIsUser
        End Get
    End Property

    ''' <summary>The key of the profile being edited; 0 for a new profile or a copy.</summary>
    Public ReadOnly Property FormProfileKey As Integer
        Get
            ' A copy reports 0 because it has no key of its own until SaveProfile adds it.
            If m_eMode <> enumMode.modeEdit Then Return 0
            Return If(m_bIsUser, m_oUser.PrimaryKey, m_oGroup.PrimaryKey)
        End Get
    End Property

    Private ReadOnly Property SourceKey As Integer
        Get
            ' Unlike FormProfileKey, a copy returns the source's key, so LoadProfile can read the
            ' source's memberships and rights.
            If m_eMode = enumMode.modeNew Then Return 0
            Return If(m_bIsUser, m_oUser.PrimaryKey, m_oGroup.PrimaryKey)
        End Get
    End Property

    ''' <summary>Shows the dialog and saves the profile when it is closed with OK.</summary>
    Public Sub ShowProfile()
        ' Saving happens in cmdOK_Click, not here. Closing the dialog any other way writes
        ' nothing.
        LoadProfile()
        ShowDialog()
    End Sub

    Private Sub LoadProfile()
        Text = KfxResourceManager.ReplaceProductTokens(If(m_bIsUser, "User Profile", "Group Profile"))
        lblUserID.Visible = m_bIsUser
        txtUserID.Visible = m_bIsUser
        lblPassword.Visible = m_bIsUser
        txtPassword.Visible = m_bIsUser
        lblConfirm.Visible = m_bIsUser
        txtConfirm.Visible = m_bIsUser
        ' Negative stored timeouts show as 0; for example, a group timeout of -1 becomes 0. A user
        ' with no UserInfo starts at 0.
        numTimeOut.Value = Math.Max(0, If(m_bIsUser, If(m_oUser Is Nothing, 0, m_oUser.TimeOut), If(m_oGroup Is Nothing, EveryoneGroupTimeoutSetting, m_oGroup.TimeOut)))
        If m_eMode <> enumMode.modeNew Then
            ' The CType gives both branches of If the common IProfile type.
            Dim oProfile As IProfile = If(m_bIsUser, CType(m_oUser, IProfile), m_oGroup)
            txtName.Text = oProfile.Name
            txtDescription.Text = oProfile.Description
            ' A copy leaves the user ID and password empty, so the new user needs its own login.
            If m_bIsUser And m_eMode = enumMode.modeEdit Then
                txtUserID.Text = m_oUser.UserID
                txtUserID.ReadOnly = m_oUser.IsReadOnly
                ' The stored password stays unless it is typed anew.
                txtPassword.Text = m_oUser.UserPwd
                ' Filling the confirm box lets OK pass the match check without retyping.
                txtConfirm.Text = txtPassword.Text
            End If
        End If

        ' Members: the groups of a user, or the users of a group. A copy starts with the source's.
        ' AddUser makes every new user (and copy) a member of Everyone, so that membership shows as made.
        Dim bNewItems As Boolean = m_eMode = enumMode.modecopy
        If m_bIsUser Then
            ' A new profile lists all groups as available. Otherwise only the groups the source is
            ' not in are listed, and its member groups are added below.
            For Each oGroup As GroupInfo In If(m_eMode = enumMode.modeNew, m_oPFData.GetGroupsColl(), m_oPFData.GetNonMemberGroupsColl(SourceKey)).Values
                If m_eMode <> enumMode.modeEdit AndAlso oGroup.IsEveryOneGroup() Then
                    membersAddRemove.AddItemToAssignedList(CStr(oGroup.PrimaryKey), oGroup.Name, oGroup.Description, oGroup.LinkType)
                Else
                    membersAddRemove.AddItemToAvailableList(CStr(oGroup.PrimaryKey), oGroup.Name, oGroup.Description, oGroup.LinkType)
                End If
            Next
            If m_eMode <> enumMode.modeNew Then
                For Each oGroup As GroupInfo In m_oPFData.GetMemberGroupsColl(SourceKey).Values
                    ' The source's Everyone membership is never marked new, so SaveProfile writes
                    ' no second relationship for it.
                    AddAssigned(membersAddRemove, CStr(oGroup.PrimaryKey), oGroup.Name, oGroup.Description, oGroup.LinkType, bNewItems AndAlso Not oGroup.IsEveryOneGroup())
                Next
            End If
        Else
            For Each oUser As UserInfo In If(m_eMode = enumMode.modeNew, m_oPFData.GetUsersColl(), m_oPFData.GetNonMemberUsersColl(SourceKey)).Values
                ' Users are shown by their login ID rather than their name.
                membersAddRemove.AddItemToAvailableList(CStr(oUser.PrimaryKey), oUser.UserID, oUser.Description, oUser.LinkType)
            Next
            If m_eMode <> enumMode.modeNew Then
                For Each oUser As UserInfo In m_oPFData.GetMemberUsersColl(SourceKey).Values
                    AddAssigned(membersAddRemove, CStr(oUser.PrimaryKey), oUser.UserID, oUser.Description, oUser.LinkType, bNewItems)
                Next
            End If
        End If

        ' Rights.
        For Each oRight As RightItem In m_oPFData.GetAvailabledRightItemsColl(SourceKey, TableType.RightsTable)
            ' Rights use an empty image key.
            rightsAddRemove.AddItemToAvailableList(oRight.RightID, oRight.Name, oRight.Description, "")
        Next
        If m_eMode <> enumMode.modeNew Then
            For Each oRight As RightItem In m_oPFData.GetAssignedRightItemsColl(SourceKey, TableType.RightsTable)
                AddAssigned(rightsAddRemove, oRight.RightID, oRight.Name, oRight.Description, "", bNewItems)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Items added as new are reported by GetNewAssignedIDColl and saved. The others only show the
    ''' current state.
    ''' </summary>
    Private Shared Sub AddAssigned(ByVal oList As AddRemove, ByVal strID As String, ByVal strText As String, ByVal strDescription As String, ByVal strImage As String, ByVal bNew As Boolean)
        If bNew Then
            oList.AddNewAssignedItem(strID, strText, strDescription, strImage)
        Else
            oList.AddItemToAssignedList(strID, strText, strDescription, strImage)
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        ' Groups have no password fields, so the check applies to users only. Returning keeps the
        ' dialog open for correction.
        If m_bIsUser AndAlso txtPassword.Text <> txtConfirm.Text Then
            MessageBox.Show(My.Resources.strConfirmFailed, Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        ' The profile is saved before the dialog result is set and the form closed.
        SaveProfile()
        DialogResult = DialogResult.OK
        Close()
    End Sub

    ''' <summary>Writes the profile, then its new and removed memberships and rights.</summary>
    Friend Sub SaveProfile()
        Dim oProfile As IProfile
        ' Edit updates the profile in place. New and copy both add a profile and take its key from
        ' the returned object.
        If m_eMode = enumMode.modeEdit Then
            If m_bIsUser Then
                m_oPFData.UpdateUser(m_oUser.PrimaryKey, txtUserID.Text, txtPassword.Text, txtName.Text, txtDescription.Text, CInt(numTimeOut.Value))
                oProfile = m_oUser
            Else
                m_oPFData.UpdateGroup(m_oGroup.PrimaryKey, txtName.Text, txtDescription.Text, CInt(numTimeOut.Value))
                oProfile = m_oGroup
            End If
        ElseIf m_bIsUser Then
            oProfile = m_oPFData.AddUser(txtUserID.Text, txtPassword.Text, txtName.Text, txtDescription.Text, False, 0, String.Empty, False, CInt(numTimeOut.Value))
        Else
            oProfile = m_oPFData.AddGroup(txtName.Text, txtDescription.Text, False, 0, String.Empty, CInt(numTimeOut.Value))
        End If
        ' For an added profile, this is the key the store assigned, which the relationships and
        ' rights below need.
        Dim lKey As Integer = oProfile.PrimaryKey

        For Each strID As String In membersAddRemove.GetNewAssignedIDColl()
            ' AddUserGroupRelationship takes the user key first and the group key second, so the
            ' arguments swap for a group form.
            If m_bIsUser Then m_oPFData.AddUserGroupRelationship(lKey, CInt(strID)) Else m_oPFData.AddUserGroupRelationship(CInt(strID), lKey)
        Next
        ' IDs that were taken off the assigned list remove existing relationships.
        For Each strID As String In membersAddRemove.GetNewRemoveIDColl()
            If m_bIsUser Then m_oPFData.RemoveUserGroupRelationhip(lKey, CInt(strID)) Else m_oPFData.RemoveUserGroupRelationhip(CInt(strID), lKey)
        Next
        For Each strID As String In rightsAddRemove.GetNewAssignedIDColl()
            ' Rights are written by their ID strings, not converted to numbers.
            m_oPFData.AddProfileRight(lKey, TableType.RightsTable, strID)
        Next
        For Each strID As String In rightsAddRemove.GetNewRemoveIDColl()
            m_oPFData.RemoveProfileRight(lKey, TableType.RightsTable, strID)
        Next

        ' ProfileAdded is raised for new profiles and copies, never for edits.
        If m_eMode <> enumMode.modeEdit Then RaiseEvent ProfileAdded(oProfile)
    End Sub
End Class
