' Holds the eDocs login settings (user name, password, library and whether to prompt for login at
' release) for either a setup or a release run. Each constructor stores one data source, builds an
' AscentDataCrypto over it and takes the shared connector instance. LoadLoginInformation then
' fills the fields, decrypting the credentials, from the setup data when it is present and
' otherwise from the release data. Connect records any changed values and tries the connection,
' turning a failure into a LoginException. SaveLoginInformation writes the current values back,
' encrypting the credentials, and uses only the setup data.
Imports Galtarix.eDocs.Connector
Imports Galtarix.eDocs.ConnectorInterface
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.TAPCommon.TAPEncryption

Partial Public Class Login
    Private m_oSetupData As IReleaseSetupDataNet
    Private m_oCrypto As AscentDataCrypto
    ''' <summary>
    ''' Shared instance from Connector.GetInstance, also exposed through the Connector property and
    ''' used both to list libraries and to connect.
    ''' </summary>
    Private m_oConnection As Connector.Connector
#Region "Variables"
    Private m_strUsername As String
    Private m_strPassword As String
    Private m_strLibrary As String
    Private m_bLoginPromptAtRelease As Boolean
    ''' <summary>
    ''' Set whenever LoginPromptAtRelease or Connect changes a stored value; nothing in this class
    ''' clears it.
    ''' </summary>
    Private m_bIsDirty As Boolean
    ''' <summary>
    ''' True when built from setup data, False when built from release data.
    ''' </summary>
    Private b_isSetup As Boolean
#End Region

#Region "Properties"
    Friend ReadOnly Property Username() As String
        Get
            Return m_strUsername
        End Get
    End Property

    Friend ReadOnly Property Password() As String
        Get
            Return m_strPassword
        End Get
    End Property

    Friend ReadOnly Property Library() As String
        Get
            Return m_strLibrary
        End Get
    End Property

    Friend ReadOnly Property Connector() As ConnectorInterface.IConnector
        Get
            Return m_oConnection
        End Get
    End Property

#End Region

#Region "Construction/Finalization"
    ''' <summary>
    ''' Initializes the instance when running the module in Galtarix setup.
    ''' </summary>
    ''' <param name="setupData">The setup data.</param>
    Friend Sub New(ByVal setupData As IReleaseSetupDataNet)
        ' The release constructor leaves m_oSetupData as Nothing, which is how
        ' LoadLoginInformation tells the two modes apart.
        m_oSetupData = setupData

        m_oCrypto = New AscentDataCrypto(setupData)
        isEnhancedEncryptoForDecryption()

        m_oConnection = Galtarix.eDocs.Connector.Connector.GetInstance()
        b_isSetup = True
    End Sub

    ''' <summary>
    ''' Initializes the instance when running the module in Galtarix release.
    ''' </summary>
    ''' <param name="releaseData">The release data.</param>
    Friend Sub New(ByVal releaseData As IReleaseDataNet)
        m_oReleaseData = releaseData

        m_oCrypto = New AscentDataCrypto(releaseData)
        isEnhancedEncryptoForDecryption()

        m_oConnection = Galtarix.eDocs.Connector.Connector.GetInstance()
        b_isSetup = False
    End Sub

#End Region

#Region "Login Control Imports"

    Friend Property LoginPromptAtRelease() As Boolean
        Get
            Return m_bLoginPromptAtRelease
        End Get
        Set(ByVal value As Boolean)
            ' Only a real change marks the object dirty; setting True when the value is already
            ' True leaves m_bIsDirty untouched.
            If value = m_bLoginPromptAtRelease Then
                Return
            End If

            m_bIsDirty = True
            m_bLoginPromptAtRelease = value
        End Set
    End Property

    Private _DecryptUsername As String
    Public Property DecryptUsername() As String
        Get
            Return _DecryptUsername
        End Get
        Set(value As String)
            _DecryptUsername = value

        End Set
    End Property

    Public Sub LoadLoginInformation()
        Dim customProps As CustomPropertiesAdapter
        If m_oSetupData Is Nothing Then
            customProps = m_oReleaseData.CustomProperties
            isEnhancedEncryptoForDecryption()
            m_strUsername = CType(IIf(Not m_oCrypto Is Nothing, m_oCrypto.Decrypt(m_oReleaseData.UserName), m_oReleaseData.UserName), String)
            m_strPassword = CType(IIf(Not m_oCrypto Is Nothing, m_oCrypto.Decrypt(m_oReleaseData.Password), m_oReleaseData.Password), String)
        Else
            customProps = m_oSetupData.CustomProperties
            isEnhancedEncryptoForDecryption()
            m_strUsername = CType(IIf(Not m_oCrypto Is Nothing, m_oCrypto.Decrypt(m_oSetupData.UserName), m_oSetupData.UserName), String)
            m_strPassword = CType(IIf(Not m_oCrypto Is Nothing, m_oCrypto.Decrypt(m_oSetupData.Password), m_oSetupData.Password), String)
        End If

        ' The key "Libary" must match the one SaveLoginInformation writes, or a saved library is
        ' not read back.
        m_strLibrary = CustomPropsUtil.ReadCustomProperty(customProps, "Libary")
        ' Only the exact text "True" turns the prompt on; any other text, such as "true" or "",
        ' gives False, which matches the "True"/"False" pair that the save writes.
        m_bLoginPromptAtRelease = (CustomPropsUtil.ReadCustomProperty(customProps, "AllowLogin") = "True")


    End Sub

    Public Sub SaveLoginInformation()
        Try

            isEnhancedEncryptoForEncryption()
            ' Credentials are stored encrypted, matching the Decrypt calls in
            ' LoadLoginInformation.
            m_oSetupData.UserName = CType(IIf(Not m_oCrypto Is Nothing, m_oCrypto.Encrypt(Username), Username), String)
            m_oSetupData.Password = CType(IIf(Not m_oCrypto Is Nothing, m_oCrypto.Encrypt(Password), Password), String)

            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Libary", Library)
            If LoginPromptAtRelease Then
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "AllowLogin", "True")
            Else
                CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "AllowLogin", "False")
            End If

            ' Runs after all values are written. Any exception on the way is logged rather than
            ' rethrown, so the caller sees no failure.
            m_oCrypto.SaveObjectID()

        Catch ex As Exception
            Logger.Log(ex.Message, True, Logger.TraceLevel.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Gets a list of the available eDocs libraries.
    ''' </summary>
    Public Function GetDomainList() As List(Of IBackendLibrary)
        Return m_oConnection.GetAllLibraries()
    End Function
