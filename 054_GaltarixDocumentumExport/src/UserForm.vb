Imports Galtarix.Documentum.ConnectorInterface

''' <summary>
''' Picks the users a released document is sent to (distribution list): the repository's users, checked, go into the
''' BackendEntity's SelectedUsers on OK.
''' </summary>
Public Class UserForm
    Inherits Form

    ''' <summary>
    ''' The entity whose SelectedUsers list is read to pre-check boxes and is replaced when OK is
    ''' clicked.
    ''' </summary>
    Private ReadOnly m_oEntity As BackendEntity

    Friend WithEvents lstUsers As New CheckedListBox With {.Name = "lstUsers", .Dock = DockStyle.Fill, .CheckOnClick = True}
    ''' <summary>
    ''' Because DialogResult is set, clicking either button closes a modal form with that result;
    ''' cmdOK_Click runs before it closes.
    ''' </summary>
    Friend WithEvents cmdOK As New Button With {.Name = "cmdOK", .Text = "OK", .DialogResult = DialogResult.OK}
    Friend WithEvents cmdCancel As New Button With {.Name = "cmdCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New(ByVal entity As BackendEntity, ByVal connector As IConnector)
        m_oEntity = entity
        Text = My.Resources.RES_LABEL_USERNAME
        Size = New Size(320, 400)
        StartPosition = FormStartPosition.CenterParent
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        AcceptButton = cmdOK
        CancelButton = cmdCancel
        Dim buttons As New FlowLayoutPanel With {.FlowDirection = FlowDirection.RightToLeft, .Dock = DockStyle.Bottom, .AutoSize = True}
        ' The panel flows right to left, so Cancel, added first, sits at the far right with OK to
        ' its left.
        buttons.Controls.AddRange(New Control() {cmdCancel, cmdOK})
        ' The fill list is added before the bottom panel; docking lays out the later-added panel
        ' first, so the list takes only the space the panel leaves.
        Controls.Add(lstUsers)
        Controls.Add(buttons)
        Try
            For Each user As String In connector.GetAllUsers()
                ' A user starts checked when already in SelectedUsers; if GetAllUsers throws, the
                ' form still opens with the users added so far.
                lstUsers.Items.Add(user, entity.SelectedUsers.Contains(user))
            Next
        Catch ex As Exception
            MessageBox.Show(My.Resources.RES_MSG_USER_QUERY_FAIL & vbCrLf & ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        ' Replaces the selection rather than merging, so users not in the list, for example after
        ' a failed query, are dropped; Cancel leaves SelectedUsers untouched.
        m_oEntity.SelectedUsers.Clear()
        m_oEntity.SelectedUsers.AddRange(lstUsers.CheckedItems.Cast(Of String)())
    End Sub

End Class
