' Holds SharePoint login settings for either a release setup or a release run, with the username
' and password always held encrypted through a crypto object shared by all instances, and connects
' through a Connector built on that object. LoadLoginInformation fills the fields from custom
' properties and the setup or release data. Login with arguments merges new values, flags real
' changes as dirty and usually connects. SaveLoginInformation writes the values back.
' IsExportLogin, set directly or by AutoSelectLoginInfomation, decides whether keys carry the
' "Runtime_" prefix, so it has to be set before loading or saving.
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.TAPCommon.TAPEncryption
Imports Galtarix.SharePoint.Connector
Imports System.Media
Imports Galtarix.SharePoint.ConnectorInterface
Imports System.Security.Principal

Partial Public Class Login



#Region "Container Class"

#Region "Member Variables"

  ''' <summary>
  ''' Encrypted username; DecryptUsername gives the plain text.
  ''' </summary>
  Dim _username As String
  ''' <summary>
  ''' Encrypted password, compared and saved in that form.
  ''' </summary>
  Dim _password As String
  Dim _domain As String
  Dim _siteUrl As System.Uri
  Dim _windowsCredentials As Boolean
  Dim _windowsCredentialsUser As String
  Dim _windowsCredentialsDomain As String
  ''' <summary>
  ''' Claims mode passed to Connect: Nothing, "Claim" or "Claim ADFS" after a load or a connection
  ''' attempt.
  ''' </summary>
  Dim _useO365Claims As String
  Dim _loginPromptAtRelease As Boolean
  Dim _connection As Galtarix.SharePoint.Connector.Connector
  ''' <summary>
  ''' Set when Login with arguments or LoginPromptAtRelease changes a value; only
  ''' LoadLoginInformation clears it, saving does not.
  ''' </summary>
  Dim _dirty As Boolean
  ''' <summary>
  ''' Shared by every instance: the setup-data constructor creates it only if absent, the
  ''' release-data constructor replaces it, and ResetCrypto clears it.
  ''' </summary>
  Dim Shared _crypto As AscentDataCrypto

#End Region

#End Region

#Region "Properties"

  Dim _setupData As IReleaseSetupDataNet
  Dim _isExportLogin As Boolean = False
  ''' <summary>
  ''' True when AutoSelectLoginInfomation found no setup data; it makes Login with arguments connect
  ''' even for an export login.
  ''' </summary>
  Dim _isReleaseTime As Boolean = False

  Friend Property IsExportLogin() As Boolean
    Get
      Return _isExportLogin
    End Get
    Set(ByVal value As Boolean)
      _isExportLogin = value
    End Set
  End Property
#End Region

#Region "Constructors"

  ''' <summary>
  ''' Reuses the shared crypto if one exists, so setup-time instances encrypt alike; ResetCrypto
  ''' forces a new one built from this setup data.
  ''' </summary>
  Friend Sub New(ByVal setupData As IReleaseSetupDataNet)
    If _crypto Is Nothing Then
      _crypto = New AscentDataCrypto(setupData)
    End If
    _connection = New Galtarix.SharePoint.Connector.Connector(_crypto)
    _setupData = setupData
  End Sub


  '   _DEFECT 3853 - must be able to create a login, load and save it at export time
  Friend Sub New(ByVal releaseData As IReleaseDataNet)
    ' Always replaces the shared crypto. _setupData stays Nothing, so loading and
    ' AutoSelectLoginInfomation read from the release data.
    _crypto = New AscentDataCrypto(releaseData)
    _connection = New Galtarix.SharePoint.Connector.Connector(_crypto)
    _releaseData = releaseData
  End Sub


#End Region

