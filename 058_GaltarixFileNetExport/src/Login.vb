Imports Galtarix.FileNet.ConnectorInterface
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.TAPCommon.TAPEncryption

''' <summary>
''' The content engine login of a release setup: the web service URL, the user and password (kept
''' encrypted, as they are stored; the connector decrypts them) and whether release may ask again.
''' </summary>
Public Class Login
    Private m_oSetupData As IReleaseSetupDataNet
    Private m_oReleaseData As IReleaseDataNet
    Private m_oCrypto As AscentDataCrypto
    Private m_oConnector As IConnector
    Private m_strSiteUrl As String = String.Empty
    Private m_strUsername As String = String.Empty
    Private m_strPassword As String = String.Empty
    Private m_bLoginPromptAtRelease As Boolean

    Public Sub New(ByVal setupData As IReleaseSetupDataNet)
        m_oSetupData = setupData
        m_oCrypto = New AscentDataCrypto(setupData)
    End Sub

    Public Sub New(ByVal releaseData As IReleaseDataNet)
        m_oReleaseData = releaseData
        m_oCrypto = New AscentDataCrypto(releaseData)
    End Sub

    Public ReadOnly Property SiteUrl As String
        Get
            Return m_strSiteUrl
        End Get
    End Property

    ''' <summary>The user name, encrypted.</summary>
    Public ReadOnly Property Username As String
        Get
            Return m_strUsername
        End Get
    End Property

    ''' <summary>The password, encrypted.</summary>
    Public ReadOnly Property Password As String
        Get
            Return m_strPassword
        End Get
    End Property

    Public ReadOnly Property DecryptedUsername As String
        Get
            Return If(m_strUsername = "", "", m_oCrypto.Decrypt(m_strUsername))
        End Get
    End Property

    Public Property LoginPromptAtRelease As Boolean
        Get
            Return m_bLoginPromptAtRelease
        End Get
        Set(ByVal value As Boolean)
            m_bLoginPromptAtRelease = value
        End Set
    End Property

    ''' <summary>The connector the last successful Connect logged in with.</summary>
    Public ReadOnly Property Connector As IConnector
        Get
            Return m_oConnector
        End Get
    End Property

    Private ReadOnly Property CustomProperties As CustomPropertiesAdapter
        Get
            Return If(m_oSetupData Is Nothing, m_oReleaseData.CustomProperties, m_oSetupData.CustomProperties)
        End Get
    End Property

    Public Sub LoadLoginInformation()
        If m_oSetupData Is Nothing Then
            m_strUsername = m_oReleaseData.UserName
            m_strPassword = m_oReleaseData.Password
        Else
            m_strUsername = m_oSetupData.UserName
            m_strPassword = m_oSetupData.Password
        End If
        m_strSiteUrl = CustomPropsUtil.ReadCustomProperty(CustomProperties, "Site_URL")
        m_bLoginPromptAtRelease = CustomPropsUtil.ReadCustomProperty(CustomProperties, "Allow_Login") = "True"
    End Sub

    Public Sub SaveLoginInformation()
        m_oSetupData.UserName = m_strUsername
        m_oSetupData.Password = m_strPassword
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Site_URL", m_strSiteUrl)
        CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Allow_Login", If(m_bLoginPromptAtRelease, "True", "False"))
        m_oCrypto.SaveObjectID()
    End Sub

    ''' <summary>
    ''' Logs in with a new connector; on failure throws a LoginException whose failure type tells
    ''' a refused user from an unreachable service.
    ''' </summary>
    Public Sub Connect(ByVal siteUrl As String, ByVal username As String, ByVal password As String)
        Dim timeout As Integer
        If Not Integer.TryParse(CustomPropsUtil.ReadCustomProperty(CustomProperties, "CP_EXECTION_TIMEOUT"), timeout) Then timeout = 90
        Dim connector As New Connector.Connector(m_oCrypto, timeout)
        Dim encryptedUser As String = m_oCrypto.Encrypt(username)
        Dim encryptedPassword As String = m_oCrypto.Encrypt(password)
        If Not connector.Connect(siteUrl, encryptedUser, encryptedPassword) Then
            If TypeOf connector.CurrentException Is IAuthenticationException Then
                Throw New LoginException(My.Resources.LoginInvalidUserPassword, Constants.LoginFailureType.Unauthorized)
            End If
            Throw New LoginException(String.Format(My.Resources.NotAbleToLogin, siteUrl) & " " & connector.CurrentException.Message, Constants.LoginFailureType.ConnectionTarget)
        End If
        m_oConnector = connector
        m_strSiteUrl = siteUrl
        m_strUsername = encryptedUser
        m_strPassword = encryptedPassword
    End Sub
End Class
