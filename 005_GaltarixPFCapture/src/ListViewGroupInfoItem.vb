' Defines a list view row that wraps a group record. It shows the name with an image chosen by
' LinkType and the description in the second column. Checked mirrors IsReadOnly.
Imports System.Windows.Forms

Friend Class ListViewGroupInfoItem
    Inherits ListViewItem

    Public Sub New(ByVal groupInfo As PrivateProfileData.GroupInfo)
        MyBase.New(groupInfo.Name, groupInfo.LinkType)
        m_groupInfo = groupInfo
        MyBase.SubItems.Add(m_groupInfo.Description)

        MyBase.Checked = m_groupInfo.IsReadOnly
        MyBase.Selected = True
    End Sub

    Private m_groupInfo As PrivateProfileData.GroupInfo
    Public ReadOnly Property GroupInfo() As PrivateProfileData.GroupInfo
        Get
            Return m_groupInfo
        End Get
    End Property

    ''' <summary>
    ''' Refreshes the text, description and check state, but leaves the image key from construction
    ''' unchanged.
    ''' </summary>
    Public Sub UpadteGroupInfo(ByVal groupInfo As PrivateProfileData.GroupInfo)
        m_groupInfo = groupInfo
        MyBase.SubItems(0).Text = m_groupInfo.Name
        MyBase.SubItems(1).Text = m_groupInfo.Description

        MyBase.Checked = m_groupInfo.IsReadOnly
        MyBase.Selected = True
    End Sub
End Class