#Region "Save/Load Methods"

  ''' <summary>
  ''' The next setup-data constructor then builds a fresh crypto from its own setup data.
  ''' </summary>
  Public Shared Sub ResetCrypto()
    _crypto = Nothing
  End Sub

#Region "Private Subs"
  Private Function NormalizeURL(ByVal URL As String) As String
    If URL.StartsWith("http://", StringComparison.InvariantCultureIgnoreCase) OrElse URL.StartsWith("https://", StringComparison.InvariantCultureIgnoreCase) Then
      Return URL
    Else
      Return "http://" + URL
    End If
  End Function
#End Region

#Region "Internal Subs"

  ''' <summary>
  ''' Stores new values and marks the object dirty only for changes that go beyond letter case; a
  ''' case-only change is stored without marking it dirty.
  ''' </summary>
  Friend Sub Login(ByVal username As String,
                   ByVal password As String,
                   ByVal domain As String,
                   ByVal siteURL As System.Uri,
                   ByVal windowsCredentials As Boolean)

    ' _username is encrypted, so it is decrypted to compare plain text with the new username.
    Dim oldusername As String = DecryptUsername()

    'Save flags checking if username or password status is changed
    Dim usernameCaseInsensitiveCheck As Boolean = False
    Dim usernameCaseSensitiveCheck As Boolean = False
    ' Example: stored "bob" and new "Bob" differ only by case, so only the second flag is set and
    ' the name is stored while the object stays clean.
    If (Not username.Equals(oldusername, StringComparison.CurrentCultureIgnoreCase)) Then
      usernameCaseInsensitiveCheck = True
    ElseIf (Not username.Equals(oldusername, StringComparison.CurrentCulture)) Then
      usernameCaseSensitiveCheck = True
    End If


    ' Both values are encrypted before comparing, so the password check below compares encrypted
    ' text.
    username = _crypto.Encrypt(username)
    password = _crypto.Encrypt(password)

    If usernameCaseInsensitiveCheck Then
      _username = username
      _dirty = True
    Else
      If usernameCaseSensitiveCheck Then
        _username = username
      End If
    End If

    If password <> _password Then
      _password = password
      _dirty = True
    End If

    ' Domain follows the same case rule as the username; a Nothing _domain counts as a change.
    If Not domain.Equals(_domain, StringComparison.CurrentCultureIgnoreCase) Then
      _domain = domain
      _dirty = True
    Else
      If Not domain.Equals(_domain, StringComparison.CurrentCulture) Then 'DEF3338
        _domain = domain
      End If
    End If

    ' Uri.Equals returns False when _siteUrl is still Nothing, so the first URL always marks the
    ' object dirty.
    If Not siteURL.Equals(_siteUrl) Then
      _siteUrl = siteURL
      _dirty = True
    End If

    ' The Windows-credentials choice itself never marks the object dirty.
    _windowsCredentials = windowsCredentials
    If _windowsCredentials Then
      Dim defaultId As String = System.Security.Principal.WindowsIdentity.GetCurrent.Name
      'Parse the components of the current windows identity (domain\username)
      Dim userParts() As String = defaultId.Split(CChar("\"))
      _windowsCredentialsDomain = userParts(0)
      _windowsCredentialsUser = userParts(1)
    End If

    ' At setup time an export login is stored without connecting; at release time or for a normal
    ' login the credentials are tested at once.
    If Not Me.IsExportLogin OrElse _isReleaseTime Then
      Login()
    End If

  End Sub

  ''' <summary>
  ''' Connects with the stored encrypted credentials and claims mode. Failures become a
  ''' LoginException that carries the failure type.
  ''' </summary>
  Friend Sub Login()
    Dim strMessage As String
    Try
      _connection.Connect(_username, _password, _siteUrl, _domain, _windowsCredentials, _useO365Claims, Nothing, False)
    Catch ex As Galtarix.SharePoint.Connector.ConnectionTargetException

      ' DEFECT 3949
      strMessage = String.Format(My.Resources.UnableToConnect2, ex.OffendingItemName)
      Throw New LoginException(strMessage, Constants.LoginFailureType.ConnectionTarget)

    Catch ex As Galtarix.SharePoint.Connector.UnauthorizedException
      ' Fallback order: if a claims mode was stored, try without claims; then "Claim" unless that
      ' was the mode that failed; then "Claim ADFS" likewise. Example: stored "Claim" fails, no
      ' claims fails, "Claim" is skipped, and "Claim ADFS" is tried.
      Try
        Dim isConnected As Boolean = False
        'It might be Office365 claims. Try to connect with claims.
        If (Not String.IsNullOrEmpty(_useO365Claims)) Then
          'If _useO365Claims is present from before then try to connect without claims first.
          Try
            _connection.Connect(_username, _password, _siteUrl, _domain, _windowsCredentials, Nothing, Nothing, False)
            ' Clearing the mode only after success keeps the later checks comparing against the
            ' mode that failed.
            _useO365Claims = Nothing
            isConnected = True
          Catch ex3 As Exception
            Logger.Log(ex3.ToString(), 0, False, Logger.TraceLevel.Error)
          End Try
        End If
        If ("Claim".Equals(UseOffice365Claims) = False And isConnected = False) Then
          'First try to connect with claim.
          Try
            _connection.Connect(_username, _password, _siteUrl, _domain, _windowsCredentials, "Claim", Nothing, False)
            _useO365Claims = "Claim"
            isConnected = True
          Catch ex1 As Exception
            Logger.Log(ex1.ToString(), 0, False, Logger.TraceLevel.Error)
          End Try
        End If
        If (("Claim ADFS".Equals(UseOffice365Claims)) = False And isConnected = False) Then
          'Then try to connect with ADFS claim.
          Try
            _connection.Connect(_username, _password, _siteUrl, _domain, _windowsCredentials, "Claim ADFS", Nothing, False)
            _useO365Claims = "Claim ADFS"
            isConnected = True
          Catch ex2 As Exception
            Logger.Log(ex2.ToString(), 0, False, Logger.TraceLevel.Error)
          End Try
        End If
        ' A fallback success returns normally and keeps the working mode in _useO365Claims without
        ' marking the object dirty.
        If isConnected = True Then
          Return
        End If
      Catch
      End Try
      ' DEFECT ID: 3521.
      strMessage = String.Format(My.Resources.Unauthorized, _siteUrl)
      ' Reached when every retry fails or the retry block throws; the first UnauthorizedException
      ' becomes the inner exception.
      Throw New LoginException(strMessage, Constants.LoginFailureType.Unauthorized, ex)
    End Try
  End Sub


  ''' <summary>
  ''' With no stored username, an empty string is returned and the decrypt step is skipped.
  ''' </summary>
  Friend Function DecryptUsername() As String
    If String.IsNullOrEmpty(_username) Then
      Return String.Empty
    Else
      Return _crypto.Decrypt(_username)
    End If
  End Function

  ''' <summary>
  ''' Writes the encrypted username and password to prefixed custom properties for an export login,
  ''' or otherwise to the setup data's UserName and Password. The other settings always go to custom
  ''' properties.
  ''' </summary>
  Friend Sub SaveLoginInformation()
    Dim strPrefix As String

    strPrefix = GetPrefix()
    If IsExportLogin Then

      CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, strPrefix + "Username", Me._username)
      CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, strPrefix + "Password", Me._password)
    Else
      _setupData.UserName = Me._username
      _setupData.Password = Me._password
    End If


    Dim strWindowsCredentials As String = ""

    ' The Windows user and domain are written only when Windows credentials are on; otherwise the
    ' earlier stored values are left in place.
    If _windowsCredentials Then
      strWindowsCredentials = "1"
      'Set the windows credentials info
      CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, strPrefix + "Windows_Credentials_User", Me._windowsCredentialsUser)
      CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, strPrefix + "Windows_Credentials_Domain", Me._windowsCredentialsDomain)
    Else
      strWindowsCredentials = "0"
    End If

    ' The site URL key has no prefix, so setup and runtime logins share one URL; _siteUrl must be
    ' set before saving.
    CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, "Login_Site_URL", Me._siteUrl.ToString)
    CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, strPrefix + "Windows_Credentials", strWindowsCredentials)
    CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, strPrefix + "Domain", Me._domain)
    CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, strPrefix + "Use_Office_365_Claims", _useO365Claims)

    If Me._loginPromptAtRelease Then
      CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, strPrefix + "Allow_Login", "True")
    Else
      CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, strPrefix + "Allow_Login", "False")
    End If
    _crypto.SaveObjectID()
  End Sub

  Private Function GetPrefix() As String
    ' Example: the key "Domain" becomes "Runtime_Domain" for an export login.
    Return CType(IIf(Me._isExportLogin, "Runtime_", ""), String)
  End Function

#Region "All Internal Subs"
  ''' <summary>
  ''' Picks the release data's properties when there is no setup data, and records whether this is
  ''' release time.
  ''' </summary>
  Public Sub AutoSelectLoginInfomation()
    Dim customPropsAdapter As CustomPropertiesAdapter
    If (_setupData Is Nothing) Then
      customPropsAdapter = _releaseData.CustomProperties
      _isReleaseTime = True
    Else
      customPropsAdapter = _setupData.CustomProperties
      _isReleaseTime = False
    End If

    ' DEFECT 3753
    'If the ExportLogin/autoRelease checkbox is set, then get the batch-time LoginInfo. 
    'this credentials must be present in LoginInfo
    Dim strUseLoginAtExport As String = CustomPropsUtil.ReadCustomProperty(customPropsAdapter, "Use_Alter_Credentials_During_Export")

    ' A missing or empty value means False; any other text is converted with CBool.
    If Not String.IsNullOrEmpty(strUseLoginAtExport) AndAlso CBool(strUseLoginAtExport) Then
      Me.IsExportLogin = True
    Else
      Me.IsExportLogin = False
    End If
  End Sub

  'Retrieve the login information from the setup data
  Friend Sub LoadLoginInformation()
    ' Chooses the property source the same way AutoSelectLoginInfomation does.
    Dim setupData As CustomPropertiesAdapter
    If (_setupData Is Nothing) Then
      setupData = _releaseData.CustomProperties
    Else
      setupData = _setupData.CustomProperties
    End If
    Dim domain As String
    Dim siteUrl As System.Uri
    Dim windowsCredentials As String
    Dim windowsCredentialsDomain As String
    Dim windowsCredentialsUser As String
    Dim strPrefix As String

    strPrefix = GetPrefix()
    ' DEFECT 3819
    domain = CustomPropsUtil.ReadCustomProperty(setupData, strPrefix + "Domain")
    ' Unprefixed key; a missing or relative URL makes the Uri constructor throw before any field
    ' changes.
    siteUrl = New System.Uri(CustomPropsUtil.ReadCustomProperty(setupData, "Login_Site_URL"))
    windowsCredentials = CustomPropsUtil.ReadCustomProperty(setupData, strPrefix + "Windows_Credentials")
    windowsCredentialsUser = CustomPropsUtil.ReadCustomProperty(setupData, strPrefix + "Windows_Credentials_User")
    windowsCredentialsDomain = CustomPropsUtil.ReadCustomProperty(setupData, strPrefix + "Windows_Credentials_Domain")

    ' Export logins read the credentials from prefixed custom properties, and other logins from
    ' UserName and Password, matching where SaveLoginInformation writes them.
    If Me._isExportLogin Then
      '_DEFECT 3853 - runtime login info is always read from custom props
      _username = CustomPropsUtil.ReadCustomProperty(setupData, strPrefix + "Username")
      _password = CustomPropsUtil.ReadCustomProperty(setupData, strPrefix + "Password")
    Else
      If _setupData Is Nothing Then
        _username = _releaseData.UserName
        _password = _releaseData.Password
      Else
        _username = _setupData.UserName
        _password = _setupData.Password
      End If

    End If

    _domain = domain
    _siteUrl = siteUrl
    _windowsCredentialsUser = windowsCredentialsUser
    _windowsCredentialsDomain = windowsCredentialsDomain
    ' Only "1" means true; empty or any other text gives False.
    If windowsCredentials = "1" Then
      _windowsCredentials = True
    Else
      _windowsCredentials = False
    End If
    _useO365Claims = CustomPropsUtil.ReadCustomProperty(setupData, strPrefix + "Use_Office_365_Claims")
    ' Any value other than the two exact, case-sensitive modes becomes Nothing, e.g. "claim" gives
    ' Nothing.
    If (Not String.IsNullOrEmpty(_useO365Claims)) Then
      If (Not _useO365Claims.Equals("Claim") And Not _useO365Claims.Equals("Claim ADFS")) Then
        _useO365Claims = Nothing
      End If
    End If

    ' Only the exact text "True" turns the prompt on.
    If CustomPropsUtil.ReadCustomProperty(setupData, strPrefix + "Allow_Login") = "True" Then
      _loginPromptAtRelease = True
    Else
      _loginPromptAtRelease = False
    End If

    ' Freshly loaded values count as unchanged.
    _dirty = False

  End Sub


#End Region

#Region "All Debug Subs"

  ''' <summary>
  ''' Calls are compiled in only when DEBUG is defined. With encrypt False, the value is stored as
  ''' if it were already encrypted.
  ''' </summary>
  <Conditional("DEBUG")>
  Friend Sub SetUsernameDebug(ByVal value As String, ByVal encrypt As Boolean)
    If encrypt Then
      _username = _crypto.Encrypt(value)
    Else
      _username = value
    End If
  End Sub

  <Conditional("DEBUG")>
  Friend Sub SetPasswordDebug(ByVal value As String, ByVal encrypt As Boolean)
    If encrypt Then
      _password = _crypto.Encrypt(value)
    Else
      _password = value
    End If
  End Sub

  <Conditional("DEBUG")>
  Friend Sub SetDomainDebug(ByVal value As String)
    _domain = value
  End Sub

#End Region

#End Region

#End Region

#Region "Property Get Methods"

#Region "All Friend ReadOnly Properties"
  Friend ReadOnly Property IsDirty() As Boolean
    Get
      Return _dirty
    End Get
  End Property

  ''' <summary>
  ''' Returns the encrypted form; use DecryptUsername for plain text.
  ''' </summary>
  Friend ReadOnly Property Username() As String
    Get
      Return _username
    End Get
  End Property

  Friend ReadOnly Property Password() As String
    Get
      Return _password
    End Get
  End Property

  Friend ReadOnly Property Domain() As String
    Get
      Return _domain
    End Get
  End Property

  ''' <summary>
  ''' Unlike Login with arguments, this setter does not mark the object dirty.
  ''' </summary>
  Friend Property SiteUrl() As System.Uri
    Get
      Return _siteUrl
    End Get
    Set(ByVal value As System.Uri)
      _siteUrl = value
    End Set
  End Property

  Friend ReadOnly Property WindowsCredentials() As Boolean
    Get
      Return _windowsCredentials
    End Get
  End Property

  Friend ReadOnly Property WindowsCredentialsDomain() As String
    Get
      Return _windowsCredentialsDomain
    End Get
  End Property

  Friend ReadOnly Property WindowsCredentialsUser() As String
    Get
      Return _windowsCredentialsUser
    End Get
  End Property

  ''' <summary>
  ''' Only a real change of the value marks the object dirty.
  ''' </summary>
  Friend Property LoginPromptAtRelease() As Boolean
    Get
      Return _loginPromptAtRelease
    End Get
    Set(ByVal Value As Boolean)
      If Value <> _loginPromptAtRelease Then
        _dirty = True
        _loginPromptAtRelease = Value
      End If
    End Set
  End Property

  Friend ReadOnly Property Connector() As Galtarix.SharePoint.Connector.Connector
    Get
      Return _connection

    End Get
  End Property

#End Region

  ''' <summary>
  ''' Holds Nothing, "Claim" or "Claim ADFS"; Login compares against it to skip retrying the mode
  ''' that failed.
  ''' </summary>
  Public ReadOnly Property UseOffice365Claims() As String
    Get
      Return _useO365Claims
    End Get
  End Property

#End Region

End Class
