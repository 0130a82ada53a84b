' Gathers Windows users, groups and domains, and the group SIDs a user belongs to, using
' System.DirectoryServices, AccountManagement and a NetSecurity COM object. Most COM-backed
' methods create a NetSecurity instance, call it inside Try, return an empty collection on error
' and release the COM object in Finally. The group-SID methods fill one List of SID strings from
' several sources, skipping duplicates, so the first source to report a SID fixes its position.
' Most methods log entry and exit through m_oProfileDataLog, and the local-machine queries return
' empty results when g_oConfig.UseLocalDomain is False.
Imports ACConfiguration
Imports System.DirectoryServices
Imports System.DirectoryServices.AccountManagement
Imports System.Collections.Generic
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Security.Principal
Imports System.Text.RegularExpressions

Friend Class clsNetSecurity

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Returns a DirectoryEntry for the account running this code, or Nothing for service and
    ''' application pool identities.
    ''' </summary>
    Public Function GetCurrentNetUser() As Global.System.DirectoryServices.DirectoryEntry
        m_oProfileDataLog.Log(-1, "GetCurrentNetUser", "-->")
        Try

100:
            Dim strUserName As String = WindowsIdentity.GetCurrent().Name.Replace("\", "/")
            If strUserName.Contains("NT AUTHORITY") Or strUserName.Contains("IIS APPPOOL") Then
                Return Nothing
            End If
            ' Splits at the first "/", so "CORP/jdoe" gives domain "CORP" and user "jdoe". A name
            ' with no separator makes IndexOf return -1, Substring then throws, and the Catch logs
            ' and rethrows.
            Dim delimIndex As Integer = strUserName.IndexOf("/")
            Dim strDomain As String = strUserName.Substring(0, delimIndex)
            Dim strUser As String = strUserName.Substring(delimIndex + 1)
            Dim userEntry As Global.System.DirectoryServices.DirectoryEntry
            ' A machine-local account, matched case-insensitively against the computer name, binds
            ' through the WinNT provider, as does any account when IsUsingWinNTProvider returns
            ' True. Other accounts go to GetUserDirectoryEntry with an empty password.
            If String.Compare(Environment.MachineName, strDomain, True) = 0 Or IsUsingWinNTProvider() Then
110:
                Dim strObjPath As String = String.Format("WinNT://{0}", strUserName)
130:
                userEntry = New Global. _
                    System.DirectoryServices.DirectoryEntry(strObjPath)
            Else
                Dim strPwd As String = String.Empty
                userEntry = GetUserDirectoryEntry(strUser, strPwd, strDomain, False)
            End If
            m_oProfileDataLog.Log(-1, "GetCurrentNetUser", "<--")
200:
            Return userEntry
        Catch exAll As Exception
            ' Erl gives the last numbered label reached (100, 110, 130 or 200), which shows how
            ' far the method got before failing. The exception is then rethrown.
            m_oProfileDataLog.Log(Erl, String.Format("GetCurrentNetUser: Exception message: {0}", exAll.Message), "<--")
            Throw
        End Try
    End Function
    ' Formal list of functions 
    Public Function GetNetDomains() As Global.Galtarix.PlatSDK.NetDomainColl
        m_oProfileDataLog.Log(-1, "GetNetDomains", "-->")
        Dim oNetSecurity As New Global.Galtarix.PlatSDK.NetSecurity
        ' If GetNetDomains throws, the error is logged and this empty collection is returned.
        Dim oNetDomains As Global.Galtarix.PlatSDK.NetDomainColl = New Global.Galtarix.PlatSDK.NetDomainColl
        Try
            oNetDomains = oNetSecurity.GetNetDomains
        Catch ex As Exception
            m_oProfileDataLog.Log(String.Format("GetNetDomains: Error: {0}", ex.Message))
        Finally
            ' Releases the COM reference on every path, the error path included.
            If Marshal.IsComObject(oNetSecurity) Then Marshal.ReleaseComObject(oNetSecurity)
        End Try
        m_oProfileDataLog.Log(-1, "GetNetDomains", "<--")
        Return oNetDomains
    End Function
    ''' <summary>
    ''' Lists a domain's or machine's user objects through the WinNT provider. The schema filter
    ''' limits the children to class user, and the collection is returned without being enumerated
    ''' here.
    ''' </summary>
    Public Function GetNetUsers(ByVal strDomain As String) As Global.System.DirectoryServices.DirectoryEntries
        Dim oDomainDE As Global.System.DirectoryServices.DirectoryEntry _
            = New Global.System.DirectoryServices.DirectoryEntry(String.Format("WinNT://{0}", strDomain))
            oDomainDE.Children.SchemaFilter.Add("user")
            Return oDomainDE.Children
    End Function
    ''' <summary>
    ''' Returns a domain's or machine's groups, each converted by GetPlatUserFromAdGroup into a
    ''' NetUser holding name, SID and description. The domain entry is disposed after the loop.
    ''' </summary>
    Public Function GetNetGroups(ByVal strDomain As String) As Global.Galtarix.PlatSDK.NetUserColl
        Dim oNetUsers As Global.Galtarix.PlatSDK.NetUserColl
        Using oDomainDE As Global.System.DirectoryServices.DirectoryEntry _
            = New Global.System.DirectoryServices.DirectoryEntry(String.Format("WinNT://{0}", strDomain))
            oDomainDE.Children.SchemaFilter.Add("group")
            oNetUsers = New Global.Galtarix.PlatSDK.NetUserCollClass
            For Each groupEntry As Global.System.DirectoryServices.DirectoryEntry In oDomainDE.Children
                Dim oNetUser As Global.Galtarix.PlatSDK.NetUser = GetPlatUserFromAdGroup(groupEntry)
                oNetUsers.Add(oNetUser)
            Next
            Return oNetUsers
        End Using
    End Function
    Private Function GetPlatUserFromAdGroup(ByRef groupEntry As DirectoryEntry) As Global.Galtarix.PlatSDK.NetUser
        Dim oPlatUser As Global.Galtarix.PlatSDK.NetUser = New Global.Galtarix.PlatSDK.NetUser
        oPlatUser.Name = groupEntry.Name
        oPlatUser.SID = FormatSID(groupEntry)
        oPlatUser.Description = groupEntry.Properties("description").Value
        Return oPlatUser
    End Function
    ''' <summary>
    ''' Collects the SID strings of a directory user's groups, first from memberOf and then from
    ''' tokenGroups. Errors are logged and swallowed, so a partial or empty list comes back instead
    ''' of an exception.
    ''' </summary>
    Public Function GetUserGroups(ByVal userEntry As Global.System.DirectoryServices.DirectoryEntry) As Global.System.Collections.Generic.List(Of String)
        Dim arrSIDs As List(Of String) = New List(Of String)
        m_oProfileDataLog.Log(-1, "GetUserGroups", "-->")
        Try
            m_oProfileDataLog.Log("UserEntry Invoke Groups")
            Using searcher As Global.System.DirectoryServices.DirectorySearcher _
                = New Global.System.DirectoryServices.DirectorySearcher(userEntry)
            ' Base scope reads only the user object itself. ExtendedDN Standard puts the object
            ' GUID and SID in front of each memberOf DN, which the regex below relies on.
            searcher.SearchScope = Global.System.DirectoryServices.SearchScope.Base
            searcher.ExtendedDN = Global.System.DirectoryServices.ExtendedDN.Standard
            searcher.PropertiesToLoad.Clear()
            searcher.PropertiesToLoad.Add("memberOf")
            m_oProfileDataLog.Log("--> FindOne")
            Dim result As Global.System.DirectoryServices.SearchResult = searcher.FindOne()
            m_oProfileDataLog.Log("<-- FindOne")
            For Each groupDN As String In result.Properties("memberOf")
                Try
                    m_oProfileDataLog.Log(String.Format("memberOf: {0}", groupDN))
                    Dim match As Match
                    ' Pulls the SID out of an extended DN, e.g.
                    ' "<GUID=...>;<SID=S-1-5-21-1-2-3-1105>;CN=Sales,DC=corp,DC=local" yields
                    ' "S-1-5-21-1-2-3-1105". Values without a SID part don't match and are
                    ' skipped.
                    match = Regex.Match(groupDN, "(?:SID=)(.+)>")
                    If match.Success And 1 < match.Groups.Count Then
                        Dim group As [String] = match.Groups(1).Value
                        ' Parsing through SecurityIdentifier normalizes the string form. A capture
                        ' that can't be parsed throws, and only that entry is skipped.
                        Dim sid As Global.System.Security.Principal.SecurityIdentifier _
                            = New Global.System.Security.Principal.SecurityIdentifier(group)
                        Dim groupSid As [String] = String.Format("{0}", sid)
                        If Not arrSIDs.Contains(groupSid) Then
                            arrSIDs.Add(groupSid)
                            m_oProfileDataLog.Log(String.Format("InvokeGroups, Added: {0}[{1}]", groupSid, GetADPath(sid)))
                        End If
                    End If
                Catch exGD As Exception
                End Try
            Next groupDN
            End Using
        Catch ex As Exception
            ' This also catches FindOne returning Nothing, because reading its Properties then
            ' throws. tokenGroups are still tried below.
            m_oProfileDataLog.Log(String.Format("InvokeGroups exception: {0}", ex.Message))
        End Try
        ' tokenGroups are read only when the name GetDomainNameFromEntry returns for the user
        ' differs from the computer name; this comparison is case-sensitive.
        If Not [String].Compare(Environment.MachineName, GetDomainNameFromEntry(userEntry)) = 0 Then
            Try
                ' tokenGroups is a constructed attribute, so RefreshCache must request it before
                ' Properties can return it. It holds binary SIDs of all groups in the user's
                ' token, nested ones included.
                userEntry.RefreshCache(New String() {"tokenGroups"})
                Dim propertyValueCollection As PropertyValueCollection = userEntry.Properties("tokenGroups")
                For Each item As Byte() In propertyValueCollection
                    Try
                        ' Each value is a binary SID starting at offset 0. It is turned into its
                        ' S-1-... string so it matches the strings gathered from memberOf.
                        Dim sid As SecurityIdentifier = New SecurityIdentifier(item, 0)
                        Dim groupSid As String = String.Format("{0}", sid)
                        If Not arrSIDs.Contains(groupSid) Then
                            arrSIDs.Add(groupSid)
                            m_oProfileDataLog.Log(String.Format("TokenGroups, Added: {0}[{1}]", groupSid, GetADPath(sid)))
                        End If
                    Catch exTG As Exception
                    End Try
                Next item
            Catch ex As Exception
                m_oProfileDataLog.Log(String.Format("TokenGroups exception: {0}", ex.Message))
            End Try
        End If
        m_oProfileDataLog.Log(-1, "GetUserGroups", "<--")
        Return arrSIDs
    End Function
    ''' <summary>
    ''' Gathers group SIDs through AccountManagement: authorization groups first, then direct groups
    ''' under the given impersonation, all into one de-duplicated list. A Nothing principal yields
    ''' an empty list.
    ''' </summary>
    Public Function GetUserGroupsEx(ByVal userPrincipal As UserPrincipal, ByVal impersonation As ImpersonateUser) As Global.System.Collections.Generic.List(Of String)
        Dim arrSIDs As List(Of String) = New List(Of String)
        m_oProfileDataLog.Log(-1, "GetUserGroupsEx", "-->")
        If userPrincipal IsNot Nothing Then
            GetAuthorizationGroups(userPrincipal, arrSIDs)
            GetMemberGroups(userPrincipal, arrSIDs, impersonation)
        End If
        m_oProfileDataLog.Log(-1, "GetUserGroupsEx", "<--")
        Return arrSIDs
    End Function
    ''' <summary>
    ''' If the query itself fails, the list is left unchanged and the method returns. A failure on
    ''' one principal only skips that principal.
    ''' </summary>
    Private Sub GetAuthorizationGroups(ByVal user As UserPrincipal, ByRef arrGroup As List(Of String))
        Dim groups As PrincipalSearchResult(Of Principal)
        m_oProfileDataLog.Log(-1, "GetAuthorizationGroups", "-->")
        Try
            groups = user.GetAuthorizationGroups()
        Catch ex As Exception
            m_oProfileDataLog.Log(String.Format("GetAuthorizationGroups, user.GetAuthorizationGroups Exception: {0}", ex.Message))
            m_oProfileDataLog.Log(-1, "GetAuthorizationGroups", "-->")
            Return
        End Try
        Try
            For Each item As Principal In groups
                Try
                    Dim sid As String = String.Format("{0}", item.Sid)
                    If Not arrGroup.Contains(sid) Then
                        arrGroup.Add(sid)
                        m_oProfileDataLog.Log(String.Format("Add a group SID:{0} ({1})", item.Sid, GetADPath(item.Sid)))
                    End If
                Catch ex As Exception
                    m_oProfileDataLog.Log(String.Format("GetAuthorizationGroups, Principal property exception: {0}", ex.Message))
                End Try
            Next item
        Catch ex As Exception
            m_oProfileDataLog.Log(String.Format("GetAuthorizationGroups, iterate exception: {0}", ex.Message))
        End Try
        m_oProfileDataLog.Log(-1, "GetAuthorizationGroups", "<--")
    End Sub
    Private Sub GetMemberGroups(ByVal user As UserPrincipal, ByRef arrGroup As List(Of String), ByVal impersonation As ImpersonateUser)
        m_oProfileDataLog.Log(-1, "GetMemberGroups", "-->")
        ' Impersonate runs before GetGroups. Undo runs on both exits below: the early return after
        ' a failed query and the normal end.
        If impersonation IsNot Nothing Then
            impersonation.Impersonate()
        End If
        Dim groups As PrincipalSearchResult(Of Principal)
        Try
            groups = user.GetGroups()
        Catch ex As Exception
            If impersonation IsNot Nothing Then
                impersonation.Undo()
            End If
            m_oProfileDataLog.Log(-1, "GetMemberGroups", "<--")
            Return
        End Try
        Try
            For Each item As Principal In groups
                Try
                    Dim sid As String = String.Format("{0}", item.Sid)
                    If Not arrGroup.Contains(sid) Then
                        arrGroup.Add(sid)
                        m_oProfileDataLog.Log(String.Format("Add a group SID:{0} ({1})", item.Sid, GetADPath(item.Sid)))
                    End If
                Catch ex As Exception
                    m_oProfileDataLog.Log(String.Format("GetMemberGroups, Principal property exception: {0}", ex.Message))
                    ' Unlike GetAuthorizationGroups, one failing principal ends the loop, and the
                    ' SIDs added before it are kept.
                    Exit For
                End Try
            Next item
        Catch ex As Exception
            Dim strHotfix As String = String.Format("Refer hotfix to fix this exception: http://support.microsoft.com/kb/969166 {0}", vbCrLf)
            Dim strDownload As String = String.Format("Download this hotfix: http://connect.microsoft.com/VisualStudio/Downloads/DownloadDetails.aspx?DownloadID=20556 {0}", vbCrLf)
            ' Enumeration errors are logged with extra reference text and not rethrown, so the
            ' Undo below still runs.
            m_oProfileDataLog.Log(String.Format("GetMemberGroups, iterate exception: {0}{1}{2}{3}", ex.Message, vbCrLf, strHotfix, strDownload))
        End Try
        If impersonation IsNot Nothing Then
            impersonation.Undo()
        End If
        m_oProfileDataLog.Log(-1, "GetMemberGroups", "<--")
    End Sub
    ''' <summary>
    ''' Returns the local machine's users from the COM object, passing Nothing as the domain. An
    ''' error, or UseLocalDomain being False, gives an empty collection rather than Nothing.
    ''' </summary>
    Public Function GetNetLocalUsers() As Global.Galtarix.PlatSDK.NetUserColl
        m_oProfileDataLog.Log(-1, "GetNetLocalUsers", "-->")
        If Not g_oConfig.UseLocalDomain Then
            Return New Global.Galtarix.PlatSDK.NetUserCollClass
        End If
        Dim oNetSecurity As New Global.Galtarix.PlatSDK.NetSecurity
        Dim oNetUsers As Global.Galtarix.PlatSDK.NetUserColl
        Try
            oNetUsers = oNetSecurity.GetNetUsers(Nothing)
        Catch ex As Exception
            m_oProfileDataLog.Log(-1, String.Format("GetNetLocalUsers: Error{0}", ex.Message), "<--")
            Return New Global.Galtarix.PlatSDK.NetUserCollClass
        Finally
            ' Finally runs before the Return in the Catch completes, so the COM object is also
            ' released on the error path.
            If Marshal.IsComObject(oNetSecurity) Then Marshal.ReleaseComObject(oNetSecurity)
        End Try
        m_oProfileDataLog.Log(-1, "GetNetLocalUsers", "<--")
        Return oNetUsers
    End Function
    ''' <summary>
    ''' Returns the machine's local groups with the same error handling and release as
    ''' GetNetLocalUsers.
    ''' </summary>
    Public Function GetNetLocalGroups() As Global.Galtarix.PlatSDK.NetGroupColl
        m_oProfileDataLog.Log(-1, "GetNetLocalGroups", "-->")
        If Not g_oConfig.UseLocalDomain Then
            Return New Global.Galtarix.PlatSDK.NetGroupCollClass
        End If
        Dim oNetSecurity As New Global.Galtarix.PlatSDK.NetSecurity
        Dim oNetGroups As Global.Galtarix.PlatSDK.NetGroupColl
        Try
            oNetGroups = oNetSecurity.GetNetLocalGroups
        Catch ex As Exception
            m_oProfileDataLog.Log(String.Format("GetNetLocalGroups: Error{0}", ex.Message))
            Return New Global.Galtarix.PlatSDK.NetGroupCollClass
        Finally
            If Marshal.IsComObject(oNetSecurity) Then Marshal.ReleaseComObject(oNetSecurity)
        End Try
        m_oProfileDataLog.Log(-1, "GetNetLocalGroups", "<--")
        Return oNetGroups
    End Function
    ''' <summary>
    ''' Returns the members of one local group, or an empty collection when UseLocalDomain is False
    ''' or the COM call fails.
    ''' </summary>
    Public Function GetNetLocalGroupMembers(ByRef oNetGroup As Global.Galtarix.PlatSDK.NetGroup) As _
        Global.Galtarix.PlatSDK.NetUserColl
        m_oProfileDataLog.Log(-1, "GetNetLocalGroupMembers", "-->")
        If Not g_oConfig.UseLocalDomain Then
            Return New Global.Galtarix.PlatSDK.NetUserCollClass
        End If
        Dim oNetSecurity As New Global.Galtarix.PlatSDK.NetSecurity
        Dim oNetUsers As Global.Galtarix.PlatSDK.NetUserColl
        Try
            oNetUsers = oNetSecurity.GetNetLocalGroupMembers(oNetGroup)
        Catch ex As Exception
            m_oProfileDataLog.Log(String.Format("GetNetLocalGroupMembers: Error{0}", ex.Message))
            Return New Global.Galtarix.PlatSDK.NetUserCollClass
        Finally
            If Marshal.IsComObject(oNetSecurity) Then Marshal.ReleaseComObject(oNetSecurity)
        End Try
        m_oProfileDataLog.Log(-1, "GetNetLocalGroupMembers", "<--")
        Return oNetUsers
    End Function
    ''' <summary>
    ''' Asks the COM object which local groups a user is in. Unlike the methods above, a failure
    ''' returns Nothing, so callers must check for it. oUserInfo.Domain must be set, since its Name
    ''' is read before the Try.
    ''' </summary>
    Public Function GetNetUserLocalGroups( _
        ByRef oUserInfo As UserInfo) As Global.Galtarix.PlatSDK.NetGroupColl
        If Not g_oConfig.UseLocalDomain Then
            Return New Global.Galtarix.PlatSDK.NetGroupCollClass
        End If

        Dim oNetUserToLookFor As Global.Galtarix.PlatSDK.NetUser
        Dim oNetGroups As Global.Galtarix.PlatSDK.NetGroupColl = Nothing

        oNetUserToLookFor = New Global.Galtarix.PlatSDK.NetUser
        oNetUserToLookFor.Name = oUserInfo.RawUserID
        ' Prefixes the domain name with two backslashes, e.g. "CORP" becomes "\\CORP".
        oNetUserToLookFor.LogonDomain = String.Format("\\{0}", oUserInfo.Domain.Name)
        Dim oNetSecurity As New Global.Galtarix.PlatSDK.NetSecurity
        Try
            oNetGroups = oNetSecurity.GetNetUserLocalGroups(oNetUserToLookFor)
        Catch ex As Exception
            oNetGroups = Nothing
        Finally
            If Marshal.IsComObject(oNetSecurity) Then Marshal.ReleaseComObject(oNetSecurity)
        End Try
        Return oNetGroups
    End Function
End Class
