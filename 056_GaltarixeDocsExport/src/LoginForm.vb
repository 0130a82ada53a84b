' Shows a login dialog that loads the saved user, library and prompt setting from a Login object
' and lists the libraries it reports. The dialog then connects with what the user entered. At
' release time the saved password is prefilled and the prompt option is locked, and the login is
' not saved again. Outside release time, for a script that is not new, changing the library or the
' user must first be confirmed; the answer is recorded on the Setup object. The OK button stays
' disabled until the user name, password and library are all filled.
Imports Microsoft.Win32
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.eDocs.ConnectorInterface

Partial Public Class LoginForm
    Inherits Galtarix.eDocs.Export.BaseForm
    ''' <summary>
    ''' When True, the library-change and user-change confirmations in btnOK_Click are skipped, and
    ''' DifferentDomain always returns False.
    ''' </summary>
    Private m_bNewReleaseScript As Boolean
    ''' <summary>
    ''' Release-time mode prefills the password, locks the prompt checkbox and skips saving the
    ''' login information.
    ''' </summary>
    Private m_bIsReleaseTime As Boolean
    Private m_oLogin As Login
    ''' <summary>
    ''' Left as Nothing when no setup is passed. btnOK_Click writes to it only in the confirmation
    ''' branch.
    ''' </summary>
    Private m_oSetup As Setup

    Public Sub New(ByRef login As Login, ByRef setup As Setup, ByVal isReleaseTime As Boolean, Optional ByVal isNewReleaseScript As Boolean = False)
        If login Is Nothing Then Throw New ArgumentNullException(My.Resources.Resources.LOGIN)
        m_bNewReleaseScript = isNewReleaseScript
        m_bIsReleaseTime = isReleaseTime

        m_oLogin = login
        If Not setup Is Nothing Then m_oSetup = setup

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.txtUsername.Text = m_oLogin.Username
        Me.chkPromptForLogin.Checked = m_oLogin.LoginPromptAtRelease

        'Avoid error if it exists in the DB but no longer configured
        'Fix for Defect 569883 and 569885
        Dim alLibraries As List(Of IBackendLibrary)
        ' An empty or missing library list stops construction, so the combo box always has at
        ' least one entry and index 0 below is valid.
        alLibraries = m_oLogin.GetDomainList()
        If (alLibraries Is Nothing OrElse alLibraries.Count = 0) Then
            Throw New NullReferenceException(My.Resources.Resources.NODEFINEDLOGINLIBRARIES)
        End If

        For Each library As IBackendLibrary In alLibraries
            cboDomain.Items.Add(library.Name)
        Next library
        ' The first library is the default; a stored library name then overrides it through Text.
        cboDomain.SelectedIndex = 0
        If Not String.IsNullOrEmpty(m_oLogin.Library) Then cboDomain.Text = m_oLogin.Library


        If m_bIsReleaseTime Then
            Me.txtPassword.Text = m_oLogin.Password
            Me.chkPromptForLogin.Enabled = False
        End If

        If Me.txtUsername.Text.Trim.Length = 0 Then
            SetFocusToTextbox(Me.txtUsername)
        Else
            SetFocusToTextbox(Me.txtPassword)
        End If
    End Sub

    Private Sub SetFocusToTextbox(ByRef txtBox As TextBox)
        txtBox.Focus()
        txtBox.SelectAll()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' when current Setup is existed. 
            If m_bNewReleaseScript = False And Not m_bIsReleaseTime Then
                Dim intResponseBox As Short = 0
                If Me.DifferentDomain() Then
                    intResponseBox = MessageBox.Show(My.Resources.Resources.ChangeLibrary, My.Resources.Resources.ReleaseScriptName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                    If intResponseBox = Windows.Forms.DialogResult.No Then
                        cboDomain.Focus()
                        m_oSetup.BreakLinks = False
                        ' Returning without setting DialogResult keeps the dialog open so the user
                        ' can pick another library.
                        Return
                    Else
                        m_oSetup.BreakLinks = True
                    End If
                End If

                If Me.DifferentUser() Then
                    intResponseBox = MessageBox.Show(My.Resources.Resources.LoggingDiffUser, My.Resources.Resources.ReleaseScriptName, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                    If intResponseBox = Windows.Forms.DialogResult.No Then
                        SetFocusToTextbox(Me.txtUsername)
                        ' Unlike the library case, declining here sets Cancel, which closes a
                        ' modally shown dialog.
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel
                        Return
                    Else
                        m_oSetup.IsChangedUserNameOrLib = True
                    End If
                End If
            End If
            ' Disabled during Connect so the button can't be clicked again. The Catch re-enables
            ' it, and since DialogResult stays unset, a failed connect leaves the form open for a
            ' retry.
            Me.btnOK.Enabled = False
            m_oLogin.Connect(Me.txtUsername.Text.Trim(), Me.txtPassword.Text, cboDomain.Text)
            m_oLogin.LoginPromptAtRelease = Me.chkPromptForLogin.Checked
            If Not m_bIsReleaseTime Then m_oLogin.SaveLoginInformation()
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            Logger.Log(ex.Message, 0, True, Logger.TraceLevel.Error)
            Me.btnOK.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' The comparison ignores case and surrounding spaces, so "Admin " against a stored "admin"
    ''' gives False. With no stored user name there is nothing to change from, so it returns False.
    ''' </summary>
    Public Function DifferentUser() As Boolean
        If String.IsNullOrEmpty(m_oLogin.Username) Then
            Return False

        ElseIf Not Me.txtUsername.Text.Trim.ToLower.Equals(m_oLogin.Username.ToLower) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' This check is case-sensitive and exact, unlike DifferentUser. It is False for a new script
    ''' or when no library is stored.
    ''' </summary>
    Public Function DifferentDomain() As Boolean
        If (Not m_bNewReleaseScript) AndAlso
            (Not m_oLogin.Library Is Nothing) Then
            If Not Me.cboDomain.Text.Equals(m_oLogin.Library) Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Private Sub frmLogin_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        If Me.txtUsername.Text.Trim.Length = 0 Then
            SetFocusToTextbox(Me.txtUsername)
        Else
            SetFocusToTextbox(Me.txtPassword)
        End If
        ' Recomputes the OK state each time the form is activated, using the current field
        ' contents.
        SetStateOKButton()
    End Sub

    Private Sub SetStateOKButton()
        ' The user name is not trimmed here, so a user name of only spaces still enables OK.
        ' Connect later receives the trimmed value.
        If String.IsNullOrEmpty(Me.txtUsername.Text) Or
           String.IsNullOrEmpty(Me.txtPassword.Text) Or
           String.IsNullOrEmpty(Me.cboDomain.Text) Then
            Me.btnOK.Enabled = False
        Else
            Me.btnOK.Enabled = True
        End If
    End Sub

    Private Sub txtUsername_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUsername.GotFocus
        Me.txtUsername.SelectAll()
    End Sub

    Private Sub txtUsername_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUsername.TextChanged
        SetStateOKButton()
    End Sub
    Private Sub txtPassword_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.GotFocus
        Me.txtPassword.SelectAll()
    End Sub

    Private Sub txtPassword_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPassword.TextChanged
        SetStateOKButton()
    End Sub
    Private Sub cboDomain_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDomain.SelectedIndexChanged
        SetStateOKButton()
    End Sub

    Protected Friend Overrides Function GetHelpId() As String
        Try
            ' A non-empty InstallPath under this machine-wide key selects the alternate help page.
            ' A missing key, a missing value or any registry exception falls through to the
            ' default page.
            Using reg As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Galtarix\Installed Products\Galtarix Express", False)

            If Not (reg Is Nothing) Then
                Dim installPath As String = CStr(reg.GetValue("InstallPath", String.Empty))
                If Not String.IsNullOrEmpty(installPath) Then
                    Return "..\..\All_Shared\t_loggingon_kxp.html"
                End If
            End If
            End Using
        Catch ex As Exception
        End Try

        Return "..\..\All_Shared\t_loggingon.html"
    End Function

End Class
