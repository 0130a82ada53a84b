Imports Galtarix.Documentum.ConnectorInterface
Imports Galtarix.TAPCommon.TAPEncryption
Imports Galtarix.Documentum.Connector
Imports Galtarix.TAPCommon.TAPLib


Public Class Login


    ''' <summary>
    ''' Exactly one of _setupData and _releaseData is set. It depends on which constructor ran.
    ''' </summary>
    Friend Sub New(ByVal setupData As IReleaseSetupDataNet)
        _setupData = setupData
        _crypto = New AscentDataCrypto(setupData)
        _connection = New Connector.Connector(_crypto)
    End Sub

    Friend Sub New(ByVal releaseData As IReleaseDataNet)
        _releaseData = releaseData
        _crypto = New AscentDataCrypto(releaseData)
        _connection = New Connector.Connector(_crypto)
    End Sub

    ''' <summary>
    ''' Returns true if the settings have been modified, false otherwise
    ''' </summary>
    Friend ReadOnly Property IsDirty() As Boolean
        Get
            Return _dirty
        End Get
    End Property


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
    Friend ReadOnly Property Docbase() As String
        Get
            Return _docbase
        End Get
    End Property
    Friend ReadOnly Property SiteUrl() As Uri
        Get
            Return _siteUrl
        End Get
    End Property
    Friend Property LoginPromptAtRelease() As Boolean
        Get
            Return _loginPromptAtRelease
        End Get
        Set(ByVal value As Boolean)
            If value <> _loginPromptAtRelease Then
                _dirty = True
                _loginPromptAtRelease = value
            End If
        End Set
    End Property
    Friend ReadOnly Property Connector() As IConnector
        Get
            Return _connection
        End Get
    End Property

    ''' <summary>
    ''' Decrypts the encrypted username used for logging in to the Documentum instance
    ''' </summary>
    ''' <returns>The decrypted Username string, or an empty string if no username is set</returns>
    Friend Function DecryptUsername() As String
        ' Empty or unset usernames return empty without calling Decrypt.
        If String.IsNullOrEmpty(_username) = True Then Return String.Empty
        Return _crypto.Decrypt(_username)
    End Function

    ''' <summary>
    ''' Gives this profile login credentials, optionally encrypting them, and validates them
    ''' </summary>
    Friend Sub SetCredentials(ByVal username As String, ByVal password As String, ByVal docbase As String, ByVal siteURL As Uri, Optional ByVal bRequiredEncrypt As Boolean = True)
        Dim decUsername As String = DecryptUsername()
        Dim must_dirty As Boolean = False
        Dim must_assign_username As Boolean = False

        ' A case-only change to the username updates the stored value without marking the settings
        ' dirty. Any other change does mark them dirty. The comparison is against the decrypted
        ' stored name, because _username holds the encrypted form.
        If username.Equals(decUsername, StringComparison.CurrentCultureIgnoreCase) = False Then
            'at this time, we want to know if the name is changed 
            must_dirty = True
        Else
            If username.Equals(decUsername, StringComparison.CurrentCulture) = False Then 'if perhaps the case has been changed
                must_assign_username = True
            End If
        End If

        If bRequiredEncrypt Then
            username = _crypto.Encrypt(username)
            password = _crypto.Encrypt(password)
        End If

        _docbase = docbase

        If must_dirty Then 'if we have to dirty
            _username = username
            _dirty = True
        ElseIf must_assign_username Then 'if perhaps the case has been changed
            _username = username
        End If

        ' When encryption is requested, this compares the encrypted password with the stored one.
        If password <> _password Then
            _password = password
            _dirty = True
        End If
        ' siteURL must not be Nothing, or this call throws. The same applies to username in the
        ' comparisons above.
        If siteURL.Equals(_siteUrl) = False Then
            _siteUrl = siteURL
            _dirty = True
        End If
        ' Fields and the dirty flag are updated before validation. A failed login throws
        ' LoginException, but the new values and dirty state stay in place.
        ValidateCredentials()
    End Sub

    ''' <summary>
    ''' Validates the login credentials by attempting to connect
    ''' </summary>
    Friend Sub ValidateCredentials()
        ' Every failure reaches the caller as LoginException. Only connection-target and
        ' authorization failures name the offending item in the message.
        Try
            _connection.Connect(_username, _password, _docbase, _siteUrl, True)
        Catch ex As ConnectionTargetException
            Dim ex2 As String = String.Format(My.Resources.RES_MSG_LOGIN_FAILED, ex.OffendingItemName)
            Throw New LoginException(ex2, ex)
        Catch ex As UnauthorizedException
            Dim ex2 As String = String.Format(My.Resources.RES_MSG_LOGIN_FAILED, ex.OffendingItemName)
            Throw New LoginException(ex2, ex)
        Catch ex As Exception
            Dim ex2 As String = String.Format(My.Resources.RES_MSG_LOGIN_FAILED, "")
            Throw New LoginException(ex2, ex)
        End Try
    End Sub


    Public Sub LoadLoginInformation()
        Dim customProperties As Galtarix.TAPCommon.TAPLib.CustomPropertiesAdapter
        Dim ascentPassword As String
        If _setupData Is Nothing Then
            'We are in release. Logging in using release data
            customProperties = _releaseData.CustomProperties
            _username = _releaseData.UserName
            _password = _releaseData.Password
        Else
            'Setup: logging in using setup data
            customProperties = _setupData.CustomProperties
            _username = _setupData.UserName
            ascentPassword = _setupData.Password
            _passSave = CBool(Galtarix.TAPCommon.TAPLib.CustomPropsUtil.ReadCustomProperty(customProperties, "SavePassword"))
            ' In setup, the stored password is loaded only if SavePassword is set. Otherwise
            ' _password keeps its previous value. Release always loads it.
            If _passSave Then
                _password = ascentPassword
            End If
        End If
        _docbase = Galtarix.TAPCommon.TAPLib.CustomPropsUtil.ReadCustomProperty(customProperties, "Docbase")
        ' An empty or malformed Site Url value makes the Uri constructor throw.
        _siteUrl = New Uri(Galtarix.TAPCommon.TAPLib.CustomPropsUtil.ReadCustomProperty(customProperties, "Site Url"))
    End Sub

    Friend Sub SaveLoginInformation()
        ' Only the setup constructor sets _setupData, so saving from a release instance fails
        ' here. Every exception is logged and passed on, for the caller to report and cancel.
        Try
            _setupData.UserName = Username
            _crypto.SaveObjectID()
            _setupData.Password = Password
            Galtarix.TAPCommon.TAPLib.CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, "SavePassword", CStr(_passSave))
            Galtarix.TAPCommon.TAPLib.CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, "Docbase", Docbase)
            ' The URL is written as AbsoluteUri, the form that LoadLoginInformation parses back.
            Galtarix.TAPCommon.TAPLib.CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, "Site Url", SiteUrl.AbsoluteUri)
            _setupData.Apply()
        Catch ex As Exception
            Galtarix.TAPCommon.TAPLib.Logger.Log(ex.ToString, False, Galtarix.TAPCommon.TAPLib.Logger.TraceLevel.Error)
            Throw
        End Try
    End Sub

#Region "Private Fields"
    Private _username As String
    Private _password As String
    Private _docbase As String
    Private _domain As String
    Private _siteUrl As Uri
    Private _loginPromptAtRelease As Boolean
    Private _passSave As Boolean

    Private _connection As Connector.Connector

    ''' <summary>
    ''' True if the settings have been modified
    ''' </summary>
    Private _dirty As Boolean
    Private _crypto As AscentDataCrypto
    'setupData and releaseData are mutually exclusive
    Private _setupData As IReleaseSetupDataNet
    Private _releaseData As IReleaseDataNet
#End Region

End Class
