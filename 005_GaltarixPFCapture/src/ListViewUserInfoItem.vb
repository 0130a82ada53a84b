' Defines a list view row that wraps a user record. It shows the ID, name and description, a check
' mark mirroring IsReadOnly, and an image keyed by LinkType.
Imports System.Windows.Forms

Friend Class ListViewUserInfoItem
    Inherits ListViewItem

    Private Const c_strAdminName As String = "Administrator"
    Private Const c_strAdminDesc As String = "Built-in account for administering the profiles"

    Public Sub New(ByRef userInfo As PrivateProfileData.UserInfo)
        MyBase.New(userInfo.UserID)
        m_userInfo = userInfo

        ' String.Equals is case-sensitive, so only the exact built-in name is replaced by the
        ' localized resource text.
        If (m_userInfo.Name.Equals(c_strAdminName)) Then
            m_userInfo.Name = My.Resources.Resources.strAdminName
        End If
        MyBase.SubItems.Add(m_userInfo.Name)

        If (m_userInfo.Description.Equals(c_strAdminDesc)) Then
            m_userInfo.Description = My.Resources.Resources.strAdminDesc
        End If
        MyBase.SubItems.Add(m_userInfo.Description)

        MyBase.Checked = m_userInfo.IsReadOnly
        MyBase.Selected = True
        MyBase.ImageKey = m_userInfo.LinkType
    End Sub

    Private m_userInfo As PrivateProfileData.UserInfo
    Public ReadOnly Property UserInfo() As PrivateProfileData.UserInfo
        Get
            Return m_userInfo
        End Get
    End Property

    ''' <summary>
    ''' Unlike the constructor, this does not localize the built-in administrator name or
    ''' description.
    ''' </summary>
    Public Sub UpdateUserInfo(ByVal userInfo As PrivateProfileData.UserInfo)
        m_userInfo = userInfo
        MyBase.SubItems(0).Text = m_userInfo.UserID
        MyBase.SubItems(1).Text = m_userInfo.Name
        MyBase.SubItems(2).Text = m_userInfo.Description

        MyBase.Checked = m_userInfo.IsReadOnly
        MyBase.Selected = True
        MyBase.ImageKey = m_userInfo.LinkType
    End Sub
End Class
