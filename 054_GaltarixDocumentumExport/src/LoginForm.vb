''' <summary>
''' The login dialog of the setup: the repository's site URL, the docbase (listed from the site), user name and password.
''' OK logs in through the Login model and closes only when the login succeeds.
''' </summary>
Public Class LoginForm
    Inherits Form

    Private ReadOnly m_oLogin As Login
    Private ReadOnly m_oSetup As Setup
    ''' <summary>
    ''' True when the dialog is opened at release time. In that case a change of site or docbase
    ''' raises no warning and does not break links.
    ''' </summary>
    Private ReadOnly m_bReleaseTime As Boolean

    Friend WithEvents txtSiteUrl As New TextBox With {.Name = "txtSiteUrl", .Width = 300}
    Friend WithEvents cmdDocbases As New Button With {.Name = "cmdDocbases", .Text = "...", .Width = 30}
    Friend WithEvents cboDocbase As New ComboBox With {.Name = "cboDocbase", .Width = 300}
    Friend WithEvents txtUserName As New TextBox With {.Name = "txtUserName", .Width = 300}
    Friend WithEvents txtPassword As New TextBox With {.Name = "txtPassword", .Width = 300, .UseSystemPasswordChar = True}
    Friend WithEvents cmdOK As New Button With {.Name = "cmdOK", .Text = "OK"}
    Friend WithEvents cmdCancel As New Button With {.Name = "cmdCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Friend Sub New(ByVal login As Login, ByVal setup As Setup, ByVal isReleaseTime As Boolean)
        m_oLogin = login
        m_oSetup = setup
        m_bReleaseTime = isReleaseTime

        Text = My.Resources.RES_LABEL_TITLE
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        AcceptButton = cmdOK
        CancelButton = cmdCancel
        ' Each row has three columns: caption, field and an extra control. AddRow always adds
        ' three controls, so each call fills exactly one row.
        Dim grid As New TableLayoutPanel With {.ColumnCount = 3, .Dock = DockStyle.Fill, .AutoSize = True, .Padding = New Padding(8)}
        AddRow(grid, "Site URL:", txtSiteUrl, Nothing)
        AddRow(grid, "Docbase:", cboDocbase, cmdDocbases)
        AddRow(grid, My.Resources.RES_LABEL_USERNAME, txtUserName, Nothing)
        AddRow(grid, My.Resources.RES_LABEL_PASSWORD, txtPassword, Nothing)
        Dim buttons As New FlowLayoutPanel With {.FlowDirection = FlowDirection.RightToLeft, .Dock = DockStyle.Bottom, .AutoSize = True}
        buttons.Controls.AddRange(New Control() {cmdCancel, cmdOK})
        Controls.Add(grid)
        Controls.Add(buttons)
        AutoSize = True
        AutoSizeMode = AutoSizeMode.GrowAndShrink

        ' The form is pre-filled from the saved login. No SiteUrl leaves the box empty, and the
        ' password box is never filled.
        If m_oLogin.SiteUrl IsNot Nothing Then txtSiteUrl.Text = m_oLogin.SiteUrl.AbsoluteUri
        cboDocbase.Text = m_oLogin.Docbase
        txtUserName.Text = m_oLogin.DecryptUsername()
    End Sub

    Private Shared Sub AddRow(ByVal grid As TableLayoutPanel, ByVal caption As String, ByVal field As Control, ByVal extra As Control)
        grid.Controls.Add(New Label With {.Text = caption, .AutoSize = True, .Anchor = AnchorStyles.Left})
        grid.Controls.Add(field)
        ' A row without an extra control gets an empty label, which keeps the next row's caption
        ' in the first column.
        grid.Controls.Add(If(extra, New Label With {.AutoSize = True}))
    End Sub

    ''' <summary>
    ''' Lists the docbases that the site serves.
    ''' </summary>
    Private Sub cmdDocbases_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDocbases.Click
        Dim url As Uri = Nothing
        If Not Uri.TryCreate(txtSiteUrl.Text.Trim(), UriKind.Absolute, url) Then
            MessageBox.Show(My.Resources.RES_MSG_INVALID_URL, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Try
            Cursor = Cursors.WaitCursor
            ' Items are cleared before the lookup, so a failed lookup leaves the list empty.
            cboDocbase.Items.Clear()
            cboDocbase.Items.AddRange(Galtarix.Documentum.Connector.Connector.GetDocBaseList(url.AbsoluteUri).ToArray())
            ' The first docbase is selected only when the site returned any.
            If cboDocbase.Items.Count > 0 Then cboDocbase.SelectedIndex = 0
        Catch ex As Exception
            MessageBox.Show(My.Resources.RES_MSG_DOCBASE_LIST_INVALID & vbCrLf & ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Logs in; a setup that moves to another site or docbase starts from default settings (its links are broken), after the
    ''' user agrees.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        ' Checks run in the order URL, docbase, user name. The password is not checked for
        ' emptiness, and each failed check keeps the dialog open.
        Dim url As Uri = Nothing
        If Not Uri.TryCreate(txtSiteUrl.Text.Trim(), UriKind.Absolute, url) Then
            MessageBox.Show(My.Resources.RES_MSG_INVALID_URL, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        If String.IsNullOrEmpty(cboDocbase.Text.Trim()) Then
            MessageBox.Show(My.Resources.RES_MSG_DOCBASE_REQUIRED, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        If String.IsNullOrEmpty(txtUserName.Text.Trim()) Then
            MessageBox.Show(My.Resources.RES_MSG_USER_REQUIRED, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' New is non-zero for a new setup, which always starts from defaults, so breakLinks begins
        ' True with no prompt.
        Dim isNew As Boolean = m_oSetup.SetupData.New <> 0
        Dim breakLinks As Boolean = isNew
        If Not isNew AndAlso Not m_bReleaseTime Then
            Dim warning As String = Nothing
            ' A different site is tested first and takes precedence over a different docbase; with
            ' no saved site, any URL counts as different. The docbase comparison ignores case, so
            ' a saved Docs and a typed docs raise no warning.
            If m_oLogin.SiteUrl Is Nothing OrElse Not m_oLogin.SiteUrl.Equals(url) Then
                warning = My.Resources.RES_MSG_LOGIN_DIFFERENT_SITE
            ElseIf Not String.Equals(m_oLogin.Docbase, cboDocbase.Text.Trim(), StringComparison.OrdinalIgnoreCase) Then
                warning = My.Resources.RES_MSG_LOGIN_DIFFERENT_DOCBASE
            End If
            If warning IsNot Nothing Then
                ' Answering No returns with nothing changed and the dialog still open.
                If MessageBox.Show(warning, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) <> DialogResult.Yes Then Return
                breakLinks = True
            End If
        End If

        Try
            Cursor = Cursors.WaitCursor
            ' Only LoginException is caught here: the cursor is reset, its message is shown and
            ' the dialog stays open. Any other exception leaves this handler.
            m_oLogin.SetCredentials(txtUserName.Text.Trim(), txtPassword.Text, cboDocbase.Text.Trim(), url)
        Catch ex As LoginException
            Cursor = Cursors.Default
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try
        Cursor = Cursors.Default
        ' BreakLinks is written only after a successful login, so a declined warning or a failed
        ' login leaves the setup's flag unchanged.
        m_oSetup.BreakLinks = breakLinks
        ' Setting DialogResult closes the modal dialog with OK.
        DialogResult = DialogResult.OK
    End Sub

End Class
