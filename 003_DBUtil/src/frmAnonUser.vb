''' <summary>
''' Dialog for choosing a machine or domain and one of its user accounts. Read UserName and
''' DomainName after it returns OK.
''' </summary>
Friend Class frmAnonUser

	'The dropdown listbox holding the last selected server and user
	Private m_strUserName As String
    Private m_strDomainName As String
	Private m_lLastSelected As Integer
    ' OverOn SCR# 17943 Switching of Domain field of the frmAnonUser.Vb
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()


        ' The machine is always the first entry. The domain is added only when it differs, so a
        ' user whose domain is the machine itself sees one entry.
        Me.cboServers.Items.Add(Environment.MachineName)
        If Environment.UserDomainName <> Environment.MachineName Then
            Me.cboServers.Items.Add(Environment.UserDomainName)
        End If

        ' Selecting an entry raises SelectedIndexChanged, which loads the user list during
        ' construction.
        SelectDomain()

    End Sub
    ' OverOff SCR# 17943 Switching of Domain field of the frmAnonUser.Vb
    Private Sub SelectDomain()
        ' FindString matches a case-insensitive prefix. With no match, the first entry is used.
        cboServers.SelectedIndex = cboServers.FindString(DomainName)
        If cboServers.SelectedIndex = -1 And cboServers.Items.Count > 0 Then
            cboServers.SelectedIndex = 0
        End If
    End Sub

    Private Sub SelectUser()

        lstUsers.SelectedIndex = lstUsers.FindString(UserName)


        If lstUsers.SelectedIndex = -1 And lstUsers.Items.Count > 0 Then
            lstUsers.SelectedIndex = 0
        End If

    End Sub


    ''' <summary>
    ''' Runs on every selection change and rebuilds the user list from scratch.
    ''' </summary>
    Private Sub cboServers_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboServers.SelectedIndexChanged
        Dim avAnonNames As Collections.Generic.List(Of String)
        Dim name As String

        Me.Cursor = Cursors.WaitCursor

        Try
            ' Clear out list box with user names
            lstUsers.Items.Clear()

            ' Get user names for this server/machine
            avAnonNames = clsSysUtil.GetUsers(cboServers.Text)

            ' If no user names were returned, get the original
            ' value of Servers combo back
            If avAnonNames.Count = 0 Then
                ShowMsgBox(My.Resources.Resources.ErrCantGetUsers, MsgBoxStyle.Critical + MsgBoxStyle.MsgBoxSetForeground)
                ' Restoring the previous index raises this handler again, which reloads that
                ' entry's users.
                cboServers.SelectedIndex = m_lLastSelected
                Exit Sub
            End If

            ' Put all the user names into the list box
            For Each name In avAnonNames
                lstUsers.Items.Add(name)
            Next

            ' Select the item that matches whatever is in
            ' the text box.
            lstUsers.SelectedItem = m_strUserName
            'Save this as the last selected server
            m_lLastSelected = cboServers.SelectedIndex

            ' Now ensure that a user name is selected
            Call SelectUser()

        Finally
            ' Runs on Exit Sub and on exceptions, so the wait cursor never stays.
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Values are stored only on OK, so Cancel keeps those from the previous opening.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click


        ' Make sure that the UserName value gets stored as well
        ' When this dialog is opened up again.
        m_strUserName = lstUsers.Text
        m_strDomainName = cboServers.Text

        ' Set the return value for the form and hide it
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Public Property UserName() As String
        Get
            Return m_strUserName
        End Get

        Set(ByVal value As String)
            m_strUserName = value
            lstUsers.SelectedItem = m_strUserName
        End Set
    End Property

    ''' <summary>
    ''' If the combo selection changes, the user list is reloaded and the stored UserName is
    ''' selected again.
    ''' </summary>
    Public Property DomainName() As String
        Get
            Return m_strDomainName
        End Get
        Set(ByVal value As String)
            m_strDomainName = value
            cboServers.SelectedItem = m_strDomainName
        End Set
    End Property
End Class
