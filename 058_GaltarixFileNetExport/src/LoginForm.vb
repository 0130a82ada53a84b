Imports Galtarix.TAPCommon.TAPLib

''' <summary>
''' Asks for the content engine web service URL, user and password and logs in through Login.
''' A refused login shows the reason and keeps the dialog open.
''' </summary>
Public Class LoginForm
    Inherits BaseForm

    Private m_oLogin As Login
    Private m_oSetup As Setup
    Private m_bIsReleaseTime As Boolean
    Private m_bNewReleaseScript As Boolean

    Public Sub New(ByRef login As Login, ByRef setup As Setup, ByVal isReleaseTime As Boolean, Optional ByVal isNewReleaseScript As Boolean = False)
        If login Is Nothing Then Throw New ArgumentNullException("login")
        InitializeComponent()
        m_oLogin = login
        m_oSetup = setup
        m_bIsReleaseTime = isReleaseTime
        m_bNewReleaseScript = isNewReleaseScript

        txtUrl.Text = m_oLogin.SiteUrl
        txtUsername.Text = m_oLogin.DecryptedUsername
        chkPromptForLogin.Checked = m_oLogin.LoginPromptAtRelease
        ' At release time only the password can be given again.
        txtUrl.Enabled = Not m_bIsReleaseTime
        chkPromptForLogin.Enabled = Not m_bIsReleaseTime
        SetStateOKButton()
        ' The first field still empty takes the focus.
        ActiveControl = If(txtUrl.Text = "", txtUrl, If(txtUsername.Text = "", CType(txtUsername, Control), txtPassword))
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' Another site than the saved one makes the saved classes and folders meaningless.
        If Not m_bNewReleaseScript AndAlso Not m_bIsReleaseTime AndAlso m_oSetup IsNot Nothing AndAlso
           m_oLogin.SiteUrl <> "" AndAlso Not String.Equals(m_oLogin.SiteUrl, txtUrl.Text.Trim, StringComparison.OrdinalIgnoreCase) Then
            If ShowWarning(My.Resources.ChangeSite) <> DialogResult.Yes Then Return
            m_oSetup.BreakLinks = True
        End If
        Try
            btnOK.Enabled = False
            Cursor.Current = Cursors.WaitCursor
            m_oLogin.Connect(txtUrl.Text.Trim, txtUsername.Text.Trim, txtPassword.Text)
            m_oLogin.LoginPromptAtRelease = chkPromptForLogin.Checked
            DialogResult = DialogResult.OK
        Catch ex As LoginException
            Logger.Log(ex.Message, False, Logger.TraceLevel.Error)
            ShowError(ex.Message)
            txtPassword.Focus()
            txtPassword.SelectAll()
        Finally
            Cursor.Current = Cursors.Default
            SetStateOKButton()
        End Try
    End Sub

    Private Sub SetStateOKButton() Handles txtUrl.TextChanged, txtUsername.TextChanged, txtPassword.TextChanged
        btnOK.Enabled = txtUrl.Text.Trim <> "" AndAlso txtUsername.Text.Trim <> "" AndAlso txtPassword.Text <> ""
    End Sub

    Protected Friend Overrides Function GetHelpId() As String
        Return "t_loggingon.html"
    End Function
End Class
