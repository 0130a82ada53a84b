' Reads the application configuration once, on first property access, and exposes a few
' profile-related switches from it. Every property getter calls InitFromConfig first, which parses
' the XML returned by ACConfig.Read, keeps its serialized form and fills the flags. Later calls
' return at once because m_bInitialized is set only at the very end. If reading or parsing throws
' before that point, the flag stays False and the next property access tries again.
Imports ACConfiguration

Public Class clsConfig
    Private m_bInitialized As Boolean
    ''' <summary>
    ''' No configuration entry sets this field, so it keeps its initial True.
    ''' </summary>
    Private m_bUseLocalDomain As Boolean = True
    Private m_bUseSidAtLogin As Boolean = True
    Private m_bUpdateDeleted As Boolean = False
    Private m_strConfigXml As String
    Private m_bCheckTokenMembership As Boolean

    Public Sub New()
        m_bInitialized = False
        m_bCheckTokenMembership = False
    End Sub
    Private Sub InitFromConfig()
        If (m_bInitialized) Then
            Return
        End If
        Dim oConfig As Galtarix.ACConfiguration.ACConfig
        oConfig = New Galtarix.ACConfiguration.ACConfig
        oConfig.Initialize("", "")
        Dim oElement As Galtarix.RENLETEC.Xml.DataElement = New Galtarix.RENLETEC.Xml.DataElement
        oElement.SetXmlString(oConfig.Read())
        m_strConfigXml = oElement.GetXmlString(False)
        Dim oUserProfilesElement As Galtarix.RENLETEC.Xml.DataElement _
            = oElement.FindSingleChildElementByName("UserProfiles")
        ' Without a UserProfiles element both flags keep their field defaults: UseSidAtLogin True
        ' and UpdateDeleted False.
        If oUserProfilesElement.IsNull() Then
        Else
            m_bUseSidAtLogin = oUserProfilesElement.GetBooleanAttribute("UseSidAtLogin")
            m_bUpdateDeleted = oUserProfilesElement.GetBooleanAttribute("UpdateDeleted")
        End If

        Try
            Dim oTokenMembershipElement As Galtarix.RENLETEC.Xml.DataElement = _
                oElement.FindSingleChildElementByName("CheckTokenMembership")
            If (oTokenMembershipElement IsNot Nothing) AndAlso (Not oTokenMembershipElement.IsNull()) Then
                Dim TokenMemberCheckEnable As String = oTokenMembershipElement.GetStringAttribute("Enable", "0")
                ' Any Enable value other than "0" turns the check on, e.g. "1" or "true". Errors
                ' while reading this element are swallowed, which leaves the flag False.
                m_bCheckTokenMembership = If(TokenMemberCheckEnable <> "0", True, False)
            End If
        Catch ex As Exception
        End Try

        m_bInitialized = True
    End Sub
    Public ReadOnly Property UseLocalDomain() As Boolean
        Get
            InitFromConfig()
            Return m_bUseLocalDomain
        End Get
    End Property

    Public ReadOnly Property UseSidAtLogin() As Boolean
        Get
            InitFromConfig()
            Return m_bUseSidAtLogin
        End Get
    End Property
    Public ReadOnly Property UpdateDeleted() As Boolean
        Get
            InitFromConfig()
            Return m_bUpdateDeleted
        End Get
    End Property
    Public ReadOnly Property ConfigXml() As String
        Get
            InitFromConfig()
            Return m_strConfigXml
        End Get
    End Property
    Public ReadOnly Property CheckTokenMembership() As Boolean
        Get
            Call InitFromConfig()
            Return m_bCheckTokenMembership
        End Get
    End Property
End Class
