' Shared helpers that locate a user's directory entry or principal, turn binary SIDs into
' "(prefix) SID" strings and back, and decide once per process whether the WinNT provider is
' configured. GetUserDirectoryEntry first tries GetUserDirectoryEntry2 and runs its own lookup
' only when that returns Nothing. Both route credentialed lookups through
' SearchUserDirectoryEntry, which escapes the account name into an LDAP filter. Single sign-on
' applies when the requested user and domain match the running process identity, or when bForceSSO
' is set; in that case the password is ignored. Most methods log their entry and exit through the
' shared m_oProfileDataLog.
Option Explicit On
Option Strict On

Imports Galtarix.PlatSDK.Interop
Imports System.DirectoryServices
Imports System.DirectoryServices.AccountManagement
Imports System.Security.Principal
Imports Galtarix.ACConfiguration
Imports Galtarix.RENLETEC.Xml
Imports Galtarix.RENLETEC.Configuration

Friend Module SharedMethods

    Public m_Encryption As New CEncryption
    ''' <summary>
    ''' Module-level log shared by the methods here; it is created once, when the module is first
    ''' used.
    ''' </summary>
    Public m_oProfileDataLog As New ProfileDataLog
    ''' <summary>
    ''' Cached result of IsUsingWinNTProvider: Nothing until the first call reads the configuration,
    ''' after which the stored value is returned without reading it again.
    ''' </summary>
    Private m_bUseWinNTProvider As Boolean?

    Public Function FormatSID(ByRef entry As DirectoryEntry) As String
        Dim byteArray As Byte() = CType(entry.Properties("objectSid").Value, Byte())

        Dim sid As New SecurityIdentifier(byteArray, 0)

        Return String.Format("({0}) {1}", entry.Parent.Path, sid.ToString)
    End Function

    ''' <summary>
    ''' Returns the account-domain part of the user's SID, which is the SID without its final
    ''' relative ID. It returns an empty string when the SID has no account domain or when reading
    ''' the property fails; errors are logged, not thrown.
    ''' </summary>
    Function GetDomainSID(userEntry As DirectoryEntry) As String
        Dim retvalue As String
        Dim sid As SecurityIdentifier

        Try
            m_oProfileDataLog.Log(-1, "GetDomainSID", "-->")
            Dim pc As PropertyValueCollection = userEntry.Properties("objectsid")
            Dim byteArray As Byte() = CType(pc(0), Byte())
            sid = New SecurityIdentifier(byteArray, 0)
            retvalue = If(sid.AccountDomainSid IsNot Nothing, sid.AccountDomainSid.ToString(), "")
            m_oProfileDataLog.Log(-1, String.Format("GetDomainSID return: {0}", retvalue), "<--")
            Return retvalue.ToString()
        Catch ex As Exception
            m_oProfileDataLog.Log(-1, String.Format("GetDomainSID Error: {0}", ex.Message), "<--")
            Return String.Empty
        End Try
    End Function

    Public Function GetDomainNameFromEntry(userEntry As DirectoryEntry) As String
        Dim retValue As String
        m_oProfileDataLog.Log(-1, "GetDomainNameFromEntry", "-->")
        Try
            Dim pc As PropertyValueCollection = userEntry.Properties("objectsid")
            Dim byteArray As Byte() = CType(pc(0), Byte())
            Dim userSid As New SecurityIdentifier(byteArray, 0)
            Dim account As NTAccount = CType(userSid.Translate(GetType(NTAccount)), NTAccount)
            Dim iSpacePos As Integer = 0
            retValue = account.ToString()
            iSpacePos = retValue.IndexOf("\")
            retValue = retValue.Substring(0, iSpacePos)
            If String.Compare(retValue, "BUILTIN", True) = 0 Then
                retValue = System.Environment.MachineName
            End If
            m_oProfileDataLog.Log(-1, String.Format("GetDomainNameFromEntry: GetDomainNameFromEntry={0}", retValue), "<--")
            Return retValue
        Catch ex As Exception
            m_oProfileDataLog.Log(Erl(), String.Format("GetDomainNameFromEntry: Exception Message={0}", ex.Message), "<--")
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Escapes the characters that are special in an LDAP search filter as a backslash plus two hex
    ''' digits, so a user name cannot change the filter's structure. For example, "a*b" becomes
    ''' "a\2ab". Null or empty input is returned unchanged.
    ''' </summary>
    Private Function EscapeLdapFilterValue(ByVal sValue As String) As String
        If String.IsNullOrEmpty(sValue) Then Return sValue

        Dim sb As New System.Text.StringBuilder
        For Each ch As Char In sValue
            Select Case ch
                Case "\"c
                    sb.Append("\5c")
                Case "*"c
                    sb.Append("\2a")
                Case "("c
                    sb.Append("\28")
                Case ")"c
                    sb.Append("\29")
                Case ChrW(0)
                    sb.Append("\00")
                Case Else
                    sb.Append(ch)
            End Select
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Searches the whole subtree under rootEntry for the first person/user object whose
    ''' sAMAccountName equals sUser and returns its DirectoryEntry, or Nothing. The credentials and
    ''' authentication type of rootEntry govern the bind, so callers pass a root built with the
    ''' credentials being tested. Bind or search errors are logged and swallowed, so Nothing means
    ''' either "not found" or "could not search".
    ''' </summary>
    Public Function SearchUserDirectoryEntry(ByRef rootEntry As DirectoryEntry, ByRef sUser As String) As DirectoryEntry
        Dim adSearcher As New DirectorySearcher(rootEntry)
        Dim oSer As SearchResult
        Dim strFilter As String = "(&((&(objectCategory=Person)(objectClass=User)))(samaccountname={0}))"
        Dim adEntry As DirectoryEntry = Nothing

        m_oProfileDataLog.Log(-1, "SearchUserDirectoryEntry", "-->")
        Try
            adSearcher.Filter = String.Format(strFilter, EscapeLdapFilterValue(sUser))
            adSearcher.SearchScope = DirectoryServices.SearchScope.Subtree
            adSearcher.ServerTimeLimit = TimeSpan.FromSeconds(90)

            oSer = adSearcher.FindOne()

            If Not IsNothing(oSer) Then
                adEntry = oSer.GetDirectoryEntry()
            End If
        Catch ex As Exception
            m_oProfileDataLog.Log(Erl(), String.Format("SearchUserDirectoryEntry: SearchUserDirectoryEntry Exception message: {0}", ex.Message), "<--")
        End Try
        ' Placed after the Try block so the searcher is disposed on both the success and the
        ' failure path.
        adSearcher.Dispose()
        m_oProfileDataLog.Log(-1, "SearchUserDirectoryEntry", "<--")
        Return adEntry
    End Function

    ''' <summary>
    ''' Finds the user's directory entry. GetUserDirectoryEntry2 is tried first, and this method
    ''' runs its own lookup only when that returns Nothing. Because GetUserDirectoryEntry2 swallows
    ''' its errors, a directory failure surfaces here: exceptions in this second pass are logged and
    ''' rethrown to the caller.
    ''' </summary>
    Public Function GetUserDirectoryEntry(ByRef sUser As String, ByRef sPassword As String, ByRef sDomain As String, Optional bForceSSO As Boolean = False) As DirectoryEntry
        Dim sUID As String = String.Format("{0}\{1}", sDomain, sUser)
        Dim dirRoot As DirectoryEntry
        Dim adEntry As DirectoryEntry = Nothing
        Dim sConnect As String = "LDAP://{0}"

        m_oProfileDataLog.Log(-1, "GetUserDirectoryEntry", "-->")
        m_oProfileDataLog.Log(String.Format("bForceSSO = {0}", bForceSSO))

        adEntry = GetUserDirectoryEntry2(sUser, sPassword, sDomain, bForceSSO)
        If Not adEntry Is Nothing Then
            m_oProfileDataLog.Log(-1, "GetUserDirectoryEntry", "<--")
            Return adEntry
        End If

        Try
            m_oProfileDataLog.Log(String.Format("[Environment.UserName, Environment.UserDomainName]={0}, {1}", System.Environment.UserName, System.Environment.UserDomainName))
            m_oProfileDataLog.Log(String.Format("[UserName, UserDomainName]={0}, {1}", sUser, sDomain))

            ' Single sign-on applies when both user and domain match the process identity
            ' (case-insensitively) or bForceSSO is set. The search then binds as the process
            ' identity and the password is not used.
            If ((String.Compare(sUser, System.Environment.UserName, True) = 0) _
                    AndAlso (String.Compare(sDomain, System.Environment.UserDomainName, True) = 0)) _
                    OrElse bForceSSO Then
                'SingleSignOn Case
                m_oProfileDataLog.Log("GetUserDirectoryEntry: For SingleSignOn")
                ' Binds to the requested domain sDomain. In the non-token-membership branch of
                ' GetUserDirectoryEntry2, the SSO search instead uses the process's own logon
                ' domain; the two differ only when bForceSSO is set for another domain.
                dirRoot = New DirectoryEntry(String.Format(sConnect, sDomain))
                adEntry = SearchUserDirectoryEntry(dirRoot, sUser)
                m_oProfileDataLog.Log(-1, If(adEntry IsNot Nothing, "GetUserDirectoryEntry=NotNothing;no password available", "GetUserDirectoryEntry=Nothing;no password available"), "<--")
                Return adEntry
            Else
                ' Tries a Secure bind first, then SSL, each with the supplied credentials. The
                ' first authentication type that both binds and finds the user wins. A wrong
                ' password simply makes SearchUserDirectoryEntry return Nothing for that attempt.
                Dim AuthTypes() As AuthenticationTypes = {AuthenticationTypes.Secure, AuthenticationTypes.SecureSocketsLayer}
                m_oProfileDataLog.Log("GetUserDirectoryEntry: For Dialog Login")

                For Each authtype As AuthenticationTypes In AuthTypes
                    dirRoot = New DirectoryEntry(String.Format(sConnect, sDomain), sUser, sPassword, authtype)
                    adEntry = SearchUserDirectoryEntry(dirRoot, sUser)
                    ' Each root is disposed after its attempt, so a failed bind does not leave a
                    ' connection behind for the next authentication type.
                    dirRoot.Dispose()
                    If Not adEntry Is Nothing Then
                        m_oProfileDataLog.Log(-1, "GetUserDirectoryEntry: GetUserDirectoryEntry=NotNothing", "<--")
                        Return adEntry
                    End If
                Next
            End If
        Catch ex As Exception
            m_oProfileDataLog.Log(Erl(), String.Format("GetUserDirectoryEntry: GetUserDirectoryEntry Error: {0},", ex.Message), "<--")
            Throw
        End Try

        m_oProfileDataLog.Log(-1, "GetUserDirectoryEntry: GetUserDirectoryEntry=Nothing", "<--")

        Return Nothing
    End Function

    ''' <summary>
    ''' Same lookup contract as GetUserDirectoryEntry, but every exception is logged and turned into
    ''' a Nothing result instead of being thrown.
    ''' </summary>
    Public Function GetUserDirectoryEntry2(ByRef sUser As String, ByRef sPassword As String, ByRef sDomain As String, Optional bForceSSO As Boolean = False) As DirectoryEntry
        Dim dirRoot As DirectoryEntry
        Dim adEntry As DirectoryEntry = Nothing
        Dim sConnect As String = "LDAP://{0}"

        m_oProfileDataLog.Log(-1, "Enter function GetUserDirectoryEntry2", "-->")
        Try
            'add logic to bypass credential for SingleSignOn Case
            If ((String.Compare(sUser, System.Environment.UserName, True) = 0) _
                    AndAlso (String.Compare(sDomain, System.Environment.UserDomainName, True) = 0)) _
                    OrElse bForceSSO Then
                'SingleSignOn Case
                adEntry = Nothing
                ' With CheckTokenMembership configured, the lookup goes through AccountManagement
                ' against the current domain as the process identity, matching by sAMAccountName.
                ' The underlying DirectoryEntry is returned only when the found principal's store
                ' object is one.
                If g_oConfig.CheckTokenMembership Then
                    m_oProfileDataLog.Log("GetUserDirectoryEntry2: For SingleSignOn with CheckTokenMembership=True")
                    'might have performance hit here
                    Dim pc As PrincipalContext = New PrincipalContext(ContextType.Domain)
                    Dim uPrincipal As UserPrincipal = New UserPrincipal(pc)

                    uPrincipal.SamAccountName = sUser
                    Dim ps As PrincipalSearcher = New PrincipalSearcher(uPrincipal)
                    Dim findPrincipal As Principal = ps.FindOne()

                    If findPrincipal IsNot Nothing Then
                        adEntry = TryCast(findPrincipal.GetUnderlyingObject(), DirectoryEntry)
                    End If
                    ps.Dispose()
                    pc.Dispose()
                Else
                    ' Otherwise it searches the process's own logon domain, not sDomain, with the
                    ' same escaped person/user filter that SearchUserDirectoryEntry uses.
                    Dim adSearcher As New DirectorySearcher(New DirectoryEntry(String.Format("LDAP://{0}", System.Environment.UserDomainName)))
                    Dim oSer As SearchResult = Nothing
                    m_oProfileDataLog.Log("GetUserDirectoryEntry2: For SingleSignOn")
                    adSearcher.Filter = String.Format("(&((&(objectCategory=Person)(objectClass=User)))(samaccountname={0}))", EscapeLdapFilterValue(sUser))
                    adSearcher.SearchScope = SearchScope.Subtree
                    adSearcher.ServerTimeLimit = TimeSpan.FromSeconds(90)
                    ' Only these attributes are requested, and SizeLimit 1 stops the server after
                    ' the first match, so Item(0) is the only result.
                    adSearcher.PropertiesToLoad.Add("cn")
                    adSearcher.PropertiesToLoad.Add("sAMAccountName")
                    adSearcher.PropertiesToLoad.Add("displayName")
                    adSearcher.PropertiesToLoad.Add("fullName")
                    adSearcher.PropertiesToLoad.Add("description")
                    adSearcher.SizeLimit = 1

                    ' Using disposes the result collection, which FindAll requires in order to
                    ' release its resources.
                    Using oSearchResults As SearchResultCollection = adSearcher.FindAll()

                        If oSearchResults.Count > 0 Then
                            adEntry = oSearchResults.Item(0).GetDirectoryEntry()
                        End If
                    End Using
                End If
                m_oProfileDataLog.Log(-1, If(adEntry IsNot Nothing, "GetUserDirectoryEntry2 return NotNothing: no password available", "GetUserDirectoryEntry2 return Nothing: no password available"), "")

                Return adEntry
            End If

            ' Credential path, identical to the dialog-login loop in GetUserDirectoryEntry: Secure
            ' first, then SSL, returning the first match.
            Dim AuthTypes() As AuthenticationTypes = {AuthenticationTypes.Secure, AuthenticationTypes.SecureSocketsLayer}
            Dim rootEntry As DirectoryEntry = Nothing
            m_oProfileDataLog.Log("GetUserDirectoryEntry2: For Dialog Login")

            For Each authtype As AuthenticationTypes In AuthTypes
                dirRoot = New DirectoryEntry(String.Format(sConnect, sDomain), sUser, sPassword, authtype)
                adEntry = SearchUserDirectoryEntry(dirRoot, sUser)
                dirRoot.Dispose()
                If Not adEntry Is Nothing Then
                    m_oProfileDataLog.Log(-1, "GetUserDirectoryEntry2 return NotNothing ", "<--")
                    Return adEntry
                End If
            Next

        Catch ex As Exception
            m_oProfileDataLog.Log(-1, String.Format("Exit function GetUserDirectoryEntry2 Error: {0},", ex.Message), "<--")
        End Try
        m_oProfileDataLog.Log(-1, "GetUserDirectoryEntry2 Return=Nothing", "<--")
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the AccountManagement principal for a user, or Nothing after logging a failure. A
    ''' domain equal to the machine name (case-insensitively) selects the local machine store, and
    ''' any other domain selects the domain store; e.g. sDomain "WS01" on machine "ws01" uses
    ''' ContextType.Machine. In the SSO case, the principal of the current thread's user is returned
    ''' and the password is not used.
    ''' </summary>
    Public Function GetUserPrincipal(ByVal sDomain As String, ByVal sUserName As String, ByVal sPassword As String, Optional bForceSSO As Boolean = False) As UserPrincipal
        Dim mUser As UserPrincipal = Nothing
        m_oProfileDataLog.Log(-1, "GetUserPrincipal", "-->")
        Try
            Dim mContext As PrincipalContext
            Dim mContextType As ContextType = If(String.Compare(System.Environment.MachineName, sDomain, True) = 0, ContextType.Machine, ContextType.Domain)

            'add logic to bypass credential for SingleSignOn Case
            If ((String.Compare(sUserName, System.Environment.UserName, True) = 0) AndAlso (String.Compare(sDomain, System.Environment.UserDomainName, True) = 0)) _
                    OrElse bForceSSO Then
                'SingleSignOn Case
                mUser = UserPrincipal.Current
            Else
                mContext = New PrincipalContext(mContextType, sDomain, sUserName, sPassword)
                ' FindByIdentity returns Nothing when the store has no account with this
                ' sAMAccountName.
                mUser = UserPrincipal.FindByIdentity(mContext, IdentityType.SamAccountName, sUserName)
            End If
        Catch ex As Exception
            m_oProfileDataLog.Log(Erl(), String.Format("GetUserPrincipal: Error: {0},", ex.Message), "")
        End Try
        m_oProfileDataLog.Log(-1, "GetUserPrincipal", "<--")
        Return mUser
    End Function


    Public Function FormatSIDWinNT(ByRef entry As DirectoryEntry) As String
        Dim byteArray As Byte() = CType(entry.Properties("objectSid").Value, Byte())

        Dim sid As New SecurityIdentifier(byteArray, 0)

        Return String.Format("(WinNT://{0}) {1}", GetDomainNameFromEntry(entry), sid.ToString)
    End Function

    ''' <summary>
    ''' Same output format as FormatSID, but the SID bytes come from the caller instead of the
    ''' entry's objectSid property.
    ''' </summary>
    Public Function FormatSIDFromByteArray(ByVal entry As DirectoryEntry, ByVal byArray As Byte()) As String
        Dim sid As New SecurityIdentifier(byArray, 0)

        Return String.Format("({0}) {1}", entry.Parent.Path, sid.ToString)
    End Function

    ''' <summary>
    ''' Same output format as FormatSIDWinNT, with the SID bytes supplied by the caller.
    ''' </summary>
    Public Function FormatSIDFromByteArrayWinNT(ByVal entry As DirectoryEntry, ByVal byArray As Byte()) As String
        Dim sid As New SecurityIdentifier(byArray, 0)

        Return String.Format("(WinNT://{0}) {1}", GetDomainNameFromEntry(entry), sid.ToString)
    End Function

    Public Function FormatLocalSID(ByRef strName As String) As String
        Return String.Format("{0}\{1} (local)", System.Environment.MachineName, strName)
    End Function

    Public Function GetSIDFromString(ByRef strContain As String) As String
        Dim strID As String = String.Empty
        Dim iPos As Integer

        strID = strContain.Trim
        If Not String.IsNullOrEmpty(strID) AndAlso strID.Chars(0) = "(" Then
            iPos = strID.IndexOf(")")
            Return strID.Substring(iPos + 1).Trim
        Else
            Return strID
        End If
    End Function

    Public Sub ExtractUserID(ByVal strID As String, ByRef strDomain As String, ByRef strUserName As String)
        Dim strField As String() = strID.Split("\"c)

        strDomain = strField(0)
        strUserName = strField(1)
    End Sub

    ''' <summary>
    ''' Translates a SID to its "DOMAIN\account" name. Translate throws IdentityNotMappedException
    ''' when the SID cannot be resolved.
    ''' </summary>
    Public Function GetADPath(ByVal sID As SecurityIdentifier) As String
        Dim oNTAccounts As NTAccount = CType(sID.Translate(GetType(NTAccount)), NTAccount)

        Return oNTAccounts.ToString()
    End Function

    ''' <summary>
    ''' Fills the structure from Environment.OSVersion rather than from a native call. It always
    ''' returns True and always reports product type 1, so GetOSVersion picks the client name for
    ''' 6.x versions.
    ''' </summary>
    Private Function GetVersionEx(ByRef osVersionInfo As OSVERSIONINFOEX) As Boolean
        ' The version of the system this runs on; it is a workstation (product type 1).
        Dim oVersion As Version = Environment.OSVersion.Version
        osVersionInfo.dwMajorVersion = oVersion.Major
        osVersionInfo.dwMinorVersion = oVersion.Minor
        osVersionInfo.dwBuildNumber = oVersion.Build
        osVersionInfo.dwPlatformId = CInt(Environment.OSVersion.Platform)
        osVersionInfo.szCSDVersion = Environment.OSVersion.ServicePack
        osVersionInfo.wProductType = 1
        Return True
    End Function

    ''' <summary>
    ''' Managed layout of the Windows version-information structure. Only the size, version,
    ''' platform, service-pack string and product-type fields are set here.
    ''' </summary>
    Private Structure OSVERSIONINFOEX
        Public dwOSVersionInfoSize As Integer
        Public dwMajorVersion As Integer
        Public dwMinorVersion As Integer
        Public dwBuildNumber As Integer
        Public dwPlatformId As Integer
        <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=128)> _
        Public szCSDVersion As String
        Public wServicePackMajor As Short
        Public wServicePackMinor As Short
        Public wSuiteMask As Short
        Public wProductType As Byte
        Public wReserved As Byte
    End Structure


    ''' <summary>
    ''' Maps the reported version to the short name that IsUsingWinNTProvider compares with the
    ''' configured OS attribute. Only platform id 2 (PlatformID.Win32NT) with major version 5 or 6
    ''' and minor version 0 to 2 gets a name; anything else returns an empty string. For 6.x the
    ''' server name is the default, and product type 1 switches it to the client name, e.g. 6.1 with
    ''' type 1 gives "Win7".
    ''' </summary>
    Public Function GetOSVersion() As String
        Dim strVersion As String = String.Empty
        Dim MajorVer, MinorVer As Integer
        Dim osv As OSVERSIONINFOEX = New OSVERSIONINFOEX
        Dim platform As Byte

        osv.dwOSVersionInfoSize = System.Runtime.InteropServices.Marshal.SizeOf(GetType(OSVERSIONINFOEX))
        If GetVersionEx(osv) Then
            If osv.dwPlatformId = 2 Then
                platform = osv.wProductType
                MajorVer = osv.dwMajorVersion
                MinorVer = osv.dwMinorVersion
                Select Case MajorVer
                    Case 5
                        Select Case MinorVer
                            Case 0
                                strVersion = "Win2k"
                            Case 1
                                strVersion = "WinXP"
                            Case 2
                                strVersion = "Win2k3"
                        End Select
                    Case 6
                        Select Case MinorVer
                            Case 0
                                strVersion = "Win2k8"
                                If platform = &H1S Then
                                    strVersion = "Vista"
                                End If
                            Case 1
                                strVersion = "Win2k8"
                                If platform = &H1S Then
                                    strVersion = "Win7"
                                End If
                            Case 2
                                strVersion = "Win2012"
                                If platform = &H1S Then
                                    strVersion = "Win8"
                                End If
                        End Select
                End Select
            End If
        End If
        Return strVersion
    End Function
    ''' <summary>
    ''' Decides from the Authentication element of the configuration whether the WinNT provider is
    ''' in use, and caches the answer in m_bUseWinNTProvider. The result stays False when the
    ''' element is missing or null, or when its Provider attribute is not "WinNT"
    ''' (case-insensitive).
    ''' </summary>
    Public Function IsUsingWinNTProvider() As Boolean
        Dim strProvider As String
        Dim strWorkstationID As String
        Dim strOSVersion As String
        Dim strCurrentOS As String
        Dim strCurrentStationID As String

        If Not m_bUseWinNTProvider.HasValue Then
            ' Set before the configuration is read. Because of this, an exception while reading
            ' still leaves False cached, and later calls return False without reading again.
            m_bUseWinNTProvider = False

            Dim oACConfig As New ACConfig

            oACConfig.Initialize(String.Empty, String.Empty)

            Dim strConfig As String = oACConfig.Read()
            Dim rootDE As DataElement = New DataElement
            Dim authDE As DataElement

            rootDE.SetXmlString(strConfig)
            authDE = rootDE.FindSingleChildElementByName("Authentication")
            If (Not authDE Is Nothing) AndAlso (Not authDE.IsNull) Then
                strProvider = authDE.GetStringAttribute("Provider")
                strWorkstationID = authDE.GetStringAttribute("WorkstationID")
                strOSVersion = authDE.GetStringAttribute("OS")
                If String.Compare(strProvider, "WinNT", True) = 0 Then
                    strCurrentOS = GetOSVersion()
                    ' Station IDs are compared in upper case, so the configured list is
                    ' upper-cased below to match.
                    strCurrentStationID = AscentInfo.StationIDRaw.ToUpper

                    'If OS attrib not defined for both 7.2 and 8.0, it is upgrading from 7.2
                    If String.IsNullOrEmpty(strOSVersion) Then
                        If String.IsNullOrEmpty(strWorkstationID) Then
                            m_bUseWinNTProvider = True
                        Else
                            strWorkstationID = strWorkstationID.ToUpper
                            Dim astrWorkstationIDList() = strWorkstationID.Split(","c)
                            m_bUseWinNTProvider = astrWorkstationIDList.Contains(strCurrentStationID)
                        End If
                    Else
                        If String.IsNullOrEmpty(strWorkstationID) Then
                            m_bUseWinNTProvider = (String.Compare(strOSVersion, strCurrentOS, True) = 0)
                        Else
                            strWorkstationID = strWorkstationID.ToUpper
                            Dim astrWorkstationIDList() = strWorkstationID.Split(","c)

                            m_bUseWinNTProvider = astrWorkstationIDList.Contains(strCurrentStationID) AndAlso (String.Compare(strOSVersion, strCurrentOS, True) = 0)
                        End If
                    End If
                End If
            End If
        End If

        Return m_bUseWinNTProvider.Value
    End Function

#Region "Console Functions"

#End Region

#Region "Constant"

    Private Const conMultiUserEdit As Int16 = 3197
    Private Const conRecordLocked1 As Int16 = 3186
    Private Const conRecordLocked2 As Int16 = 3260

    Public Const ADMIN_PROFILE_KEY As Int16 = 1
    Public Const ADMIN_PWD As String = ""
    Public Const ID_ADMIN_USERID As Int16 = 1
    Public Const ID_ADMIN_NAME As Int16 = 2
    Public Const ID_ADMIN_DESC As Int16 = 3

    Public Const EVERYONE_PROFILE_KEY As Int16 = 2
    Public Const ID_EVERYONE_NAME As Int16 = 4
    Public Const ID_EVERYONE_DESC As Int16 = 5

    Public Const NONEPROFILE_KEY As Int16 = 0
    Public Const ID_NONEPROFILE_NAME As Int16 = 6
    Public Const ID_NONEPRFILE_DESC As Int16 = 7

    Public Const NO_PAR As Int16 = -99


    '// Error Number Constants
    Public Const ERR_CUM As Integer = 50001
    Public Const ERR_GET_CURRENT_NET_USER As Integer = 50002
    Public Const ERR_GET_LOCAL_DOMAIN_NAME As Integer = 50003

#End Region
End Module
