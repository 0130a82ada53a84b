Imports Galtarix.SharePoint.Connector.UI.Forms
Imports Galtarix.SharePoint.Connector
Imports Galtarix.TAPCommon.TAPLib
Imports System.Text.RegularExpressions

Public Class LoginForm
    Inherits ConnectorForm
    Private _login As Login
    Private _setup As Setup
    Private _connectingString As String
    Private _isReleaseTime As Boolean
    Private _isIPAddress As Boolean
    Private _windowsCredentials As Boolean

    ''' <summary>
    ''' This constructor is used only by the designer, since no login is supplied.
    ''' </summary>
    Private Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Sub New(ByRef login As Login, ByRef setup As Setup, ByVal isReleaseTime As Boolean)
        MyBase.New()

        If login Is Nothing Then
            Throw New ArgumentNullException("login")
        End If
        _isReleaseTime = isReleaseTime
        _login = login

        ' setup may be Nothing only when isReleaseTime is True, because the OK handler reads
        ' _setup.IsNewSetup otherwise.
        If setup IsNot Nothing Then
            _setup = setup
        End If

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        ' Put user defaults in dialog box.

        usernameTextBox.Text = _login.DecryptUsername()
        domainTextBox.Text = _login.Domain
        siteURLTextBox.Text = If(_login.SiteUrl Is Nothing, String.Empty, _login.SiteUrl.ToString())
        ' For an export login the site and the release prompt cannot be changed here.
        If (login.IsExportLogin) Then
            siteURLTextBox.Enabled = False
            loginPromptAtReleaseCheckBox.Enabled = False
        End If
        ' This is the credential mode stored before the dialog opened. Load uses it to pick the
        ' radio button, and DomainUsernameIsEqual uses it as the old state.
        _windowsCredentials = _login.WindowsCredentials
        loginPromptAtReleaseCheckBox.Checked = _login.LoginPromptAtRelease
        ' At release time only the username and password stay editable, and only when custom
        ' credentials are chosen.
        If isReleaseTime Then
            domainTextBox.Enabled = False
            siteURLTextBox.Enabled = False
            loginPromptAtReleaseCheckBox.Enabled = False
        End If
    End Sub

    '''<summary>
    ''' This method enable the OK button.
    '''</summary>
    Private Sub EnableOK()
        ' In Windows mode the OK state is set by the radio handler instead. Username and site are
        ' trimmed, so whitespace alone does not enable OK, but any password character counts.
        If radCustomCredentials.Checked Then
            Dim url As String = siteURLTextBox.Text.Trim()
            Dim username As String = usernameTextBox.Text.Trim()

            If (username.Length > 0 AndAlso passwordTextBox.TextLength > 0 AndAlso url.Length > 0) Then
                okButton.Enabled = True
            Else
                okButton.Enabled = False
            End If
        End If
    End Sub

    '''<summary>
    ''' This method loads the resources for this form.
    '''</summary>    
    Private Sub LoadResources()
        ' This runs from Load, so the connecting text is only available after the form has loaded.
        _connectingString = My.Resources.Connecting
    End Sub

    '''<summary>
    ''' This method enables the OK button when text changes.
    '''</summary>
    Private Sub usernameTextBox_TextChanged(sender As Object, e As EventArgs) Handles usernameTextBox.TextChanged
        EnableOK()
    End Sub
    '''<summary>
    ''' This method checks whether the entered host is an IP address.
    '''</summary>
    Private Sub CheckIPAddress()
        Dim url As Uri = EnteredUrl()
        If (url.HostNameType = UriHostNameType.IPv4 OrElse url.HostNameType = UriHostNameType.IPv6) Then
            _isIPAddress = True
            Return
        End If
        _isIPAddress = False
    End Sub
    '''<summary>
    ''' Event Handler for when the Site Url TextBox value changes
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub siteURLTextBox_TextChanged(sender As Object, e As EventArgs) Handles siteURLTextBox.TextChanged
        EnableOK()
    End Sub

    '''<summary>
    ''' Event Handler for when the Password TextBox value changes
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub passwordTextBox_TextChanged(sender As Object, e As EventArgs) Handles passwordTextBox.TextChanged
        EnableOK()
    End Sub

#Disable Warning BC42025 ' Access of shared member, constant member, enum member or nested type through an instance

    '''<summary>
    ''' Event handler for when the Ok button is clicked
    ''' </summary>
    '''<param name="sender"></param>
    '''<param name="e"></param>
    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles okButton.Click
        Try
            Dim performLogin As Boolean
            ' This can throw LoginException before anything else runs, which sends focus to the
            ' site box.
            Dim EnteredSiteUrl As Uri = EnteredUrl()
            usernameTextBox.Text = usernameTextBox.Text.Trim()
            domainTextBox.Text = domainTextBox.Text.Trim()
            ' Verify INTIP-771:  Verify that the IP address can not be used to authenticate login.
            ' If the user enter an IP address, warn and return
            CheckIPAddress()
            If _isIPAddress Then
                MessageBox.Show(My.Resources.IpWarning, My.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                SetFocus(siteURLTextBox)
                Return
            End If
            ' Display connecting to your Sharepoint site message
            ' (Do not put connect message on copy login as it will conflict with enable the login once credential failure status bar remove
            If (Not _login.IsExportLogin) Then
                statusBarLabel.Text = String.Format(_connectingString, EnteredSiteUrl)
                ' Login runs on the UI thread and blocks painting. Update forces the connecting
                ' text onto the screen before the call.
                loginStatusBar.Update()
            End If

            ' If this is not a new setup check if the Sharepoint Site Url or Username has changed

            If _isReleaseTime Then
                ' performLogin starts False, so every branch that should log in must set it.
                performLogin = True ' When releasing, always perform login.
            ElseIf _setup.IsNewSetup = False Then
                If (_login.IsExportLogin) Then

                    performLogin = True ' Treat as User updated login from Setup Tab
                Else
                    ' The username is checked only when the site check did not cancel. Confirming
                    ' a new site can still be followed by a second prompt for a changed user.
                    CheckDifferentSiteURL(performLogin)
                    If performLogin = True Then CheckDifferentUsername(performLogin)
                End If
            Else
                performLogin = True
            End If

            ' Finally, if we need to, perform login
            If performLogin = True Then
                'Change for Recently used path - While Changing username and password remove  RUL from login form 
                RecentlyUsedPathList.Remove(EnteredSiteUrl.ToString())
                Dim useWindowsCred As Boolean = radWindowsCredentials.Checked
                ' Perform login
                _login.Login(usernameTextBox.Text, passwordTextBox.Text, domainTextBox.Text, EnteredSiteUrl, useWindowsCred)
                ' This setting and DialogResult are reached only when Login returns without
                ' throwing. On failure the dialog stays open and nothing is saved.
                _login.LoginPromptAtRelease = loginPromptAtReleaseCheckBox.Checked
                DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        Catch ex As LoginException
            ' Set focus on offending textbox
            Logger.Log(ex.Message, 0, True, Logger.TraceLevel.Error)
            ' Unauthorized and every other failure type both send focus to the password box.
            If (ex.FailureType = Constants.LoginFailureType.ConnectionTarget) Then
                SetFocus(siteURLTextBox)
            ElseIf ex.FailureType = Constants.LoginFailureType.Unauthorized Then
                SetFocus(passwordTextBox)
            Else
                SetFocus(passwordTextBox)
            End If
            ' Restore the status bar message as the connect was not successful
            statusBarLabel.Text = String.Empty

        Catch ex As Exception
            ' Other failures are only logged and the status text cleared. The dialog stays open
            ' for another try.
            Logger.Log(ex.Message, 0, True, Logger.TraceLevel.Error)

            ' Restore the status bar message as the connect was not successful
            statusBarLabel.Text = String.Empty
        End Try
    End Sub

    '''<summary>
    '''This method show the warning message if different URL or username is entered.
    '''</summary>
    Private Function WarnBreakLinks(ByVal breakLinkType As _breakLinkType) As DialogResult
        Dim focusTextBox As TextBox
        Dim message As String

        ' Determine Control to focus on
        If breakLinkType = _breakLinkType.siteURL Then
            focusTextBox = siteURLTextBox
            message = My.Resources.LoginDifferentSiteUrl
        Else
            focusTextBox = usernameTextBox
            message = My.Resources.LoginDifferentUser
        End If


        ' Display warning and get users response
        Dim choice As System.Windows.Forms.DialogResult = System.Windows.Forms.MessageBox.Show(message, My.Resources.ReleaseScriptName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
        ' If user chooses No, set focus and restore login information
        If choice <> System.Windows.Forms.DialogResult.Yes Then
            SetFocus(focusTextBox)
            ' Restore the status bar message as the connect was not successful
            statusBarLabel.Text = String.Empty
        End If

        Return choice
    End Function

   '''<summary>
    '''This method tells to check the different user name or not.
    '''</summary>
    Private Sub CheckDifferentUsername(ByRef performLogin As Boolean)

        If DomainUsernameIsEqual() = False Then
            ' If user does not want to change web site, Restore the original web site and username.
            If WarnBreakLinks(_breakLinkType.username) <> System.Windows.Forms.DialogResult.Yes Then

                ' Restore the login information as it may now be different
                _login.LoadLoginInformation()

                ' Do not perform login
                performLogin = False
                _setup.BreakLinks = False
                Return
            Else
                performLogin = True
            End If

        Else
            ' The user names were equal and in consequence the domain should be
            performLogin = True
        End If
    End Sub

    '''<summary>
    '''This method check the user name and domain is equal or not.
    '''</summary>
    Private Function DomainUsernameIsEqual() As Boolean

        ' This function posed three cases 
        ' case 1 :if  WindowsCredentials is false and login form in window credentials is true the user choose the windowsCredential
        ' case 2 :if WindowsCredentials is true and login form in window credentials is false the user choose the customCredential
        ' case 3 :if WindowsCredentials is false and login form in window credentials is also false the user choose the customCredential

        If radWindowsCredentials.Checked = False And _windowsCredentials = True Then
            Dim user As String = _login.WindowsCredentialsUser
            Dim dom As String = _login.WindowsCredentialsDomain
            Dim userDom As String = dom + "\" + user
            Dim newUserDom As String = domainTextBox.Text + "\" + usernameTextBox.Text
            If (userDom.Equals(newUserDom, StringComparison.CurrentCultureIgnoreCase)) Then
                Return True
            Else
                Return False
            End If
        ElseIf radWindowsCredentials.Checked = True And _windowsCredentials = False Then
            Dim user As String = _login.DecryptUsername()
            Dim D As String = _login.Domain
            Dim userDom As String = D + "\" + user
            Dim loginUser As String = System.Security.Principal.WindowsIdentity.GetCurrent().Name
            If (userDom.Equals(loginUser, StringComparison.CurrentCultureIgnoreCase)) Then
                Return True
            Else
                Return False
            End If

        ElseIf radWindowsCredentials.Checked = False Then
            Dim netD As String = System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties().DomainName
            Dim user As String = _login.DecryptUsername()
            Dim D As String = _login.Domain
            If (user.Equals(usernameTextBox.Text, StringComparison.CurrentCultureIgnoreCase)) Then
                If (D.Equals(domainTextBox.Text, StringComparison.CurrentCultureIgnoreCase)) Then
                    Return True
                ElseIf (D.Equals(netD, StringComparison.CurrentCultureIgnoreCase) And domainTextBox.Text.Equals(Environment.UserDomainName, StringComparison.CurrentCultureIgnoreCase)) Then
                    Return True
                ElseIf (D.Equals(Environment.UserDomainName, StringComparison.CurrentCultureIgnoreCase) And domainTextBox.Text.Equals(netD, StringComparison.CurrentCultureIgnoreCase)) Then
                    Return True
                Else
                    Return False
                End If

            Else
                Return False
            End If
        Else
            Dim user As String = _login.WindowsCredentialsUser
            Dim D As String = _login.WindowsCredentialsDomain
            Dim userDom As String = D + "\" + user
            Dim loginUser As String = System.Security.Principal.WindowsIdentity.GetCurrent().Name

            If (userDom.Equals(loginUser, StringComparison.CurrentCultureIgnoreCase)) Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    '''<summary>
    '''This method tells to check the different sites.
    '''</summary>
    Private Sub CheckDifferentSiteURL(ByRef performLogin As Boolean)

        ' if a different web site was entered, prompt user whether to continue or not.
        ' If they proceed, then break links if not then reset to original site and username.
        ' If they do not proceed, then set focus on the site and exit.

        Dim url As Uri = _login.SiteUrl

        ' If the current url doesn't end with "/" then append compare with "/" at the end of the url
        If (Not url.ToString().EndsWith("/")) Then
            ' EnteredUrl always ends in "/", so the stored address gets the same ending. Otherwise
            ' a stored address without the slash would count as a changed site and prompt
            ' needlessly.
            url = New Uri(url.ToString() & "/")
        End If

        Dim EnteredSiteUrl As Uri = EnteredUrl()

        ' If entered sharepoint site is different from original
        If url <> EnteredSiteUrl Then
            ' If User Chooses to Proceed then Break links
            If WarnBreakLinks(_breakLinkType.siteURL) = System.Windows.Forms.DialogResult.Yes Then
                ' BreakLinks is set only after the user confirms the new site. Declining resets it
                ' to False and reloads the stored login.
                _setup.BreakLinks = True
            Else
                ' If user does not want to change web site, 
                ' Restore the original web site and username.
                _login.LoadLoginInformation()
                ' Do not perform login
                performLogin = False
                _setup.BreakLinks = False
                Return
            End If

            ' Perform logon if a valid login was not cancelled and if the site url changed
            performLogin = True
        Else
            performLogin = True
        End If
    End Sub
#Enable Warning BC42025 ' Access of shared member, constant member, enum member or nested type through an instance

    ' Repositions text box to beginning and selects all text
    Private Sub SetFocus(focusTextbox As TextBox)
        focusTextbox.Focus()
        focusTextbox.SelectionStart = 0
        focusTextbox.SelectionLength = focusTextbox.Text.Length
    End Sub

    ''' <summary>
    ''' This method returns the help topic of this form
    ''' </summary>
    Protected Overrides Function GetHelpId() As String
        Return "c_sharepointlogininformationwindow.html"
    End Function

    Private Sub _helpButton_Click(sender As Object, e As EventArgs) Handles _helpButton.Click
        Me.ShowHelp()
    End Sub


    Private Sub LoginForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Load the resources for this form.
        LoadResources()

        ' Setting the radio raises CheckedChanged, which enables or disables the credential boxes
        ' and the OK button.
        If (_windowsCredentials) Then
            radWindowsCredentials.Checked = True
        Else
            radCustomCredentials.Checked = True
        End If
        ' Position it on the first textbox or as appropriate
        If String.IsNullOrEmpty(siteURLTextBox.Text) Then
            siteURLTextBox.Select()
        ElseIf String.IsNullOrEmpty(usernameTextBox.Text) Then
            usernameTextBox.Select()
        Else
            passwordTextBox.Select()
        End If
    End Sub

    Private Function EnteredUrl() As Uri
        Dim wsUrl As String

        wsUrl = siteURLTextBox.Text
        ' Make sure that the prefix is present. If not add it.
        If Not Regex.IsMatch(wsUrl, "^http[s]?://", RegexOptions.IgnoreCase) Then
            ' Add with default prefix 
            wsUrl = "http://" & wsUrl
            ' Writing the prefixed address back raises TextChanged and so re-runs EnableOK. Later
            ' calls see the prefix and leave the text alone.
            siteURLTextBox.Text = wsUrl
        End If

        Dim newUri As Uri = Nothing

        ' Validate that the entered URL can be encoded into a URI.
        ' Remove any trailing whitespace from the entered url
        If (Not System.Uri.TryCreate(Regex.Replace(siteURLTextBox.Text, "[ /]+$", String.Empty), UriKind.Absolute, newUri)) Then
            ' ConnectionTarget makes the OK handler put focus back on the site box instead of the
            ' password box.
            Throw New LoginException(String.Format(My.Resources.UnableToConnect2, wsUrl), Constants.LoginFailureType.ConnectionTarget)
        End If

        ' If the current url doesn't end with "/" then append compare with "/" at the end of the url
        If (Not newUri.ToString().EndsWith("/")) Then
            newUri = New Uri(newUri.ToString() & "/")
        End If

        Return newUri

    End Function
    ''<summary>
    ''This is Event Handler for radWindowsCredentials button credential having click changes.
    ''<summary>
    Private Sub radWindowsCredentials_CheckedChanged(sender As Object, e As EventArgs) Handles radWindowsCredentials.CheckedChanged
        ' If user want to connect using integrated windows authentication is true then disable the custom credential textbox.
        If (radWindowsCredentials.Checked) Then
            usernameTextBox.Enabled = False
            passwordTextBox.Enabled = False
            domainTextBox.Enabled = False
            okButton.Enabled = True
            ' If user want to connect using custom credential is true then enable the  other textbox.
        ElseIf (radCustomCredentials.Checked) Then
            usernameTextBox.Enabled = True
            passwordTextBox.Enabled = True
            domainTextBox.Enabled = Not _isReleaseTime
            EnableOK()
        End If
    End Sub

    Private Enum _breakLinkType
        siteURL = 1
        username = 2
    End Enum

End Class
