Imports System.IO
Imports System.Security.Cryptography
Imports System.DirectoryServices
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Security.Principal
Imports System.DirectoryServices.AccountManagement
Imports Galtarix.Collection
Imports Galtarix.PlatSDK
Imports Galtarix.ACSBST
Imports BCDBCom

''' <summary>
''' Manages user and group profiles, their rights and the current logon on top of a BatchCatDBClient
''' connection, and links those profiles to Windows or directory accounts. A session starts through
''' Validate_User, SingleSignOn or Load, which fill the CurrentUser state that the property getters
''' and HasRight read and Logout clears. A directory login works in a fixed order: it finds the
''' account's domain in the in-memory domain list built by InitUserProfilesNetworkData, looks the
''' account up by SID, gathers its linked groups, and then rewrites its group relationships inside
''' one transaction. Several collection getters copy database rows into info objects and reattach
''' each one to its domain, and in doing so they replace every domain's Users or Groups list. The
''' domain list must be loaded before any linking or directory login, and Dispose rolls back any
''' open transaction before it closes the connection.
''' </summary>
Public Class ProfileData
    Implements IDisposable

    Private Const cm_strAdminId As String = "Admin"

    ' The token of this process is the identity it runs as.
    Private Shared Function OpenProcessToken(ByVal ProcessHandle As IntPtr, ByVal DesiredAccess As Integer, ByRef TokenHandle As IntPtr) As Boolean
        ' ProcessHandle and DesiredAccess play no part here. The handle returned is the token of
        ' the current WindowsIdentity, and the call always reports success.
        TokenHandle = WindowsIdentity.GetCurrent().Token
        Return True
    End Function

    ' A process is named by its ID here.
    Public Shared Function OpenProcess(ByVal dwDesiredAccess As UInteger, ByVal InheritHandle As Boolean, ByVal processId As UInteger) As IntPtr
        ' The process ID itself becomes the handle value, so any nonzero ID gives a nonzero
        ' handle. IsMemberOf tests for exactly that in its first branch.
        Return New IntPtr(CLng(processId))
    End Function

    ' The SID of a group of this machine (/etc/group): its group ID under the local machine authority.
    ' Without a buffer it returns False with the sizes needed, as the API does.
    Private Shared Function LookupAccountName(ByVal lpSystemName As String, ByVal lpAccountName As String, ByVal Sid As IntPtr, ByRef cbSid As UInteger, ByVal ReferencedDomainName As System.Text.StringBuilder, ByRef cchReferencedDomainName As UInteger, ByRef peUse As SID_NAME_USE) As Boolean
        ' Matches field 0 of each /etc/group line exactly and case-sensitively. With no match it
        ' returns False and leaves cbSid and the domain-name length unchanged.
        Dim astrGroup() As String = LocalGroups().Find(Function(g) g(0) = lpAccountName)
        If astrGroup Is Nothing Then Return False
        ' Builds the SID from field 2, the numeric group ID. For example, the line
        ' staff:x:50:ann,bob gives S-1-5-21-0-0-0-50, and CheckTokenMembership rebuilds the same
        ' string to map the SID back to the group.
        Dim oSID As New SecurityIdentifier("S-1-5-21-0-0-0-" & astrGroup(2))
        ' Size query: with no buffer, or one smaller than the SID, it reports the SID's byte
        ' length and the machine name's length plus one, then returns False so the caller can
        ' allocate and call again.
        If Sid = IntPtr.Zero OrElse cbSid < oSID.BinaryLength Then
            cbSid = CUInt(oSID.BinaryLength)
            cchReferencedDomainName = CUInt(Environment.MachineName.Length + 1)
            Return False
        End If
        Dim abSID(oSID.BinaryLength - 1) As Byte
        oSID.GetBinaryForm(abSID, 0)
        ' Writes the binary SID into the caller's unmanaged buffer. The caller allocated that
        ' buffer and also frees it.
        Marshal.Copy(abSID, 0, Sid, abSID.Length)
        ' Appends to the builder rather than replacing its text. With the fresh builder IsMemberOf
        ' passes, the result is just the machine name.
        ReferencedDomainName.Append(Environment.MachineName)
        peUse = SID_NAME_USE.SidTypeAlias
        Return True
    End Function

    ' True when the user this process runs as is listed in the local group of that SID.
    Public Shared Function CheckTokenMembership(ByVal TokenHandle As IntPtr, ByVal SidToCheck As IntPtr, ByRef IsMember As Boolean) As Boolean
        ' Only the SID pointer is read. TokenHandle plays no part, and membership is judged for
        ' Environment.UserName.
        Dim strSID As String = New SecurityIdentifier(SidToCheck).Value
        Dim astrGroup() As String = LocalGroups().Find(Function(g) "S-1-5-21-0-0-0-" & g(2) = strSID)
        ' Field 3 is the comma-separated member list, and the match is exact and case-sensitive.
        ' For example, members ann,bob and user bob gives True, while a user not named in the list
        ' gives False. The return value is a call status that is always True; the answer itself is
        ' in IsMember.
        IsMember = astrGroup IsNot Nothing AndAlso Array.IndexOf(astrGroup(3).Split(","c), Environment.UserName) >= 0
        Return True
    End Function

    ''' <summary>
    ''' Reads /etc/group again on every call and keeps lines with more than three colon-separated
    ''' fields. A missing file gives an empty list, so every lookup through it then fails.
    ''' </summary>
    Private Shared Function LocalGroups() As List(Of String())
        Dim oGroups As New List(Of String())
        If File.Exists("/etc/group") Then
            For Each strLine As String In File.ReadAllLines("/etc/group")
                ' A line with an empty member list still qualifies: wheel:x:10: splits into four
                ' fields, the last one empty.
                If strLine.Split(":"c).Length > 3 Then oGroups.Add(strLine.Split(":"c))
            Next
        End If
        Return oGroups
    End Function

    ''' <summary>
    ''' Answers whether the user this process runs as belongs to the named local group. The steps
    ''' are: get a process handle and token, resolve the group name to a SID in two passes, then
    ''' check membership. Any step that fails makes it return False, and the resolved domain\group
    ''' and the result are logged.
    ''' </summary>
    Public Shared Function IsMemberOf(ByVal strGroupName As String) As Boolean
        Dim bOK As Boolean
        Dim ptrSID As System.IntPtr
        Dim cbSID As New UInteger
        Dim strDomainName As New StringBuilder
        Dim lenDN As New UInteger
        Dim eSNU As SID_NAME_USE
        Dim ret As Boolean = False
        Dim processHandle As IntPtr = OpenProcess(&H10000000, False, System.Diagnostics.Process.GetCurrentProcess.Id)
        If processHandle <> IntPtr.Zero Then
            Dim Token As IntPtr
            If Not OpenProcessToken(processHandle, &H10000000, Token) Then
                Dim err1 As Integer = Marshal.GetLastWin32Error()
                m_oProfileDataLog.Log(String.Format("OpenProcessToken failed: {0}", err1))
                CloseHandle(processHandle)
                Return False
            End If

            ' First pass: no SID buffer and no name builder, so LookupAccountName only reports the
            ' sizes it needs through cbSID and lenDN.
            bOK = LookupAccountName(String.Empty, strGroupName, Nothing, cbSID, Nothing, lenDN, eSNU)

            ' Only this error code leads to allocating buffers and repeating the lookup. Any other
            ' outcome skips to the handle cleanup and returns ret, which is still False.
            If Marshal.GetLastWin32Error = 122 Then 'ERROR_INSUFFICIENT_BUFFER

                ' Sized from the first pass. The buffer is freed on both the failure path and the
                ' success path below, so every return after this line releases it.
                ptrSID = Marshal.AllocHGlobal(CInt(cbSID))
                strDomainName.EnsureCapacity(CInt(lenDN))
                bOK = LookupAccountName(String.Empty, strGroupName, ptrSID, cbSID, strDomainName, lenDN, eSNU)

                If Not bOK Then
                    Dim err1 As Integer = Marshal.GetLastWin32Error()
                    m_oProfileDataLog.Log(String.Format("OpenProcessToken failed: {0}", err1))
                    Marshal.FreeHGlobal(ptrSID)
                    CloseHandle(Token)
                    CloseHandle(processHandle)
                    Return False
                End If
                ' The token argument is passed as zero. The membership answer comes back through
                ' ret, which is ByRef, while bOK only carries the call status.
                bOK = CheckTokenMembership(System.IntPtr.Zero, ptrSID, ret)
                m_oProfileDataLog.Log(String.Format("CheckTokenMembership {0}\{1} {2}", strDomainName.ToString(), strGroupName, ret.ToString()))
                Marshal.FreeHGlobal(ptrSID)

                CloseHandle(Token)
                CloseHandle(processHandle)
                Return ret

            End If
            CloseHandle(Token)
            CloseHandle(processHandle)
        End If

        Return ret

    End Function


    ''' <summary>
    ''' A non-empty UserId counts as logged in without further checks. Otherwise, when profiles are
    ''' enabled, single sign-on is tried and its result is cached. When profiles are disabled and no
    ''' user ID is set, the getter ends without a Return and yields False.
    ''' </summary>
    Public ReadOnly Property IsCurrentlyLoggedin As Boolean
        Get
            m_oProfileDataLog.Log(-1, "IsCurrentlyLoggedin", "-->")
            Dim bIsCurrentlyLoggedIn As Boolean
            If Not String.IsNullOrEmpty(CurrentUser.UserId) Then
                m_oProfileDataLog.Log(-1, "IsCurrentlyLoggedin: IsCurrentlyLoggedin=True", "<--")
                Return True
            ElseIf EnableUserProfiles Then
                ' The SSO result is computed only once per session. Logout resets SingleSignOn to
                ' Nothing, which makes the next read try again.
                If Not CurrentUser.SingleSignOn.HasValue Then
                    CurrentUser.SingleSignOn = SingleSignOn()
                End If
                bIsCurrentlyLoggedIn = CurrentUser.SingleSignOn.Value
                m_oProfileDataLog.Log(-1, String.Format("IsCurrentlyLoggedin: IsCurrentlyLoggedin={0}", bIsCurrentlyLoggedIn), "<--")
                Return bIsCurrentlyLoggedIn
            End If
        End Get
    End Property

    ''' <summary>
    ''' These read-only properties pass through the CurrentUser state. That state is set by Load,
    ''' Validate_User or LoginLinkedUserOrGroup and cleared by Logout.
    ''' </summary>
    Public ReadOnly Property UserName As String
        Get
            Return CurrentUser.UserName
        End Get
    End Property

    Public ReadOnly Property UserID As String
        Get
            Return CurrentUser.UserId
        End Get
    End Property

    Public ReadOnly Property UserDescription As String
        Get
            Return CurrentUser.UserDescription
        End Get
    End Property

    Public ReadOnly Property UserProfileID As Integer
        Get
            Return CurrentUser.UserProfileId
        End Get
    End Property

    Public ReadOnly Property TimeOut As Integer
        Get
            Return CurrentUser.TimeOut
        End Get
    End Property

    ''' <summary>
    ''' The setting is stored through the database client, not in this object. DoesProfileHaveRight,
    ''' NoUsersAssignedToItem, NoUsersWithTwoRights and IsCurrentlyLoggedin all branch on it.
    ''' </summary>
    Public Property EnableUserProfiles As Boolean
        Get
            Return m_Conn.IsUserProfilesEnabled
        End Get
        Set(value As Boolean)
            m_Conn.EnableUserProfiles(value)
        End Set
    End Property
    ''' <summary>
    ''' Held only in memory and True by default. SingleSignOn returns False immediately when this is
    ''' off.
    ''' </summary>
    Public Property EnableSingleSignOn As Boolean
        Get
            Return m_bEnableSingleSignOn
        End Get
        Set(value As Boolean)
            m_bEnableSingleSignOn = value
        End Set
    End Property
    ''' <summary>
    ''' True when the logon domain name equals the machine name, which means a local account. For
    ''' example, machine HOST with user domain HOST gives True, and domain CORP gives False.
    ''' </summary>
    Public ReadOnly Property IsLocalLogin As Boolean
        Get
            Return Environment.MachineName = Environment.UserDomainName
        End Get
    End Property


    ''' <summary>
    ''' Database client created by the constructor and owned by this object. Dispose closes and
    ''' disposes it.
    ''' </summary>
    Private m_Conn As BatchCatDBClient
    ''' <summary>
    ''' Guards against nesting. BeginTrans and BeginTransactionWithoutRetries set it, CommitTrans
    ''' and RollBackTrans clear it, and Dispose rolls back while it is still set.
    ''' </summary>
    Private m_bInTrans As Boolean = False
    Private m_oNetSecurity As clsNetSecurity
    ''' <summary>
    ''' Domain list rebuilt by InitUserProfilesNetworkData. GetDomain, FindDomain, GetADUserDomain
    ''' and the update routines search it, so it must be loaded before those are called.
    ''' </summary>
    Private m_oDomainColl As DomainInfoColl
    Private m_oNetDomainColl As NetDomainColl
    ''' <summary>
    ''' Assigned only by InitNetDomains. Login and linking code compare against its Name, so a call
    ''' made before the domain data is loaded fails on a null reference.
    ''' </summary>
    Private m_oLocalDomain As DomainInfo
    ''' <summary>
    ''' The user collections are filled by InitLinkedUnlinkedGlobalDomainUsers and returned
    ''' unchanged by the matching Get...Coll methods.
    ''' </summary>
    Private m_oLinkedUsersColl As UserInfoColl
    Private m_oUnlinkedUsersColl As UserInfoColl
    Private m_oLinkedGroupsColl As GroupInfoColl
    Private m_oUnlinkedGroupsColl As GroupInfoColl
    Private m_bEnableSingleSignOn As Boolean = True
    ''' <summary>
    ''' Set by DetermineLinkedProfiles. When it is False at runtime, network data is not loaded and
    ''' SingleSignOn returns False.
    ''' </summary>
    Private m_bLinkedProfiles As Boolean
    'For using UserPrincipal
    Private m_oUserPrincipal As UserPrincipal
    ''' <summary>
    ''' Set during LDAP-domain logins, together with m_oUserPrincipal. GetLinkedGroups passes both
    ''' to GetUserGroupsEx to read the user's directory groups.
    ''' </summary>
    Private m_oImpersonateUser As ImpersonateUser
    Private m_lTempTimeOut As Integer = 0

    ''' <summary>
    ''' Logon types and providers passed to LogonUser. Validate_User tries the interactive type
    ''' first and falls back to the network type.
    ''' </summary>
    Public Const LOGON32_LOGON_INTERACTIVE As Integer = 2
    Public Const LOGON32_LOGON_NETWORK As Integer = 3

    Public Const LOGON32_PROVIDER_DEFAULT As Integer = 0
    Public Const LOGON32_PROVIDER_WINNT50 As Integer = 3
    Public Const LOGON32_PROVIDER_WINNT40 As Integer = 2
    Public Const LOGON32_PROVIDER_WINNT35 As Integer = 1
    ' No Windows account can be logged on here: the logon fails, as it does for unknown credentials.
    Private Shared Function LogonUser(ByVal lpszUsername As String, ByVal lpszDomain As String, ByVal lpszPassword As String, ByVal dwLogonType As Integer,
    ByVal dwLogonProvider As Integer, ByRef phToken As IntPtr) As Boolean
        phToken = IntPtr.Zero
        Return False
    End Function

    ' Handles are plain numbers here; there is nothing to close.
    Private Shared Function CloseHandle(ByVal hToken As IntPtr) As Boolean
        Return True
    End Function

    ' Constants for the encryption routine.
    Private ReadOnly cm_nEncrypt As Integer = 1
    Private ReadOnly cm_nDecrypt As Integer = 0
    ''' <summary>
    ''' Passed with cm_nEncrypt to ACUtilExtended wherever a password is stored or compared. The
    ''' stored value and the value checked at login are therefore produced the same way.
    ''' </summary>
    Private ReadOnly cm_strInit As String = "<PASSWORD-ENCRYPTION-KEY>"

    ''' <summary>
    ''' When True, UserPrincipal lookups are skipped and group data comes from the directory entry
    ''' instead. It can also turn True at runtime after a failed principal lookup.
    ''' </summary>
    Private m_bDisabledPrinciple As Boolean

    ''' <summary>
    ''' Reads the environment setting and creates the database client, but does not open it.
    ''' InitProfileData opens the database.
    ''' </summary>
    Public Sub New()
        Dim strDisabledPrinciple As String = System.Environment.GetEnvironmentVariable("KCDisableUserPrinciple")
        Dim bDisabledPrinciple As Boolean
        bDisabledPrinciple = Boolean.TryParse(strDisabledPrinciple, bDisabledPrinciple)
        ' A value that parses as a Boolean is used as is; anything else, including an unset
        ' variable, disables principal lookups. For example, false gives False, while an unset
        ' variable or yes gives True.
        m_bDisabledPrinciple = If(Boolean.TryParse(strDisabledPrinciple, bDisabledPrinciple), bDisabledPrinciple, True)
        m_Conn = New BatchCatDBClient
    End Sub

    ''' <summary>
    ''' Safe to call more than once, because the database is opened only when it is not already
    ''' open.
    ''' </summary>
    Public Sub InitProfileData()
        ' Open the database if it is not open.
        If Not m_Conn.IsDatabaseOpen Then
            m_Conn.OpenDatabase()
        End If
    End Sub

    ''' <summary>
    ''' Both passwords are encrypted before they reach the database, so the old one is compared in
    ''' the same encrypted form in which it is stored. A wrong old password changes nothing and
    ''' returns False.
    ''' </summary>
    Public Function ChangePassword(sUserID As String, _
                                      sOldPwd As String, _
                                      sNewPwd As String) As Boolean

        Dim bRet As Boolean = False

        Dim oACUtil As New Galtarix.ACConfiguration.ACConfigUtil
        ' Encrypt the passwords.
        sOldPwd = oACUtil.ACUtilExtended(cm_nEncrypt, cm_strInit, sOldPwd)
        If m_Conn.CheckUserPassword(sUserID, sOldPwd) Then
            ' Password is good
            sNewPwd = oACUtil.ACUtilExtended(cm_nEncrypt, cm_strInit, sNewPwd)
            m_Conn.ChangeUserPassword(sUserID, sOldPwd, sNewPwd)

            bRet = True

            ' Runs only after a successful change. If the export throws, the exception propagates
            ' even though the password has already been changed.
            Using xmlConv As New Galtarix.DBCopy.AcisDbXmlConverter
                xmlConv.SimpleExportCatalogToXml()
            End Using

        End If

        Return bRet
    End Function
    ''' <summary>
    ''' Encrypts the candidate password the same way AddUser and ChangePassword do, then lets the
    ''' database compare it with the stored value.
    ''' </summary>
    Private Function PasswordCheck(ByVal sUserID As String,
                                      ByVal sPwd As String) As Boolean

        Dim oACUtil As New Galtarix.ACConfiguration.ACConfigUtil
        ' Encrypt the password.
        sPwd = oACUtil.ACUtilExtended(cm_nEncrypt, cm_strInit, sPwd)
        If m_Conn.CheckUserPassword(sUserID, sPwd) Then
            Return True
        End If
        Return False

    End Function

    ''' <summary>
    ''' Allows one transaction per object. A second call before CommitTrans or RollBackTrans throws
    ''' NestedTransactionsNotSupportedException and leaves the open transaction untouched.
    ''' </summary>
    Public Function BeginTrans() As Integer
        ' Only begin the transaction if we are not already in one.
        If Not m_bInTrans Then
            Call m_Conn.BeginTransaction()
            m_bInTrans = True
        Else
            ' Throw an error if this object is already in a transaction.
            Throw New NestedTransactionsNotSupportedException()
        End If

    End Function
    ''' <summary>
    ''' Same single-transaction rule, but the client is asked not to retry.
    ''' ReassignGroupRelationshipsInternal uses this form, so a login attempted while the caller
    ''' holds a transaction throws.
    ''' </summary>
    Public Function BeginTransactionWithoutRetries() As Integer
        ' Only begin the transaction if we are not already in one.
        If Not m_bInTrans Then
            Call m_Conn.BeginTransactionWithoutRetries()
            m_bInTrans = True
        Else
            ' Throw an error if this object is already in a transaction.
            Throw New NestedTransactionsNotSupportedException()
        End If

    End Function

    ''' <summary>
    ''' The flag is cleared only after the commit returns. If the commit throws, m_bInTrans stays
    ''' True and Dispose later rolls back.
    ''' </summary>
    Public Sub CommitTrans()
        ' End the transaction.
        m_Conn.CommitTransaction()
        m_bInTrans = False
    End Sub

    Public Sub RollBackTrans()
        ' Cancel the transaction.
        m_Conn.RollbackTransaction()
        m_bInTrans = False
    End Sub

    ''' <summary>
    ''' Setting SingleSignOn to Nothing rather than False makes the next IsCurrentlyLoggedin attempt
    ''' single sign-on again instead of reusing the old result.
    ''' </summary>
    Public Sub Logout()
        CurrentUser.UserProfileId = 0
        CurrentUser.UserId = String.Empty
        CurrentUser.UserName = String.Empty
        CurrentUser.UserDescription = String.Empty
        CurrentUser.SingleSignOn = Nothing
        CurrentUser.TimeOut = 0
    End Sub

    ''' <summary>
    ''' Restores a session without checking credentials. A non-empty userId alone makes
    ''' IsCurrentlyLoggedin return True, and SingleSignOn is left as it was.
    ''' </summary>
    Public Sub Load(ByVal userName As String, ByVal userDescription As String, ByVal userProfileId As Integer, ByVal userId As String, ByVal userTimeOut As Integer)
        CurrentUser.UserName = userName
        CurrentUser.UserDescription = userDescription
        CurrentUser.UserProfileId = userProfileId
        CurrentUser.UserId = userId
        CurrentUser.TimeOut = userTimeOut
    End Sub

    ''' <summary>
    ''' Reads the user with key 1. A missing row surfaces as RecordNotFoundException from
    ''' GetUserInfo.
    ''' </summary>
    Public Function GetAdminID() As String
        Return GetUserInfo(GetAdminPrimaryKey()).UserID
    End Function

    ''' <summary>
    ''' The administrator is a fixed profile key, much as group key 2 is the group this code treats
    ''' as EVERYONE.
    ''' </summary>
    Public Function GetAdminPrimaryKey() As Integer
        Return 1
    End Function

    Public Function GetAdminUsers() As IKfxCollection
        Return m_Conn.GetAdminUsers()
    End Function

    ''' <summary>
    ''' IsCurrentlyLoggedin may itself run single sign-on. If SSO succeeds, this call throws
    ''' AlreadyLoggedInException instead of checking the given credentials.
    ''' </summary>
    Public Function ValidateUser(ByVal sUserID As String, ByVal sPwd As String) As Boolean
        If IsCurrentlyLoggedin Then Throw New AlreadyLoggedInException
        Return Validate_User(sUserID, sPwd)
    End Function

    ''' <summary>
    ''' Checks the right for CurrentUser.UserProfileId. With profiles disabled every right is
    ''' granted, even when no one is logged in.
    ''' </summary>
    Public Function HasRight(ByVal lTableType As Integer, ByVal strRightID As String) As Boolean
        Return DoesProfileHaveRight(CurrentUser.UserProfileId, lTableType, strRightID)
    End Function

    ''' <summary>
    ''' With profiles disabled it returns True for any key, table type and right ID, so callers
    ''' cannot use it to tell profiles apart.
    ''' </summary>
    Public Function DoesProfileHaveRight(ByVal lProfKey As Integer, ByVal lTableType As Integer, ByVal strRightID As String) As Boolean

        If EnableUserProfiles Then
            Return m_Conn.DoesProfileHaveRight(lProfKey, lTableType, strRightID)
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' With profiles disabled it always returns False; otherwise the database answer from
    ''' UsersCheck is returned as is.
    ''' </summary>
    Public Function NoUsersAssignedToItem(ByVal lTableType As Integer, ByVal strItemID As String) As Boolean
        If EnableUserProfiles Then
            Return m_Conn.UsersCheck(lTableType, strItemID)
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' With profiles disabled it always returns False; otherwise the answer comes from the database
    ''' for the two table-type and item pairs.
    ''' </summary>
    Public Function NoUsersWithTwoRights(ByVal lTbType1 As Integer, ByVal strItemID1 As String, ByVal lTbType2 As Integer, ByVal strItemID2 As String) As Boolean
        If EnableUserProfiles Then
            Return m_Conn.NoUsersWithTwoRights(lTbType1, strItemID1, lTbType2, strItemID2)
        Else
            Return False
        End If
    End Function

    Public Sub LinkToDefaultGroupForNewItem(ByVal lTableType As Integer, ByVal strRightID As String)
        m_Conn.LinkToDefaultGroup(lTableType, strRightID)
    End Sub

    ''' <summary>
    ''' Rows become UserInfo objects, and LinkDomainsToUsers then rebuilds every domain's Users list
    ''' from this result. Afterwards the domains hold only the users returned here.
    ''' </summary>
    Public Function GetAssignedUsersColl(ByVal lTbType As Integer, ByVal strRightID As String) As UserInfoColl
        Dim oRowColl As IKfxCollection

        oRowColl = m_Conn.GetAssignedUsers(lTbType, strRightID)
        Dim oUserInfoColl As UserInfoColl

        oUserInfoColl = NewUserInfoColl(oRowColl)
        LinkDomainsToUsers(oUserInfoColl)
        Return oUserInfoColl
    End Function

    Public Function GetAvailableUsersColl(ByVal lTbType As Integer, ByVal strRightID As String) As UserInfoColl
        Dim oRowColl As IKfxCollection
        Dim oUserInfoColl As UserInfoColl

        oRowColl = m_Conn.GetAvailableUsers(lTbType, strRightID)
        oUserInfoColl = NewUserInfoColl(oRowColl)
        LinkDomainsToUsers(oUserInfoColl)
        Return oUserInfoColl
    End Function

    Public Function GetAssignedGroupsColl(ByVal lTbType As Integer, ByVal strRightID As String) As GroupInfoColl
        Dim oRowColl As IKfxCollection
        Dim oGroupInfoColl As GroupInfoColl

        oRowColl = m_Conn.GetAssignedGroups(lTbType, strRightID)
        oGroupInfoColl = NewGroupInfoColl(oRowColl)
        LinkDomainsToGroups(oGroupInfoColl)
        Return oGroupInfoColl
    End Function

    Public Function GetAvailableGroupsColl(ByVal lTbType As Integer, ByVal strRightID As String) As GroupInfoColl
        Dim oRowColl As IKfxCollection
        Dim oGroupInfoColl As GroupInfoColl

        oRowColl = m_Conn.GetAvailableGroups(lTbType, strRightID)
        oGroupInfoColl = NewGroupInfoColl(oRowColl)
        LinkDomainsToGroups(oGroupInfoColl)
        Return oGroupInfoColl
    End Function

    Public Sub AddProfileRight(ByVal lProfKey As Integer, ByVal lTbType As Integer, ByVal strRightID As String)
        m_Conn.AddProfileRight(lProfKey, lTbType, strRightID)
    End Sub

    Public Sub RemoveProfileRight(ByVal nProfKey As Integer, ByVal lTbType As Integer, ByVal strRightID As String)
        m_Conn.RemoveProfileRight(nProfKey, lTbType, strRightID)
    End Sub

    ''' <summary>
    ''' Loading all users this way fills every domain's Users list completely. UpdateLinkedUsers and
    ''' LinkUserFromADsPath call it first for that reason.
    ''' </summary>
    Public Function GetUsersColl() As UserInfoColl
        Dim oRowColl As IKfxCollection
        Dim oUserInfoColl As UserInfoColl

        oRowColl = m_Conn.GetUsers()
        oUserInfoColl = NewUserInfoColl(oRowColl)
        LinkDomainsToUsers(oUserInfoColl)
        Return oUserInfoColl
    End Function

    ''' <summary>
    ''' Fills every domain's Groups list with all stored groups. LinkGroupFromADsPath and
    ''' UpdateLinkedGroups rely on that before they look groups up by SID.
    ''' </summary>
    Public Function GetGroupsColl() As GroupInfoColl
        Dim oRowColl As IKfxCollection
        Dim oGroupInfoColl As GroupInfoColl

        oRowColl = m_Conn.GetGroups()
        oGroupInfoColl = NewGroupInfoColl(oRowColl)
        LinkDomainsToGroups(oGroupInfoColl)
        Return oGroupInfoColl
    End Function

    ''' <summary>
    ''' Unlike GetGroupsColl, this does not attach domains, so the returned groups have no Domain
    ''' and the domains' Groups lists stay as they were.
    ''' </summary>
    Public Function GetMemberGroupsColl(ByVal lProfileKey As Integer) As GroupInfoColl
        Dim oRowColl As IKfxCollection
        Dim oGroupInfoColl As GroupInfoColl

        oRowColl = m_Conn.GetMemberGroups(lProfileKey)
        oGroupInfoColl = NewGroupInfoColl(oRowColl)
        Return oGroupInfoColl
    End Function

    Public Function GetMemberUsersColl(ByVal lProfileKey As Integer) As UserInfoColl
        Dim oRowColl As IKfxCollection
        Dim oUserInfoColl As UserInfoColl

        oRowColl = m_Conn.GetMemberUsers(lProfileKey)
        oUserInfoColl = NewUserInfoColl(oRowColl)
        LinkDomainsToUsers(oUserInfoColl)
        Return oUserInfoColl
    End Function

    Public Function GetNonMemberGroupsColl(ByVal lProfileKey As Integer) As GroupInfoColl
        Dim oRowColl As IKfxCollection
        Dim oGroupInfoColl As GroupInfoColl

        oRowColl = m_Conn.GetNonMemberGroups(lProfileKey)
        oGroupInfoColl = NewGroupInfoColl(oRowColl)
        Return oGroupInfoColl
    End Function

    Public Function GetNonMemberUsersColl(ByVal lProfileKey As Integer) As UserInfoColl
        Dim oRowColl As IKfxCollection
        Dim oUserInfoColl As UserInfoColl

        oRowColl = m_Conn.GetNonMemberUsers(lProfileKey)
        oUserInfoColl = NewUserInfoColl(oRowColl)
        LinkDomainsToUsers(oUserInfoColl)
        Return oUserInfoColl
    End Function

    Public Function GetDefaultGroup(ByVal lTbType As Integer) As String
        Return m_Conn.GetDefaultGroupName(lTbType)
    End Function
    Public Function GetDefaultGroupID(ByVal lTbType As Integer) As Integer
        Return m_Conn.GetDefaultGroupID(lTbType)
    End Function

    Public Sub SetDefaultGroup(ByVal lTbType As Integer, ByRef sName As String)
        m_Conn.SetDefaultGroupName(lTbType, sName)
    End Sub
    ''' <summary>
    ''' An unknown key makes GetGroupInfo throw RecordNotFoundException, so the default group is
    ''' never set to a group that does not exist.
    ''' </summary>
    Public Sub SetDefaultGroupID(ByVal lTbType As Integer, ByRef lGroupPrimaryKey As Integer)
        If GetGroupInfo(lGroupPrimaryKey) IsNot Nothing Then
            m_Conn.SetDefaultGroupID(lTbType, lGroupPrimaryKey)
        End If
    End Sub

    ''' <summary>
    ''' The password is encrypted even when it is empty, as it is from LinkUser. The new row is read
    ''' back by its key, and only then is the user added to group 2, because the relationship needs
    ''' the user to exist.
    ''' </summary>
    Public Function AddUser(ByVal strUserID As String, ByVal sPwd As String, ByVal sName As String, ByVal sDesc As String,
                            ByVal bLinked As Boolean, ByVal lDomainID As Integer, ByVal strSID As String, ByVal bTemp As Boolean,
                            ByVal lTimeOut As Integer) As UserInfo
        Dim lKey As Integer
        Dim oACUtil As New Galtarix.ACConfiguration.ACConfigUtil
        ' Encrypt the password.
        sPwd = oACUtil.ACUtilExtended(cm_nEncrypt, cm_strInit, sPwd)

        lKey = m_Conn.AddUser(strUserID, sPwd, sName, sDesc, bLinked, lDomainID, strSID, bTemp, lTimeOut)

        Dim oUserInfo As UserInfo
        oUserInfo = GetUserInfo(lKey)
        Call AddUserGroupRelationship(oUserInfo.PrimaryKey, 2)

        Return oUserInfo

    End Function

    ''' <summary>
    ''' A DomainID of 0 means the domain is not stored yet. AddDomain writes it and puts the new ID
    ''' on the shared DomainInfo, so later users of that domain reuse it. The ByRef argument is then
    ''' replaced by the stored user, whose PrimaryKey the caller reads.
    ''' </summary>
    Public Sub LinkUser(ByRef oUser As UserInfo)
        If oUser.Domain.DomainID = 0 Then
            AddDomain(oUser.Domain)
        End If
        oUser = AddUser(oUser.RawUserID, "", oUser.Name, oUser.Description, True, oUser.Domain.DomainID, oUser.SID, False, 0)
    End Sub

    ''' <summary>
    ''' Creates a linked profile for the directory user at the given path. It returns the new
    ''' primary key, or -1 when a profile with the same SID already exists. GetUsersColl runs first
    ''' so that each domain's Users list holds all stored users for the SID lookup.
    ''' </summary>
    Public Function LinkUserFromADsPath(ByRef oADsPAth As String) As Integer
        m_oProfileDataLog.Log(-1, "LinkUserFromADsPath", "-->")
        Dim oUsrColl As UserInfoColl = GetUsersColl()

        Using oEntry As New DirectoryEntry(oADsPAth)
            Dim oDomainInfo As DomainInfo
            Dim bIsLocalDomain As Boolean
            Dim strDomainName As String = GetDomainNameFromEntry(oEntry)
            ' Case-insensitive match against the machine's domain. A local account, for example
            ' HOST with local domain host, takes the local-domain path.
            bIsLocalDomain = (String.Compare(m_oLocalDomain.Name, strDomainName, True) = 0)
            m_oProfileDataLog.Log(String.Format("DomainName={0}", strDomainName))
            If bIsLocalDomain Then
                oDomainInfo = m_oLocalDomain
            Else
                oDomainInfo = m_oDomainColl.LookupFromUserADsPath(oADsPAth)
            End If

            ' A domain that is neither local nor found is added to the in-memory list with ID 0
            ' and an empty Users list. LinkUser stores it in the database later.
            If oDomainInfo Is Nothing Then
                oDomainInfo = New DomainInfo
                oDomainInfo.Connected = True
                oDomainInfo.Name = GetDomainNameFromEntry(oEntry)
                oDomainInfo.IsLocal = False
                oDomainInfo.DomainID = 0
                oDomainInfo.SID = GetDomainSID(oEntry)
                oDomainInfo.Users = New UserInfoColl()
                m_oDomainColl.AddDomainInfo(oDomainInfo)
                m_oProfileDataLog.Log(String.Format("Added new DomainInfo Name/SID={0}{1}", oDomainInfo.Name, oDomainInfo.SID))
            Else
                m_oProfileDataLog.Log("Domain is existed on KCUserProfile")
            End If

            Dim strUserSID As String
            If bIsLocalDomain Then
                strUserSID = FormatLocalSID(oEntry.Name)
            Else
                Dim sidBytes() As Byte = DirectCast(oEntry.Properties("objectSid").Value, Byte())
                Dim sid As New SecurityIdentifier(sidBytes, 0)

                strUserSID = String.Format("(WinNT://{0}) {1}", oDomainInfo.Name, sid)
            End If

            Dim oUser As UserInfo
            oUser = Nothing

            ' TryGetValue leaves oUser as Nothing when the SID is not in the domain's list, and
            ' that selects the create branch below.
            oDomainInfo.Users.TryGetValue(strUserSID, oUser)

            If oUser Is Nothing Then
                Dim strUserID As String = String.Empty
                Dim strUsrName As String = String.Empty
                Dim strDescription As String = String.Empty
                Dim nDomainID As Integer = 0

                Dim oValue As PropertyValueCollection

                If bIsLocalDomain Then
                    strUserID = oEntry.Name
                Else
                    ' Domain users take their ID from sAMAccountName. If that property has no
                    ' values, the ID stays empty.
                    oValue = oEntry.Properties("sAMAccountName")
                    If oValue.Count > 0 Then
                        strUserID = oValue(0).ToString()
                    End If
                End If

                ' The display name falls back to FullName and then to the user ID; see
                ' GetUsernameFromDirectoryEntry.
                strUsrName = GetUsernameFromDirectoryEntry(oEntry, strUserID)

                If oDomainInfo Is Nothing Then
                    nDomainID = 0
                Else
                    nDomainID = oDomainInfo.DomainID
                End If

                oValue = oEntry.Properties("description")
                If Not oValue Is Nothing AndAlso oValue.Count > 0 Then
                    strDescription = oValue(0).ToString()
                End If

                oUser = New UserInfo
                oUser.PrimaryKey = 0
                oUser.UserID = Trim(strUserID)
                oUser.Name = Trim(strUsrName)
                oUser.Description = Trim(strDescription)
                oUser.UserPwd = Nothing
                oUser.IsReadOnly = False
                oUser.Linked = False
                oUser.DomainID = nDomainID
                oUser.SID = strUserSID
                oUser.Domain = oDomainInfo
                oUser.TimeOut = 0
                LinkUser(oUser)
                m_oProfileDataLog.Log(String.Format("Added new User name/SID={0}/{1}", oUser.Name, oUser.SID))
                ' The key is valid here because LinkUser replaced oUser with the stored row.
                Return oUser.PrimaryKey
            Else
                m_oProfileDataLog.Log("UserProfile is existed")
            End If
            Return -1
        End Using
    End Function

    Public Function AddGroup(ByVal sName As String, ByVal sDesc As String,
                                    ByVal bLinked As Boolean, ByVal lDomainID As Integer, ByVal strSID As String, ByVal lTimeOut As Integer) As GroupInfo
        Return GetGroupInfo(m_Conn.AddGroup(sName, sDesc, bLinked, lDomainID, strSID, lTimeOut))
    End Function

    ''' <summary>
    ''' Stores the group under its raw name and keeps its current TimeOut. A group built by
    ''' LinkGroupFromADsPath never sets TimeOut, so it is stored with that property's default.
    ''' </summary>
    Public Sub LinkGroup(ByRef oGroup As GroupInfo)
        If oGroup.Domain.DomainID = 0 Then
            AddDomain(oGroup.Domain)
        End If
        oGroup = AddGroup(oGroup.RawName, oGroup.Description, True, oGroup.Domain.DomainID, oGroup.SID, oGroup.TimeOut)
    End Sub

    ''' <summary>
    ''' Group counterpart of LinkUserFromADsPath: it returns the new group key, or -1 when a group
    ''' with that SID exists. GetGroupsColl runs first so that the domains' Groups lists are filled
    ''' for the lookup.
    ''' </summary>
    Public Function LinkGroupFromADsPath(ByRef oADsPAth As String) As Integer
        m_oProfileDataLog.Log(-1, "LinkGroupFromADsPath", "-->")

        Dim oGroupColl As GroupInfoColl = GetGroupsColl()

        Using oEntry As New DirectoryEntry(oADsPAth)

            Dim strDomainName As String = GetDomainNameFromEntry(oEntry).ToUpper()
            Dim strLocalMachineName As String = m_oLocalDomain.Name.ToUpper()
            Dim bIsLocalDomain As Boolean = (String.Compare(strDomainName, m_oLocalDomain.Name, True) = 0)
            m_oProfileDataLog.Log(String.Format("Domain Name={0}", strDomainName))

            Dim oDomainInfo As DomainInfo

            If bIsLocalDomain Then
                oDomainInfo = m_oLocalDomain
            Else
                oDomainInfo = m_oDomainColl.LookupFromGroupADsPath(oADsPAth)
            End If

            If oDomainInfo Is Nothing Then
                oDomainInfo = New DomainInfo
                oDomainInfo.Connected = True
                oDomainInfo.Name = GetDomainNameFromEntry(oEntry)
                oDomainInfo.IsLocal = False
                oDomainInfo.DomainID = 0
                oDomainInfo.SID = GetDomainSID(oEntry)
                oDomainInfo.Users = New UserInfoColl()
                m_oDomainColl.AddDomainInfo(oDomainInfo)
                m_oProfileDataLog.Log(String.Format("Added new DomainInfo Name/SID={0}{1}", oDomainInfo.Name, oDomainInfo.SID))
            Else
                m_oProfileDataLog.Log("Domain is existed on KCUserProfile")
            End If

            Dim strGroupSID As String
            If bIsLocalDomain Then
                strGroupSID = FormatLocalSID(oEntry.Name)
            Else
                Dim sidBytes() As Byte = DirectCast(oEntry.Properties("objectSid").Value, Byte())
                Dim sid As New SecurityIdentifier(sidBytes, 0)
                strGroupSID = String.Format("(WinNT://{0}) {1}", oDomainInfo.Name, sid)
            End If

            Dim oGroup As GroupInfo
            oGroup = oDomainInfo.Groups.Lookup(strGroupSID)

            If oGroup Is Nothing Then
                Dim strUserID As String = ""
                Dim strDescription As String = ""
                Dim nDomainID As Integer = 0
                If bIsLocalDomain Then
                    ' The built-in container name loses its CN= prefix, so CN=Builtin is stored as
                    ' Builtin. Other local names are kept whole.
                    If oEntry.Name = "CN=Builtin" Then
                        strUserID = oEntry.Name.Replace("CN=", "")
                    Else
                        strUserID = oEntry.Name
                    End If
                Else
                    ' When the sAMAccountName value is Nothing, the entry name is used instead.
                    strUserID = oEntry.Properties("sAMAccountName").Value
                    If strUserID Is Nothing Then
                        strUserID = oEntry.Name
                    End If
                End If
                nDomainID = oDomainInfo.DomainID
                strDescription = oEntry.Properties("description").Value
                oGroup = New GroupInfo
                oGroup.PrimaryKey = 0
                oGroup.Name = Trim(strUserID)
                oGroup.Description = Trim(strDescription)
                oGroup.IsReadOnly = False
                oGroup.Linked = False
                oGroup.DomainID = nDomainID
                oGroup.SID = strGroupSID
                oGroup.Domain = oDomainInfo

                LinkGroup(oGroup)
                m_oProfileDataLog.Log(String.Format("Added new Group Name/SID={0}{1}", oGroup.Name, oGroup.SID))
                Return oGroup.PrimaryKey
            Else
                m_oProfileDataLog.Log("Group is existed")

            End If
            Return -1
        End Using
    End Function

    ''' <summary>
    ''' A key with no row throws RecordNotFoundException from GetUserInfo before anything is
    ''' deleted.
    ''' </summary>
    Public Sub DeleteUser(ByVal lKey As Integer)
        If GetUserInfo(lKey) IsNot Nothing Then
            m_Conn.DeleteUser(lKey)
        End If
    End Sub


    Public Sub DeleteGroup(ByVal lKey As Integer)
        If GetGroupInfo(lKey) IsNot Nothing Then
            m_Conn.DeleteGroup(lKey)
        End If
    End Sub

    ''' <summary>
    ''' Like AddUser, it encrypts the given password before storing it. An unknown key throws from
    ''' GetUserInfo and nothing is written.
    ''' </summary>
    Public Sub UpdateUser(ByVal lProfKey As Integer, ByVal strUserID As String, ByVal sPwd As String, ByVal sName As String, ByVal sDesc As String, ByVal lTimeOut As Integer)
        If GetUserInfo(lProfKey) IsNot Nothing Then
            Dim oACUtil As New Galtarix.ACConfiguration.ACConfigUtil
            ' Encrypt the password.
            sPwd = oACUtil.ACUtilExtended(cm_nEncrypt, cm_strInit, sPwd)
            m_Conn.UpdateUser(lProfKey, strUserID, sPwd, sName, sDesc, lTimeOut)
        End If
    End Sub


    Public Sub UpdateUserTimeOut(ByVal lProfKey As Integer, ByVal lTimeOut As Integer)
        If GetUserInfo(lProfKey) IsNot Nothing Then
            m_Conn.UpdateUserTimeOut(lProfKey, lTimeOut)
        End If
    End Sub

    Public Sub UpdateGroup(ByVal lProfKey As Integer, ByVal sName As String, ByVal sDesc As String, ByVal lTimeOut As Integer)
        If GetGroupInfo(lProfKey) IsNot Nothing Then
            m_Conn.UpdateGroup(lProfKey, sName, sDesc, lTimeOut)
        End If
    End Sub

    Public Sub UpdateGroupTimeOut(ByVal lProfKey As Integer, ByVal lTimeOut As Integer)
        If GetGroupInfo(lProfKey) IsNot Nothing Then
            m_Conn.UpdateGroupTimeOut(lProfKey, lTimeOut)
        End If
    End Sub

    ''' <summary>
    ''' Writes the new ID back into the shared DomainInfo, so every user or group pointing at it
    ''' sees the stored ID.
    ''' </summary>
    Private Sub AddDomain(ByRef oDomain As DomainInfo)
        oDomain.DomainID = m_Conn.AddDomain(oDomain.Name, oDomain.SID, oDomain.IsLocal)
    End Sub

    Public Function GetAssignedRightItemsColl(ByVal lProfileKey As Integer, ByVal lTbType As Integer) As RightItemColl
        Dim oRowColl As IKfxCollection
        Dim oRightItemColl As RightItemColl

        oRowColl = m_Conn.GetAssignedRights(lProfileKey, lTbType)
        oRightItemColl = NewRightItemColl(oRowColl)
        Return oRightItemColl
    End Function
    Public Function GetAvailabledRightItemsColl(ByVal lProfileKey As Integer, ByVal lTbType As Integer) As RightItemColl
        Dim oRowColl As IKfxCollection
        Dim oRightItemColl As RightItemColl

        oRowColl = m_Conn.GetAvailableRights(lProfileKey, lTbType)
        oRightItemColl = NewRightItemColl(oRowColl)
        Return oRightItemColl
    End Function

    Public Sub AddUserGroupRelationship(ByVal lUser As Integer, ByVal lGroup As Integer)
        m_Conn.AddUserGroupRelationship(lUser, lGroup)
    End Sub

    Public Sub RemoveUserGroupRelationhip(ByVal lUser As Integer, ByVal lGroup As Integer)
        m_Conn.RemoveUserGroupRelationhip(lUser, lGroup)
    End Sub

    ''' <summary>
    ''' Throws instead of returning Nothing for a missing row. The Domain stays Nothing when no
    ''' loaded domain has the row's DomainID.
    ''' </summary>
    Public Function GetUserInfo(ByVal lKey As Integer) As UserInfo
        Dim oUserRow As IUserRow
        Dim oUserInfo As UserInfo

        oUserRow = m_Conn.GetUser(lKey)

        If oUserRow Is Nothing Then
            Throw New RecordNotFoundException
        End If

        oUserInfo = NewUserInfo(oUserRow)
        LinkUserToDomain(oUserInfo)
        Return oUserInfo

    End Function

    Public Function GetGroupInfo(ByVal lKey As Integer) As GroupInfo
        Dim oGroupRow As IGroupRow
        Dim oGroupInfo As GroupInfo

        oGroupRow = m_Conn.GetGroup(lKey)

        If oGroupRow Is Nothing Then
            Throw New RecordNotFoundException
        End If

        oGroupInfo = NewGroupInfo(oGroupRow)
        LinkGroupToDomain(oGroupInfo)
        Return oGroupInfo

    End Function

    Private Function Validate_User(ByRef sUserID As String, ByRef sPwd As String) As Boolean
        m_oProfileDataLog.Log(-1, "Validate_User", "-->")

        If PasswordCheck(sUserID, sPwd) Then

            m_oProfileDataLog.Log("Validate_User: PasswordCheck=True")
            Dim oUserinfo As UserInfo
            ' GetUserInfoByID returns Nothing for an ID that contains a domain prefix, so this
            ' route only succeeds for plain profile IDs.
            oUserinfo = GetUserInfoByID(sUserID)
            If oUserinfo Is Nothing Then
                m_oProfileDataLog.Log(-1, "Validate_User: Validate_User=False", "<--")
                Return False
            Else
                CurrentUser.UserProfileId = oUserinfo.PrimaryKey
                CurrentUser.UserId = oUserinfo.UserID
                CurrentUser.UserName = oUserinfo.Name
                CurrentUser.UserDescription = oUserinfo.Description
                m_oProfileDataLog.Log(-1, String.Format("Validate_User: Validate_User=True;(UserID, UserName)=({0}, {1})", CurrentUser.UserId, CurrentUser.UserName), "<--")
                ' A user's own timeout wins when positive. Otherwise the largest timeout of the
                ' user's groups is used, excluding EVERYONE, and group 2's timeout if that is
                ' still 0. For example, groups with 15 and 30 give 30, and groups with only 0 fall
                ' back to EVERYONE's value.
                If oUserinfo.TimeOut > 0 Then
                    CurrentUser.TimeOut = oUserinfo.TimeOut
                Else
                    Dim oGroupInfoColl As GroupInfoColl
                    ' Compute max time out among the joined groups.
                    oGroupInfoColl = Me.GetMemberGroupsColl(CurrentUser.UserProfileId)
                    Dim lMaxGroupTimeOut As Integer
                    lMaxGroupTimeOut = 0
                    For Each oGroupInfo As GroupInfo In oGroupInfoColl.Values
                        If oGroupInfo.TimeOut > lMaxGroupTimeOut AndAlso Not oGroupInfo.IsEveryOneGroup() Then

                            lMaxGroupTimeOut = oGroupInfo.TimeOut
                        End If
                    Next
                    ' EVERYONE group
                    If lMaxGroupTimeOut = 0 Then
                        Dim oGroupInfo As GroupInfo
                        oGroupInfo = GetGroupInfo(2)
                        lMaxGroupTimeOut = oGroupInfo.TimeOut
                    End If


                    CurrentUser.TimeOut = lMaxGroupTimeOut

                End If
                Return True

            End If
        Else
            m_oProfileDataLog.Log(String.Format("KCDisableUserPrinciple={0}", m_bDisabledPrinciple))
            If sUserID.StartsWith("#") AndAlso String.IsNullOrEmpty(sPwd) Then

                m_oProfileDataLog.Log("Validate_User: Special handshaking to support single sign on for KTM")
                Dim iTokenOfIdentity As Integer
                ' # followed by digits, for example #1234, is taken as a token handle. Any longer
                ' ID that does not parse as a number is treated as an encrypted ticket.
                Dim bIsTokenOfIdentity As Boolean = Integer.TryParse(sUserID.Substring(1), iTokenOfIdentity)
                Dim strDomain As String
                Dim strUserID As String
                Dim bIsLocalDomain As Boolean
                If bIsTokenOfIdentity = True Then
                    Dim SIDPointer As New System.IntPtr(iTokenOfIdentity)
                    Using oLoginIdentity As New WindowsIdentity(SIDPointer)
                        sUserID = oLoginIdentity.Name
                    End Using
                ElseIf sUserID.Length > 2 Then
                    Using oTripleDES_CP As New TripleDESCryptoServiceProvider()
                    Dim arrIV(oTripleDES_CP.IV.Length - 1) As Byte
                    oTripleDES_CP.IV = arrIV

                    ' The second character picks the key material: it seeds the salt and is
                    ' appended to the passphrase. The rest of the ID is the ciphertext.
                    Dim strTmp As String = sUserID.Substring(1, 1)

                    ' Key length in bytes; the default 192-bit TripleDES key gives 24.
                    Dim nKeySize As Integer = oTripleDES_CP.KeySize / 8
                    ' Upper bound 16 gives 17 bytes. Random with a fixed seed always gives the
                    ' same bytes for the same character, so the key can be derived again from the
                    ' ticket alone.
                    Dim abSalt(16) As Byte
                    Dim iCode As Long = Asc(strTmp)
                    iCode = iCode Mod Integer.MaxValue
                    Dim oRandomGenerator As New Random(iCode)
                    oRandomGenerator.NextBytes(abSalt)

                    Dim oPwdDeriveBytes As New Rfc2898DeriveBytes("<TICKET-KEY>" & strTmp, abSalt, 1000)
                    oTripleDES_CP.Key = oPwdDeriveBytes.GetBytes(nKeySize)

                    ' The ciphertext is Base64 after the first two characters, and it decrypts to
                    ' UTF-16 text that replaces sUserID.
                    Dim abBase64 As Byte() = Convert.FromBase64String(sUserID.Substring(2))

                    Using oCryptoStream As New CryptoStream(New MemoryStream(abBase64), oTripleDES_CP.CreateDecryptor, CryptoStreamMode.Read)
                    Using oStrReader As New StreamReader(oCryptoStream, System.Text.Encoding.Unicode)
                    sUserID = oStrReader.ReadToEnd()
                    End Using
                    End Using
                    End Using

                End If

                strDomain = sUserID.Substring(0, sUserID.IndexOf("\"))
                strUserID = sUserID.Substring(sUserID.IndexOf("\") + 1)
                bIsLocalDomain = String.Compare(Environment.MachineName, strDomain, True) = 0
                m_oProfileDataLog.Log(-1, String.Format("Validate_User: KTM;UserID={0}", sUserID), "<--")
                ' The machine's own domain, or a setup that uses the WinNT provider, is resolved
                ' through a WinNT path. Other domains go through GetUserDirectoryEntry.
                If bIsLocalDomain Or IsUsingWinNTProvider() Then
                    'Local domain
                    m_oProfileDataLog.Log("Validate_User: KTM; LocalDomain")

                    Dim oEntry As New DirectoryEntry(String.Format("WinNT://{0}", sUserID.Replace("\", "/")))
                    If oEntry Is Nothing Then
                        Return False
                    Else
                        Using oEntry
                            Dim bRet = LoginLinkedUserOrGroup(oEntry)
                            m_oProfileDataLog.Log(-1, String.Format("Validate_User: KTM;Validate_User={0}", bRet), "<--")
                            Return bRet
                        End Using
                    End If


                Else
                    'LDAP domain
                    Dim oEntry As DirectoryEntry = Nothing

                    ' The final True argument marks this as the single sign-on path, in which the
                    ' password is empty.
                    oEntry = GetUserDirectoryEntry(strUserID, sPwd, strDomain, True)
                    If oEntry Is Nothing Then
                        Return False
                    Else
                        Using oEntry
                            ' If the principal cannot be found, principal lookups are turned off
                            ' for the rest of this object's life. GetLinkedGroups then reads
                            ' groups from the entry instead.
                            If Not m_bDisabledPrinciple Then
                                m_oUserPrincipal = GetUserPrincipal(strDomain, strUserID, sPwd, True)
                                If m_oUserPrincipal IsNot Nothing Then
                                    m_oImpersonateUser = New ImpersonateUser(strDomain, strUserID, sPwd)
                                Else
                                    m_bDisabledPrinciple = True
                                End If
                            End If


                            m_oProfileDataLog.Log("Validate_User: KTM;LDAPDomain")
                            If oEntry Is Nothing Then
                                m_oProfileDataLog.Log(-1, "Validate_User: KTM;Validate_User=False", "<--")
                                Return False
                            End If
                            Dim bRet = LoginLinkedUserOrGroup(oEntry)
                            m_oProfileDataLog.Log(-1, String.Format("Validate_User: KTM;Validate_User={0}", bRet), "<--")
                            Return bRet
                        End Using
                    End If
                End If

            Else
                'A backslash in the user ID means a Windows logon as domain\user or machine\user
                If sUserID.Contains("\") Then

                    ' Splits at the first backslash; the part after it may still carry extra
                    ' backslashes.
                    Dim strDomain As String = sUserID.Substring(0, sUserID.IndexOf("\"))
                    Dim strUserIntPtrion As String = sUserID.Substring(sUserID.IndexOf("\") + 1)
                    Dim bLoggedIn As Boolean = False
                    Dim hToken As IntPtr = IntPtr.Zero

                    m_oProfileDataLog.Log(String.Format("Validate_User: NormalLogin;UserID={0}", sUserID))

                    ' Removes leftover backslashes. For example, CORP\\ann gives \ann after the
                    ' split and ann after trimming.
                    strUserIntPtrion = strUserIntPtrion.Trim("\".ToCharArray)

                    ' The interactive logon is tried first, then the network logon with the same
                    ' credentials. A non-zero token is what leads on to the directory lookup.
                    bLoggedIn = LogonUser(strUserIntPtrion, strDomain, sPwd,
                                              LOGON32_LOGON_INTERACTIVE, LOGON32_PROVIDER_DEFAULT, hToken)
                    If Not bLoggedIn Then
                        bLoggedIn = LogonUser(strUserIntPtrion, strDomain, sPwd,
                                              LOGON32_LOGON_NETWORK, LOGON32_PROVIDER_DEFAULT, hToken)
                    End If
                    m_oProfileDataLog.Log(String.Format("Validate_User: NormalLogin;bLoggedIn={0}", bLoggedIn))
                    If hToken <> IntPtr.Zero Then
                        CloseHandle(hToken)
                        Dim bLocalDomain As Boolean = (String.Compare(Environment.MachineName, strDomain, True) = 0)

                        If bLocalDomain Or IsUsingWinNTProvider() Then
                            'Local domain
                            m_oProfileDataLog.Log("Validate_User: NormalLogin;LocalDomain")

                            Dim strEntryTemp As String = String.Format("WinNT://{0}", sUserID.Replace("\", "/"))
                            Dim oEntry As New DirectoryEntry(strEntryTemp)
                            If oEntry Is Nothing Then
                                Return False
                            Else
                                Using oEntry
                                    Return LoginLinkedUserOrGroup(oEntry)
                                End Using
                            End If


                        Else
                            'LDAP domain
                            m_oProfileDataLog.Log("Validate_User: NormalLogin;LDAPDomain")
                            Dim oEntry As DirectoryEntry = Nothing
                            oEntry = GetUserDirectoryEntry(strUserIntPtrion, sPwd, strDomain, False)
                            If oEntry Is Nothing Then
                                Return False
                            Else
                                Using oEntry
                                    If Not m_bDisabledPrinciple Then
                                        m_oUserPrincipal = GetUserPrincipal(strDomain, strUserIntPtrion, sPwd, False)
                                        m_oImpersonateUser = New ImpersonateUser(strDomain, strUserIntPtrion, sPwd)
                                    End If

                                    If oEntry Is Nothing Then
                                        m_oProfileDataLog.Log(-1, "Validate_User: NormalLogin;LDAPDomain;Validate_User=False", "<--")
                                        Return False
                                    End If
                                    Dim bRet = LoginLinkedUserOrGroup(oEntry)
                                    m_oProfileDataLog.Log(-1, String.Format("Validate_User: NormalLogin;Validate_User={0}", bRet), "<--")
                                    Return bRet
                                End Using
                            End If
                        End If


                    End If

                End If
            End If


        End If
        ' Reached when the password check fails, the ID has no backslash, or the Windows logon
        ' produced no token.
        Return False

    End Function

    ''' <summary>
    ''' Tries to log on the current Windows user without a password. It first reloads domain data in
    ''' runtime mode, then returns False unless SSO is enabled and some linked profile exists. A
    ''' match sets CurrentUser through LoginLinkedUserOrGroup.
    ''' </summary>
    Private Function SingleSignOn() As Boolean
        m_oProfileDataLog.Log(-1, String.Format("SingleSignOn: EnableSingleSignOn={0};LinkedProfiles={1}", m_bEnableSingleSignOn, m_bLinkedProfiles), "-->")

        InitUserProfilesNetworkData(True)

        If Not m_bEnableSingleSignOn Or Not Me.m_bLinkedProfiles Then
            m_oProfileDataLog.Log(-1, "SingleSignOn", "<--")
            Return False
        End If
        m_oProfileDataLog.Log(String.Format("KCDisableUserPrinciple={0}", m_bDisabledPrinciple))

        Const cm_singlekey As String = "<BOOST-KEY>"
        Dim bIsUsingWinNTProvider As Boolean = IsUsingWinNTProvider()
        m_oProfileDataLog.Log(String.Format("Logon using {0} Provider", If(bIsUsingWinNTProvider, "[WinNT]", "[LDAP]")))
        Dim oADUserEntry As DirectoryEntry
        Dim bLinkedUserOrGroup As Boolean = False
        Dim bIsBoost As Boolean = False
        Dim oWinboost As CBst = New CBst

        Try
            ' If IsBoostActive is True, Revert is called before the current network user is read.
            ' The Finally block calls Boost again when that is still pending.
            Call oWinboost.Init(cm_singlekey)
            bIsBoost = oWinboost.IsBoostActive()
            If bIsBoost Then

                Call oWinboost.Revert()

            End If

            oADUserEntry = m_oNetSecurity.GetCurrentNetUser()
            If Not IsLocalLogin AndAlso Not bIsUsingWinNTProvider Then
                Dim strUserID As String = String.Empty
                Dim sDomain As String = String.Empty
                If Not m_bDisabledPrinciple Then
                    ExtractUserID((WindowsIdentity.GetCurrent()).Name, sDomain, strUserID)
                    ' An empty password is passed, so the principal is looked up for the
                    ' already-authenticated current identity.
                    m_oUserPrincipal = GetUserPrincipal(sDomain, strUserID, String.Empty, False)

                End If
            End If

            If oADUserEntry IsNot Nothing Then
                bLinkedUserOrGroup = LoginLinkedUserOrGroup(oADUserEntry)
            End If

            ' Second attempt: after Boost, the current network user is read again and matched
            ' again, but only when the first attempt found no linked user or group.
            If Not bLinkedUserOrGroup AndAlso bIsBoost Then
                Call oWinboost.Boost()
                ' Cleared so that the Finally block does not call Boost a second time.
                bIsBoost = False
                If oADUserEntry IsNot Nothing Then
                    ' The empty Using block disposes the first entry before the variable is
                    ' replaced.
                    Using oADUserEntry
                    End Using
                End If
                oADUserEntry = m_oNetSecurity.GetCurrentNetUser()
                If Not IsLocalLogin AndAlso Not bIsUsingWinNTProvider Then
                    Dim strUserID As String = String.Empty
                    Dim sDomain As String = String.Empty
                    If Not m_bDisabledPrinciple Then
                        ExtractUserID((WindowsIdentity.GetCurrent()).Name, sDomain, strUserID)
                        m_oUserPrincipal = GetUserPrincipal(sDomain, strUserID, String.Empty, False)

                    End If
                End If
            End If
        Finally
            If bIsBoost Then
                Call oWinboost.Boost()
            End If
        End Try

        If oADUserEntry Is Nothing Then
            m_oProfileDataLog.Log(-1, "SingleSignOn: SingleSignOn=False", "<--")
            Return False
        Else

            'In single sign-on mode we must find a linked user for this logon,
            'or, very commonly, only a linked group.

            Using oADUserEntry
                ' Skipped when an earlier attempt already matched. Otherwise the current entry is
                ' tried once more, whether it is the first entry or the one re-read after Boost.
                If Not bLinkedUserOrGroup Then
                    bLinkedUserOrGroup = LoginLinkedUserOrGroup(oADUserEntry)
                End If
                m_oProfileDataLog.Log(-1, String.Format("SingleSignOn: SingleSignOn={0}", bLinkedUserOrGroup), "<--")
                Return bLinkedUserOrGroup
            End Using
        End If
    End Function


    ''' <summary>
    ''' Logs in the directory account when it, or any group it belongs to, is linked. It resolves
    ''' the domain, looks up a linked user by SID in two formats, collects linked groups and picks a
    ''' timeout. It then fills CurrentUser, creates a temporary profile when only a group matched,
    ''' and rewrites the user's group relationships. An unknown domain gives False.
    ''' </summary>
    Private Function LoginLinkedUserOrGroup(ByRef userEntry As DirectoryEntry) As Boolean
        Dim bLinkedUserOrGroup As Boolean = False
        m_oProfileDataLog.Log(-1, "LoginLinkedUserOrGroup", "-->")

        Dim oDomainInfo As DomainInfo = GetADUserDomain(userEntry)

        If oDomainInfo IsNot Nothing Then
            Try
                Dim userSID As String
                Dim bIsLinkedUser As Boolean
                Dim lUserTimeOut As Integer = 0
                Dim bIsLocalDomain As Boolean = oDomainInfo.IsLocal Or IsUsingWinNTProvider()
                If oDomainInfo.IsLocal Then
                    userSID = FormatLocalSID(userEntry.Name)
                Else
                    userSID = FormatSIDWinNT(userEntry)
                End If
                m_oProfileDataLog.Log(String.Format("UserSID={0}", userSID))

                Dim oUserRow As IUserRow
                oUserRow = m_Conn.GetLinkedUserBySID(userSID)
                ' Stored SIDs may use either the provider-tagged form or the plain form, so both
                ' are tried before deciding the user is not linked.
                If oUserRow Is Nothing Then
                    'Try simple SID
                    userSID = FormatSID(userEntry)
                    m_oProfileDataLog.Log(String.Format("Trying other format: UserSID={0}", userSID))
                    oUserRow = m_Conn.GetLinkedUserBySID(userSID)
                End If

                bIsLinkedUser = oUserRow IsNot Nothing
                If bIsLinkedUser Then lUserTimeOut = oUserRow.TimeOut
                m_oProfileDataLog.Log(String.Format("LoginLinkedUserOrGroup: bIsLinkedUser = {0}", bIsLinkedUser))

                Dim oLinkedGroups As GroupInfoColl

                oLinkedGroups = GetLinkedGroups(userEntry, oDomainInfo)


                m_oProfileDataLog.Log(If(oLinkedGroups.Count > 0, "LoginLinkedUserOrGroup: oLinkedGroups=NotNothing", "LoginLinkedUserOrGroup: oLinkedGroups=Nothing"))
                ' Only a zero user timeout is replaced. The order is: the largest timeout among
                ' directory-linked groups, then the linked user's profile groups except EVERYONE,
                ' and finally group 2. For example, directory groups at 20 and a profile group at
                ' 45 give 45.
                If lUserTimeOut.Equals(0) Then
                    ' Second looking for biggest timeout
                    Dim lMaxGroupTimeOut As Integer = 0
                    For Each oGroupInfo As GroupInfo In oLinkedGroups.Values
                        If oGroupInfo.TimeOut > lMaxGroupTimeOut Then
                            lMaxGroupTimeOut = oGroupInfo.TimeOut
                        End If
                    Next

                    If bIsLinkedUser Then
                        'third re-examine linked user
                        ' Compute max time out among the joined groups.
                        Dim oGroupInfoColl As GroupInfoColl
                        oGroupInfoColl = Me.GetMemberGroupsColl(oUserRow.ProfilePrimaryKey)
                        For Each oGroupInfo As GroupInfo In oGroupInfoColl.Values
                            If oGroupInfo.TimeOut > lMaxGroupTimeOut AndAlso Not oGroupInfo.IsEveryOneGroup() Then
                                lMaxGroupTimeOut = oGroupInfo.TimeOut
                            End If
                        Next
                    End If
                    ' finally EVERYONE group.
                    If lMaxGroupTimeOut = 0 Then
                        Dim oGroupInfo As GroupInfo
                        oGroupInfo = GetGroupInfo(2)
                        lMaxGroupTimeOut = oGroupInfo.TimeOut
                    End If


                    lUserTimeOut = lMaxGroupTimeOut

                End If
                ' A linked group alone is enough to log in, even when the user has no profile of
                ' its own.
                bLinkedUserOrGroup = (bIsLinkedUser Or oLinkedGroups.Count > 0)
                If bLinkedUserOrGroup Then
                    m_oProfileDataLog.Log("LinkedUserOrGroup: bLinkedUserOrGroup=True")
                    Dim strTemp As String = String.Empty
                    Try
                        ' Local accounts use the entry name, and domain accounts use
                        ' sAMAccountName. If reading Value throws, the first value in the
                        ' collection is taken. The stored UserId becomes DOMAIN\name.
                        strTemp = If(oDomainInfo.IsLocal, userEntry.Name, userEntry.Properties("sAMAccountName").Value)
                    Catch ex As Exception
                        Dim varValue As PropertyValueCollection
                        varValue = userEntry.Properties("sAMAccountName")
                        For Each entryStr As Object In varValue
                            If String.IsNullOrEmpty(strTemp) Then
                                strTemp = entryStr.ToString()
                            End If
                        Next
                    End Try
                    CurrentUser.UserId = String.Format("{0}\{1}", oDomainInfo.Name, strTemp)
                    CurrentUser.UserName = GetUsernameFromDirectoryEntry(userEntry, CurrentUser.UserId)
                    If CurrentUser.UserName Is Nothing Then
                        CurrentUser.UserName = String.Empty
                    End If
                    CurrentUser.UserDescription = String.Empty
                    If userEntry.Properties("description") IsNot Nothing Then
                        ' Several description values are joined with semicolons, for example a; b.
                        For Each temp In userEntry.Properties("description")
                            If String.IsNullOrEmpty(CurrentUser.UserDescription) Then
                                CurrentUser.UserDescription = temp.ToString()
                            Else
                                CurrentUser.UserDescription &= "; " & temp.ToString()
                            End If
                        Next
                    End If
                    CurrentUser.TimeOut = lUserTimeOut

                    If bIsLinkedUser Then
                        CurrentUser.UserProfileId = oUserRow.ProfilePrimaryKey
                    Else
                        Dim oTempUserRow As IUserRow
                        ' A user admitted only through a group gets a temporary profile, keyed by
                        ' domain ID and SID, which is reused on later logins.
                        oTempUserRow = m_Conn.GetTempUser(oDomainInfo.DomainID, userSID)
                        If oTempUserRow Is Nothing Then
                            ' The domain must be stored before the user row can refer to its ID.
                            If oDomainInfo.DomainID = 0 Then
                                oDomainInfo.DomainID = m_Conn.AddDomain(oDomainInfo.Name, oDomainInfo.SID, oDomainInfo.IsLocal)
                            End If
                            Dim strUserName = userEntry.Name
                            ' Keeps only the part after the first equals sign, so CN=ann becomes
                            ' ann. A WinNT name without one is kept as is.
                            Dim iIndex As Integer = strUserName.IndexOf("=")
                            If (iIndex >= 0) Then
                                strUserName = strUserName.Substring(iIndex + 1)
                            End If
                            CurrentUser.UserProfileId = m_Conn.AddUser(strUserName, String.Empty, CurrentUser.UserName, CurrentUser.UserDescription, True, oDomainInfo.DomainID, userSID, True, lUserTimeOut)

                            'First add the user and then the relationship
                            AddUserGroupRelationship(CurrentUser.UserProfileId, 2)
                        Else
                            CurrentUser.UserProfileId = oTempUserRow.ProfilePrimaryKey
                        End If
                    End If
                    m_oProfileDataLog.Log(String.Format("LinkedUserOrGroup: Logged-in (ID, Name, IsSingleSignOn)=({0}, {1}, {2})", CurrentUser.UserId, CurrentUser.UserName, CurrentUser.SingleSignOn))

                    ' Runs for linked users as well as temporary ones, so stored memberships
                    ' always end up matching the groups found at this login.
                    ReassignGroupRelationships(oLinkedGroups)

                Else
                    m_oProfileDataLog.Log(-1, "LinkedUserOrGroup=False", "<--")
                End If

            Catch ex As Exception
                ' Logs with Erl and rethrows, so the caller still sees the original exception.
                m_oProfileDataLog.Log(Erl, String.Format("LoginLinkedUserOrGroup: Exception Message: {0}", ex.Message), "<--")
                Throw
            End Try

        End If
        m_oProfileDataLog.Log(-1, String.Format("LoginLinkedUserOrGroup: LinkedUserOrGroup={0}", bLinkedUserOrGroup), "<--")

        Return bLinkedUserOrGroup
    End Function


    Private Sub ReassignGroupRelationships(ByRef oLinkeGroups As GroupInfoColl)
        ReassignGroupRelationshipsInternal(oLinkeGroups)
    End Sub

    Private Sub ReassignGroupRelationshipsInternal(ByRef oLinkedGroups As GroupInfoColl)
        ' Deleting all relationships and adding the new ones happens atomically. On any error both
        ' steps are rolled back and the exception is rethrown.
        Call BeginTransactionWithoutRetries()
        Try

            m_Conn.RemoveUserGroupRelationships(CurrentUser.UserProfileId)
            For Each oGroupInfo As GroupInfo In oLinkedGroups.Values
                Call AddUserGroupRelationship(CurrentUser.UserProfileId, oGroupInfo.PrimaryKey)
            Next
            Call CommitTrans()
        Catch
            Call RollBackTrans()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' An ID with a domain prefix, for example CORP\ann, returns Nothing without querying. Only
    ''' plain IDs reach the database.
    ''' </summary>
    Public Function GetUserInfoByID(ByVal strUserID As String) As UserInfo
        Dim oUserRow As IUserRow
        Dim oUserInfo As UserInfo

        Dim strDomain As String = String.Empty
        Dim strUser As String
        If strUserID.IndexOf("\") > 0 Then
            strDomain = strUserID.Substring(0, strUserID.IndexOf("\"))
            ' Takes the text from the backslash on and trims backslashes, so CORP\ann gives ann.
            ' That value is only used when there is no domain.
            strUser = strUserID.Substring(strUserID.IndexOf("\")).Trim("\".ToCharArray)
        Else
            strUser = strUserID
        End If

        oUserInfo = Nothing
        If String.IsNullOrEmpty(strDomain) Then
            oUserRow = m_Conn.GetUserByID(strUser)
            oUserInfo = NewUserInfo(oUserRow)
            If oUserInfo IsNot Nothing Then
                LinkUserToDomain(oUserInfo)
            End If
        End If
        Return oUserInfo

    End Function

    Private Function GetGroupInfoByName(ByVal sName As String) As GroupInfo
        Dim oGroupRow As IGroupRow
        Dim oGroupInfo As GroupInfo

        oGroupRow = m_Conn.GetGroupByName(sName)
        oGroupInfo = NewGroupInfo(oGroupRow)
        If oGroupInfo IsNot Nothing Then
            LinkGroupToDomain(oGroupInfo)
        End If

        Return oGroupInfo

    End Function

    ''' <summary>
    ''' A missing row yields Nothing rather than an empty object; GetUserInfoByID depends on that
    ''' for its null check.
    ''' </summary>
    Private Function NewUserInfo(ByRef oUserRow As IUserRow) As UserInfo
        If oUserRow IsNot Nothing Then
            NewUserInfo = New UserInfo
            NewUserInfo.CopyUserRow(oUserRow)
        Else
            NewUserInfo = Nothing
        End If
    End Function

    Private Function NewGroupInfo(ByRef oGroupRow As IGroupRow) As GroupInfo
        NewGroupInfo = New GroupInfo
        NewGroupInfo.CopyGroupRow(oGroupRow)
    End Function

    Private Function NewUserInfoColl(ByRef oUserRows As IKfxCollection) As UserInfoColl
        NewUserInfoColl = New UserInfoColl
        NewUserInfoColl.CopyUserRows(oUserRows)
    End Function

    Private Function NewGroupInfoColl(ByRef oGroupRows As IKfxCollection) As GroupInfoColl
        NewGroupInfoColl = New GroupInfoColl
        NewGroupInfoColl.CopyGroupRows(oGroupRows)
    End Function

    Private Function NewRightItemColl(ByRef oRightsRows As IKfxCollection) As RightItemColl
        NewRightItemColl = New RightItemColl
        NewRightItemColl.CopyRightsRows(oRightsRows)
    End Function
    ''' <summary>
    ''' Setup mode: network domains are always loaded, whether or not any linked profiles exist.
    ''' </summary>
    Public Sub InitUserProfilesSetup()
        Dim bRunTime As Boolean = False
        Call InitUserProfilesNetworkData(bRunTime)
    End Sub
    Private Sub InitUserProfilesNetworkData(ByRef bRuntime As Boolean)
        Dim oDomainRowColl As IKfxCollection

        ' The domain list is replaced on every call. Earlier DomainInfo objects and their Users
        ' and Groups lists are dropped.
        m_oDomainColl = New DomainInfoColl
        oDomainRowColl = m_Conn.GetDomains

        If bRuntime Then
            DetermineLinkedProfiles(oDomainRowColl)
        End If
        ' In setup mode it always continues. At runtime it continues only when linked profiles
        ' exist, so SingleSignOn can end early without touching the network.
        If Not bRuntime Or m_bLinkedProfiles Then
            m_oNetSecurity = New clsNetSecurity()
            m_oNetDomainColl = m_oNetSecurity.GetNetDomains
            InitDomainRows(oDomainRowColl)
            InitNetDomains()
        End If
    End Sub

    ''' <summary>
    ''' False when no domains are stored. Otherwise it is True as soon as one linked group or user
    ''' is found, and groups are checked before users.
    ''' </summary>
    Private Sub DetermineLinkedProfiles(ByRef oDomainRowColl As IKfxCollection)
        m_bLinkedProfiles = False
        If oDomainRowColl.Count = 0 Then
        Else

            For Each oGroupRow As GroupRow In m_Conn.GetGroups()

                If oGroupRow.Linked Then
                    m_bLinkedProfiles = True
                    Exit Sub
                End If
            Next
            For Each oUserRow As UserRow In m_Conn.GetUsers()
                If oUserRow.Linked Then
                    m_bLinkedProfiles = True
                    Exit Sub
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Each stored domain is matched to a network domain by SID. A match takes the network name and
    ''' counts as connected unless the logon is local. An unmatched domain named after the machine
    ''' takes its connected state from the UseLocalDomain setting.
    ''' </summary>
    Private Sub InitDomainRows(ByRef oDomainRowColl As IKfxCollection)
        For Each oDomainRow As DomainRow In oDomainRowColl
            Dim oDomainInfo As DomainInfo
            oDomainInfo = m_oDomainColl.AddDomainRow(oDomainRow)
            Dim oNetDomain As NetDomain = LookupNetDomain(m_oNetDomainColl, oDomainRow.SID)

            If oNetDomain Is Nothing Then

                If oDomainInfo.Name = Environment.MachineName Then

                    oDomainInfo.Connected = g_oConfig.UseLocalDomain
                End If

            Else
                ' Connected unless this is a local machine logon.
                oDomainInfo.Connected = Not IsLocalLogin
                ' Set domain name to net domain name.
                oDomainInfo.Name = oNetDomain.Name

            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds every network domain that is not already in the list, then makes sure a local domain
    ''' exists. The local domain is keyed by the machine name with a (local) suffix.
    ''' </summary>
    Private Sub InitNetDomains()
        For Each oNetDomain As INetDomain In m_oNetDomainColl
            Dim oDomainInfo As DomainInfo

            oDomainInfo = m_oDomainColl.Lookup(oNetDomain.SID)

            If oDomainInfo Is Nothing Then
                Call m_oDomainColl.AddNetDomain(oNetDomain)
            End If
        Next

        Dim strMachineName As String
        Dim strLocalSID As String
        strMachineName = Environment.MachineName
        ' For example, machine HOST gives the key HOST (local).
        strLocalSID = FormatLocalDomainSID(strMachineName)


        m_oLocalDomain = m_oDomainColl.Lookup(strLocalSID)
        If m_oLocalDomain Is Nothing Then
            m_oLocalDomain = New DomainInfo
            With m_oLocalDomain
                .Name = strMachineName
                .SID = strLocalSID
                .IsLocal = True
                .Connected = True
            End With
            m_oDomainColl.AddDomainInfo(m_oLocalDomain)
        End If


    End Sub

    Private Function FormatLocalDomainSID(ByVal strDomainName As String) As String
        Return String.Format("{0} (local)", strDomainName)
    End Function

    ''' <summary>
    ''' Maps a directory entry to a loaded domain by name, ignoring case. If the domain name cannot
    ''' be read, the exception is logged and the local domain is returned. A name matching no domain
    ''' gives Nothing.
    ''' </summary>
    Private Function GetADUserDomain(ByRef userEntry As DirectoryEntry) As DomainInfo
        m_oProfileDataLog.Log(-1, "GetADUserDomain", "-->")

        Dim oNetDomain As DomainInfo
        Dim strDomainName As String

        Try
            strDomainName = GetDomainNameFromEntry(userEntry)
            If String.Equals(strDomainName, m_oLocalDomain.Name, StringComparison.OrdinalIgnoreCase) Then
                m_oProfileDataLog.Log(-1, "GetADUserDomain: GetADUserDomain=LocalDomain", "<--")
                Return m_oLocalDomain
            End If
        Catch ex As Exception
            m_oProfileDataLog.Log(Erl, String.Format("GetADUserDomain: Exception message={0}", ex.Message), "<--")
            Return m_oLocalDomain
        End Try


        For Each oNetDomain In m_oDomainColl.Values
            If String.Compare(strDomainName, oNetDomain.Name, True) = 0 Then
                m_oProfileDataLog.Log(-1, "GetADUserDomain: GetADUserDomain=NetDomain", "<--")
                Return oNetDomain
            End If
        Next
        m_oProfileDataLog.Log(-1, "GetADUserDomain: GetADUserDomain=Nothing", "<--")
        Return Nothing

    End Function

    ''' <summary>
    ''' Collects the user's groups that have linked profiles. For non-local domains it uses one of
    ''' three sources: token membership, directory group lists, or principal lookups. For every
    ''' domain it then adds linked local groups that list the user as a member or that the user's
    ''' local group list names. No group is added twice.
    ''' </summary>
    Private Function GetLinkedGroups(ByRef oADUser As DirectoryEntry, ByRef oDomain As DomainInfo) As GroupInfoColl
        Dim oGroupRetInfo As GroupInfoColl = New GroupInfoColl()
        m_oProfileDataLog.Log(-1, "GetLinkedGroups", "-->")

        Try
            Dim oUserGroups As List(Of String)
            Dim oGroupInfo As GroupInfo
            ' Passing Nothing returns every linked group, whatever its domain.
            Dim oKCGroups As GroupInfoColl = GetLinkedGroupColl(Nothing)
            If Not oDomain.IsLocal Then
                ' The token answers only for the user this process runs as; another user's groups come from the directory.
                If g_oConfig.CheckTokenMembership AndAlso New SecurityIdentifier(CType(oADUser.Properties("objectSid").Value, Byte()), 0).Equals(WindowsIdentity.GetCurrent().User) Then
                    For Each oIKCGroup In oKCGroups
                        ' Check each group for current users membership in that group.
                        Dim oKCGroup As KeyValuePair(Of String, GroupInfo) = oIKCGroup
                        If IsMemberOf(oKCGroup.Value.RawName) Then
                            oGroupRetInfo.AddGroup(CType(oIKCGroup, KeyValuePair(Of String, GroupInfo)).Value)
                        End If
                    Next
                Else
                    If Not IsUsingWinNTProvider() AndAlso (Not m_bDisabledPrinciple) Then

                        oUserGroups = m_oNetSecurity.GetUserGroupsEx(m_oUserPrincipal, m_oImpersonateUser)

                    Else

                        If IsUsingWinNTProvider() Then
                            Using oRootDSE As DirectoryEntry = New DirectoryEntry("LDAP://rootDSE")
                            Using oDomain1 As DirectoryEntry = New DirectoryEntry("LDAP://" + oRootDSE.Properties("defaultNamingContext")(0).ToString())
                            ' Finds the account in the default naming context by its
                            ' sAMAccountName. No match gives an empty group list rather than an
                            ' error.
                            Using search As DirectorySearcher = New DirectorySearcher(oDomain1, "(sAMAccountName=" + oADUser.Name + ")")
                            Dim res As SearchResult
                            res = search.FindOne()
                            If res Is Nothing Then
                                oUserGroups = New List(Of String)
                            Else
                                Using userDirEntry As DirectoryEntry = New DirectoryEntry(res.Path)
                                    oUserGroups = m_oNetSecurity.GetUserGroups(userDirEntry)
                                End Using
                            End If
                            End Using
                            End Using
                            End Using

                        Else
                            oUserGroups = m_oNetSecurity.GetUserGroups(oADUser)
                        End If


                    End If
                    ' Each group string returned is looked up in the linked groups; strings with
                    ' no linked profile are ignored.
                    For Each sGroup As String In oUserGroups
                        oGroupInfo = oKCGroups.Lookup(sGroup)
                        If oGroupInfo IsNot Nothing Then
                            oGroupRetInfo.AddGroup(oGroupInfo)

                        End If
                    Next
                End If
            End If

            Dim oUserInfo As New UserInfo
            oUserInfo.CopyADUser(oDomain, oADUser)

            ' Find Local groups if any.
            m_oLocalDomain.Groups = GetLinkedGroupColl(m_oLocalDomain)

            Dim oLocalGroups As NetGroupColl
            oLocalGroups = m_oNetSecurity.GetNetLocalGroups()
            For Each oLocalGroup As NetGroup In oLocalGroups
                oGroupInfo = FindLocalGroup(oLocalGroup.Name)
                If oGroupInfo IsNot Nothing Then
                    Dim oLocalUsers As NetUserColl
                    oLocalUsers = m_oNetSecurity.GetNetLocalGroupMembers(oLocalGroup)
                    For Each oLocalUser As NetUser In oLocalUsers
                        If oGroupRetInfo.Lookup(oGroupInfo.SID) Is Nothing Then
                            Dim strUserName As String
                            ' A WinNT path is compared by entry Name, and other paths by the
                            ' entry's Username. The comparison ignores case.
                            strUserName = If(oADUser.Path.IndexOf("WinNT://") = 0, oADUser.Name, oADUser.Username)
                            If String.Equals(strUserName, oLocalUser.Name, StringComparison.OrdinalIgnoreCase) Then
                                oGroupRetInfo.AddGroup(oGroupInfo)
                            End If
                        End If
                    Next
                End If
            Next

            ' Adds groups from the user's own local group list, skipping any group that the member
            ' scan above already added.
            Dim oOwnerdLocalGroups As NetGroupColl = m_oNetSecurity.GetNetUserLocalGroups(oUserInfo)
            If oOwnerdLocalGroups IsNot Nothing Then

                For Each oLocalGroup As NetGroup In oOwnerdLocalGroups

                    oGroupInfo = FindLocalGroup(oLocalGroup.Name)

                    If oGroupInfo IsNot Nothing Then
                        If oGroupRetInfo.Lookup(oGroupInfo.SID) Is Nothing Then

                            oGroupRetInfo.AddGroup(oGroupInfo)
                        End If
                    End If
                Next
            End If
        Catch exp As Exception
            m_oProfileDataLog.Log(Erl, String.Format("GetLinkedGroups: Exception message={0}", exp.Message), "<--")
            Throw
        End Try

        m_oProfileDataLog.Log(-1, If(oGroupRetInfo.Count > 0, "GetLinkedGroups: GetLinkedGroups=NotNothing", "GetLinkedGroups: GetLinkedGroups=Nothing"), "<--")
        Return oGroupRetInfo
    End Function

    ''' <summary>
    ''' Sorts a domain's network users into the unlinked collection when their SID has no stored
    ''' profile. Every stored user of the domain then goes into the linked collection. Both
    ''' collections must exist before the call.
    ''' </summary>
    Private Sub InitLinkedUnlinkedGlobalDomainUsers(ByRef oDomain As DomainInfo)
        Dim oDirEntries As DirectoryEntries = m_oNetSecurity.GetNetUsers(oDomain.Name)
        Dim strSID As String
        Dim oUser As UserInfo

        For Each oADUser As DirectoryEntry In oDirEntries
            strSID = FormatSID(oADUser)
            oUser = oDomain.Users.Item(strSID)
            If oUser Is Nothing Then
                m_oUnlinkedUsersColl.AddADUser(oDomain, oADUser)
            End If
        Next

        For Each oUser In oDomain.Users.Values
            m_oLinkedUsersColl.AddUser(oUser)
        Next

    End Sub

    Private Function FindDomain(ByVal strDomain As String) As DomainInfo
        For Each oDomain As DomainInfo In m_oDomainColl.Values
            If String.Equals(oDomain.Name, strDomain, StringComparison.OrdinalIgnoreCase) Then
                Return oDomain
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Matches RawUserID exactly and case-sensitively, unlike FindLocalGroup, which ignores case.
    ''' </summary>
    Private Function FindLocalUser(ByVal strLocalUser As String) As UserInfo
        For Each oUser As UserInfo In m_oLocalDomain.Users.Values
            If oUser.RawUserID = strLocalUser Then
                Return oUser
            End If
        Next

        Return Nothing

    End Function

    Private Function FindLocalGroup(ByVal strLocalGroup As String) As GroupInfo
        For Each oGroup As GroupInfo In m_oLocalDomain.Groups.Values

            If String.Equals(oGroup.RawName, strLocalGroup, StringComparison.OrdinalIgnoreCase) Then
                Return oGroup
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Only when UpdateDeleted is set: for each connected domain with stored users, it compares
    ''' them by SID with the current network users. Users gone from the network are deleted and
    ''' added to oDeletedUsers; changed IDs, names or descriptions are written back. Returns True if
    ''' anything changed.
    ''' </summary>
    Public Function UpdateLinkedUsers(ByRef oDeletedUsers As UserInfoColl) As Boolean
        Dim bUpdated As Boolean
        Dim oKCUsers As UserInfoColl
        Dim oUser As UserInfo
        Dim bUserUpdated As Boolean

        'Initialize profile user list.
        GetUsersColl()

        If g_oConfig.UpdateDeleted Then
            For Each oDomain As DomainInfo In m_oDomainColl.Values
                If oDomain.Connected Then
                    If oDomain.Users.Count > 0 Then
                        oKCUsers = New UserInfoColl
                        If oDomain.IsLocal Then
                            Dim oNetUsers As NetUserColl = m_oNetSecurity.GetNetLocalUsers()

                            For Each oNetUser As NetUser In oNetUsers
                                oKCUsers.AddNetUser(oDomain, oNetUser)
                            Next
                        Else
                            Dim oADUsers As DirectoryEntries = m_oNetSecurity.GetNetUsers(oDomain.Name)

                            For Each oADUser As DirectoryEntry In oADUsers
                                oKCUsers.AddADUser(oDomain, oADUser)
                            Next
                        End If

                        For Each oItem As UserInfo In oDomain.Users.Values
                            ' The default item lookup is by SID, and a Nothing result means the
                            ' account no longer exists on the network.
                            oUser = oKCUsers(oItem.SID)
                            If oUser Is Nothing Then
                                DeleteUser(oItem.PrimaryKey)
                                oDeletedUsers.AddUser(oItem)
                                bUpdated = True
                            Else
                                bUserUpdated = False
                                If oItem.RawUserID <> oUser.RawUserID Then
                                    oItem.UserID = oUser.RawUserID
                                    bUserUpdated = True

                                End If
                                If oItem.Name <> oUser.Name Then
                                    oItem.Name = oUser.Name
                                    bUserUpdated = True
                                End If
                                If oItem.Description <> oUser.Description Then
                                    oItem.Description = oUser.Description
                                    bUserUpdated = True
                                End If
                                If bUserUpdated Then
                                    UpdateUser(oItem.PrimaryKey, oItem.RawUserID, oItem.UserPwd, oItem.Name, oItem.Description, oItem.TimeOut)
                                    bUpdated = True
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        End If
        Return bUpdated
    End Function

    ''' <summary>
    ''' Group counterpart of UpdateLinkedUsers. Local groups are matched by FormatLocalSID of their
    ''' raw name, and domain groups by their stored SID.
    ''' </summary>
    Public Function UpdateLinkedGroups(ByRef oDeletedGroups As GroupInfoColl) As Boolean
        Dim bUpdated As Boolean = False
        Dim oKCGroups As GroupInfoColl
        Dim oGroup As GroupInfo
        Dim bGroupUpdated As Boolean

        'Initialize profile group list.
        GetGroupsColl()
        If (g_oConfig.UpdateDeleted) Then
            For Each oDomain As DomainInfo In m_oDomainColl.Values
                If oDomain.Connected Then
                    If oDomain.Groups.Count > 0 Then
                        oKCGroups = New GroupInfoColl
                        If oDomain.IsLocal Then
                            Dim oNetLocalGroups As NetGroupColl = m_oNetSecurity.GetNetLocalGroups
                            For Each oNetLocalGroup As NetGroup In oNetLocalGroups
                                oKCGroups.AddNetGroup(oDomain, oNetLocalGroup)
                            Next
                        Else
                            Dim oNetGroups As NetUserColl = m_oNetSecurity.GetNetGroups(oDomain.Name)
                            For Each oItem As NetUser In oNetGroups
                                oKCGroups.AddADGroup(oDomain, oItem)
                            Next
                        End If

                        For Each oItem As GroupInfo In oDomain.Groups.Values
                            If oDomain.IsLocal Then
                                oGroup = oKCGroups.Lookup(FormatLocalSID(oItem.RawName))
                            Else
                                oGroup = oKCGroups.Lookup(oItem.SID)
                            End If
                            If oGroup Is Nothing Then
                                DeleteGroup(oItem.PrimaryKey)
                                oDeletedGroups.AddGroup(oItem)
                                bUpdated = True
                            Else
                                bGroupUpdated = False
                                If oItem.RawName <> oGroup.RawName Then
                                    oItem.Name = oGroup.RawName
                                    bGroupUpdated = True
                                End If
                                If oItem.Description <> oGroup.Description Then
                                    oItem.Description = oGroup.Description
                                    bGroupUpdated = True
                                End If
                                If bGroupUpdated Then
                                    UpdateGroup(oItem.PrimaryKey, oItem.RawName, oItem.Description, oItem.TimeOut)
                                    bUpdated = True
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        End If

        Return bUpdated
    End Function

    Public Sub DeleteAllLinkedProfiles()
        m_Conn.DeleteAllLinkedProfiles()
    End Sub

    ''' <summary>
    ''' Any failure of the keyed lookup, for example a missing key, is turned into Nothing.
    ''' </summary>
    Private Function LookupNetDomain(ByRef oNetDomainColl As NetDomainColl, ByVal strDomainSID As String) As NetDomain
        Try
            Return oNetDomainColl.Item(strDomainSID)
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Every domain's Users list is first replaced with an empty one, so only users in oUserColl
    ''' stay attached. Users whose DomainID matches no loaded domain keep no Domain.
    ''' </summary>
    Private Sub LinkDomainsToUsers(ByRef oUserColl As UserInfoColl)
        For Each oDomain As DomainInfo In m_oDomainColl.Values
            oDomain.Users = New UserInfoColl
        Next
        For Each oUser As UserInfo In oUserColl.Values
            Dim pDomain As DomainInfo
            pDomain = GetDomain(oUser.DomainID)
            If pDomain IsNot Nothing Then
                oUser.Domain = pDomain
                pDomain.Users.AddUser(oUser)
            End If
        Next
    End Sub

    Private Sub LinkUserToDomain(ByRef oUser As UserInfo)
        oUser.Domain = GetDomain(oUser.DomainID)
    End Sub

    Private Sub LinkDomainsToGroups(ByRef oGroupColl As GroupInfoColl)
        For Each oDomain As DomainInfo In m_oDomainColl.Values
            oDomain.Groups = New GroupInfoColl
        Next
        For Each oGroup As GroupInfo In oGroupColl.Values
            Dim pDomain As DomainInfo
            pDomain = GetDomain(oGroup.DomainID)
            If pDomain IsNot Nothing Then
                oGroup.Domain = pDomain
                pDomain.Groups.AddGroup(oGroup)
            End If
        Next
    End Sub

    Private Sub LinkGroupToDomain(ByRef oGroup As GroupInfo)
        oGroup.Domain = GetDomain(oGroup.DomainID)
    End Sub

    ''' <summary>
    ''' ID 0 never matches, so domains that are not yet stored cannot be found by ID. When IDs are
    ''' equal, the first domain in the list wins.
    ''' </summary>
    Private Function GetDomain(ByVal lDomainID As Integer) As DomainInfo
        For Each oDomain As DomainInfo In m_oDomainColl.Values
            If oDomain.DomainID <> 0 AndAlso oDomain.DomainID = lDomainID Then
                Return oDomain
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' With a domain, the database returns that domain's linked groups. With Nothing, every group
    ''' is read and only the linked ones are kept.
    ''' </summary>
    Public Function GetLinkedGroupColl(ByRef oDomain As DomainInfo) As GroupInfoColl
        If Not oDomain Is Nothing Then
            Dim oGroupRowColl As IKfxCollection
            oGroupRowColl = m_Conn.GetLinkedGroups(oDomain.DomainID)
            Return NewGroupInfoColl(oGroupRowColl)
        Else
            Dim oGroupRowColl As IKfxCollection
            oGroupRowColl = m_Conn.GetGroups
            GetLinkedGroupColl = New GroupInfoColl
            For Each oGroupRow As IGroupRow In oGroupRowColl
                If oGroupRow.Linked Then
                    Dim oGroupInfo As GroupInfo
                    oGroupInfo = New GroupInfo
                    oGroupInfo.CopyGroupRow(oGroupRow)
                    GetLinkedGroupColl.AddGroup(oGroupInfo)
                End If
            Next
        End If

    End Function
    Public Function GetLinkedUsersColl() As UserInfoColl
        Return m_oLinkedUsersColl
    End Function
    Public Function GetUnlinkedUsersColl() As UserInfoColl
        Return m_oUnlinkedUsersColl
    End Function
    Public Function GetLinkedGroupsColl() As GroupInfoColl
        Return m_oLinkedGroupsColl
    End Function
    Public Function GetUnlinkedGroupsColl() As GroupInfoColl
        Return m_oUnlinkedGroupsColl
    End Function

#Region " IDisposable Support "
    ' To detect redundant calls
    Private disposedValue As Boolean = False

    ''' <summary>
    ''' An open transaction is rolled back before the database is closed and the client disposed.
    ''' The disposed flag is set even when disposing is False, so a second call does nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If m_bInTrans Then
                    m_Conn.RollbackTransaction()
                End If

                If m_Conn.IsDatabaseOpen Then
                    m_Conn.CloseDatabase()
                End If

                m_Conn.Dispose()
            End If

        End If
        Me.disposedValue = True
    End Sub
#End Region

    ''' <summary>
    ''' The first non-empty displayname value is used, then the first non-empty FullName value, then
    ''' the given default. For example, an entry with no display name and FullName Ann Lee gives Ann
    ''' Lee.
    ''' </summary>
    Private Function GetUsernameFromDirectoryEntry(ByVal oUserEntry As DirectoryEntry, ByVal strDefautValue As String) As String
        Dim strUserName As String = String.Empty
        Dim varValue As PropertyValueCollection
        varValue = oUserEntry.Properties("displayname")

        If (varValue IsNot Nothing) Then
            For Each entryStr As Object In varValue
                If String.IsNullOrEmpty(strUserName) Then
                    strUserName = entryStr.ToString()
                End If
            Next
        End If
        If (String.IsNullOrEmpty(strUserName)) Then
            varValue = oUserEntry.Properties("FullName")
            If (varValue IsNot Nothing) Then
                For Each entryStr As Object In varValue
                    If String.IsNullOrEmpty(strUserName) Then
                        strUserName = entryStr.ToString()
                    End If
                Next
            End If
        End If

        If (String.IsNullOrEmpty(strUserName)) Then
            strUserName = strDefautValue
        End If
        Return strUserName
    End Function

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put clean up code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Account kinds named after the Win32 SID_NAME_USE values; the local LookupAccountName always
    ''' reports SidTypeAlias.
    ''' </summary>
    Public Enum SID_NAME_USE As Integer
        SidTypeUser = 1
        SidTypeGroup = 2
        SidTypeDomain = 3
        SidTypeAlias = 4
        SidTypeWellKnownGroup = 5
        SidTypeDeletedAccount = 6
        SidTypeInvalid = 7
        SidTypeUnknown = 8
        SidTypeComputer = 9
        SidTypeLabel = 10
    End Enum
End Class