#End Region

#Region "Auxiliaries"
    ''' <summary>
    ''' The fields are updated before connecting, so a failed attempt still leaves the new values
    ''' stored and the object dirty. String.Equals is case-sensitive, so "Admin" against "admin"
    ''' counts as a change.
    ''' </summary>
    Friend Sub Connect(ByVal username As String, ByVal password As String, ByVal library As String)
        'Dirty
        If Not username.Equals(m_strUsername) Then
            m_strUsername = username
            m_bIsDirty = True
        End If

        If Not password.Equals(m_strPassword) Then
            m_strPassword = password
            m_bIsDirty = True
        End If

        If Not library.Equals(m_strLibrary) Then
            m_strLibrary = library
            m_bIsDirty = True
        End If

        Try
            Dim bRes As Boolean = m_oConnection.Connect(username, password, library)
            If Not bRes Then
                Dim strErrorMessage As String = String.Empty
                ' Authentication failures get fixed resource text. Other failures use the
                ' connector exception's message or, when that is empty, NotAbleToLogin formatted
                ' with the library name.
                If TypeOf m_oConnection.CurrentException Is IAuthenticationException Then
                    strErrorMessage = My.Resources.UnableToAuthenticate
                Else
                    strErrorMessage = m_oConnection.CurrentException.Message

                    If String.IsNullOrEmpty(strErrorMessage) Then
                        strErrorMessage = String.Format(My.Resources.NotAbleToLogin, library)
                    End If
                End If

                ' The connector's exception is kept as the inner exception so callers can inspect
                ' the underlying cause.
                Throw New LoginException(strErrorMessage.Trim, m_oConnection.CurrentException)
            End If
        Catch ex As Exception
            ' A bare Throw keeps the original stack trace, so LoginException and any connector
            ' exception reach the caller unchanged.
            Throw
        End Try
    End Sub

    Private Sub isEnhancedEncryptoForDecryption()
        ' AscentDataCrypto (029) has a single encryption mode, so there is no mode to choose.
    End Sub
    Private Sub isEnhancedEncryptoForEncryption()
        ' AscentDataCrypto (029) has a single encryption mode, so there is no mode to choose.
    End Sub

#End Region

End Class
