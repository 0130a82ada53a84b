' Stand-in for the suite's web-transfer client library (Galtarix.ACIS.Remote): ACINetClient carries
' each request over HTTP to a central site's ACIS web service (on this machine, the stand-in
' ACISWebService.exe on loopback), which hands it to the central site's ACIServer.
Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports Galtarix.ACIS.ACISInterface

''' <summary>One central site, reached at its URL. The remote site's station ID goes with each request.</summary>
Public Class ACINetClient

    Private ReadOnly m_strUrl As String
    Private ReadOnly m_strStationID As String
    Private m_oSite As Dictionary(Of String, String)
    Private ReadOnly m_oTIDs As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>The HTTP status of the last request that failed (0 after a good one; a refused connection gives 0 too).</summary>
    Public Property LastHttpError As Integer
    ''' <summary>The error text of the last request that failed.</summary>
    Public Property LastDllError As String = ""

    ''' <summary>This remote site as the central site's actions name it.</summary>
    Public Property RemoteSiteName As String = ""
    Public Property RemoteSiteGUID As String = ""
    Public Property RemoteSiteID As Integer

    Public Sub New(ByVal strUrl As String, ByVal strStationID As String)
        m_strUrl = strUrl.TrimEnd("/"c) & "/"
        m_strStationID = strStationID
    End Sub

    Public ReadOnly Property URL As String
        Get
            Return m_strUrl
        End Get
    End Property

    Public ReadOnly Property StationID As String
        Get
            Return m_strStationID
        End Get
    End Property

    ''' <summary>The central site's name, GUID and the ID it gives this remote site, asked once.</summary>
    Private Function Site(ByVal strName As String) As String
        If m_oSite Is Nothing Then
            Dim oSite As New Dictionary(Of String, String)
            For Each strLine As String In Request("settings", Nothing).Split(New Char() {ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)
                Dim nEq As Integer = strLine.IndexOf("="c)
                If nEq > 0 Then oSite(strLine.Substring(0, nEq)) = strLine.Substring(nEq + 1)
            Next
            m_oSite = oSite
        End If
        Return m_oSite(strName)
    End Function

    Public ReadOnly Property CentralSiteName As String
        Get
            Return Site("SiteName")
        End Get
    End Property

    Public ReadOnly Property CentralSiteGUID As String
        Get
            Return Site("SiteGUID")
        End Get
    End Property

    Public ReadOnly Property SiteName As String
        Get
            Return CentralSiteName
        End Get
    End Property

    Public ReadOnly Property SiteGuid As String
        Get
            Return CentralSiteGUID
        End Get
    End Property

    ''' <summary>The ID the central site keeps for this remote site.</summary>
    Public ReadOnly Property SiteID As Integer
        Get
            Return CInt(Site("SiteID"))
        End Get
    End Property

    ''' <summary>Whether an action was sent to this site for the TID (a batch's TID is its GUID).</summary>
    Public Function HasTID(ByVal strTID As String) As Boolean
        Return m_oTIDs.Contains(strTID)
    End Function

    ''' <summary>Forgets what was asked of the central site, so the next request asks again.</summary>
    Public Sub ResetConnection()
        m_oSite = Nothing
    End Sub

    ''' <summary>A new file cache (upload folder) at the central site for -1, else the one given if it is still there.</summary>
    Public Function GetFileCacheID(ByVal lCacheID As Integer) As Integer
        Return CInt(Request("cache", New Dictionary(Of String, String) From {{"id", CStr(lCacheID)}}))
    End Function

    ''' <summary>Sends every file under strFolder (a file path sends that file) into the cache's folder of the TID.</summary>
    Public Sub FilePut(ByVal strFolder As String, ByVal strTID As String, ByVal nCacheID As Integer, ByVal bInteractive As Boolean)
        strFolder = strFolder.Replace("\"c, "/"c)
        Dim astrFiles As String()
        Dim strRoot As String
        If File.Exists(strFolder) Then
            astrFiles = {strFolder}
            strRoot = Path.GetDirectoryName(strFolder)
        Else
            astrFiles = Directory.GetFiles(strFolder, "*", SearchOption.AllDirectories)
            strRoot = strFolder.TrimEnd("/"c)
        End If
        For Each strFile As String In astrFiles
            Dim strRelative As String = strFile.Substring(strRoot.Length).TrimStart("/"c)
            Request("put", New Dictionary(Of String, String) From {{"cache", CStr(nCacheID)}, {"tid", strTID}, {"path", strRelative}}, File.ReadAllBytes(strFile))
        Next
    End Sub

    ''' <summary>Has the central site run action lActionID on what the cache holds for the TID; returns the TID's status.</summary>
    Public Function Action(ByVal lActionID As Integer, ByVal strTID As String, ByVal lPriority As Integer, ByVal bInteractive As Boolean,
                           Optional ByVal nCacheID As Integer = 0, Optional ByVal oRecord As ACIBatchRecord = Nothing) As ACITransferStatusEnum
        Dim oArgs As New Dictionary(Of String, String) From {
            {"action", CStr(lActionID)}, {"tid", strTID}, {"cache", CStr(nCacheID)},
            {"site", RemoteSiteName}, {"siteguid", RemoteSiteGUID}, {"siteid", CStr(RemoteSiteID)}}
        m_oTIDs.Add(strTID)
        Return CType(CInt(Request("action", oArgs)), ACITransferStatusEnum)
    End Function

    ''' <summary>The central site's status of the TID (048's TID status number); ACIS_NO_CONNECTION when it cannot be reached.</summary>
    Public Function GetTidStatus(ByVal strTID As String) As Integer
        Try
            Return CInt(Request("status", New Dictionary(Of String, String) From {{"tid", strTID}}))
        Catch oEx As WebException When oEx.Response Is Nothing
            Return ACITransferStatusEnum.ACIS_NO_CONNECTION
        End Try
    End Function

    ''' <summary>Whether the central site has the published batch class of this GUID.</summary>
    Public Function HasPublishedBatchDef(ByVal strBatchDefGUID As String) As Boolean
        Return Request("hasbatchdef", New Dictionary(Of String, String) From {{"guid", strBatchDefGUID}}) = "1"
    End Function

    ''' <summary>The batches the central site has routed to this remote site (BatchesToDownload: batch GUID, then BatchName and BatchDefGUID) and the ones it has done (CompletedBatches).</summary>
    Public Function GetBatchesToDownload() As ACIProperties
        Return Properties(Request("batches", New Dictionary(Of String, String) From {{"siteguid", RemoteSiteGUID}}))
    End Function

    ''' <summary>A routed batch's properties: its name, REC values and the Files nodes of its files at the central site.</summary>
    Public Function GetBatchProperties(ByVal strBatchGUID As String, ByVal bWantSetupData As Boolean) As ACIProperties
        Return Properties(Request("batch", New Dictionary(Of String, String) From {{"guid", strBatchGUID}, {"setup", If(bWantSetupData, "1", "0")}}))
    End Function

    ''' <summary>Reads "a/b=value" lines (names and values escaped) into nested properties; "a=" at the top is an empty bag.</summary>
    Private Shared Function Properties(ByVal strReply As String) As ACIProperties
        Dim oRoot As New ACIProperties
        For Each strLine As String In strReply.Split(New Char() {ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)
            Dim nEq As Integer = strLine.IndexOf("="c)
            Dim astrNames As String() = strLine.Substring(0, nEq).Split("/"c)
            Dim oBag As ACIProperties = oRoot
            For i As Integer = 0 To astrNames.Length - 2
                Dim strName As String = Uri.UnescapeDataString(astrNames(i))
                If Not oBag.ContainsKey(strName) Then oBag.AddAciProperties(strName, New ACIProperties)
                oBag = CType(oBag(strName), ACIProperties)
            Next
            Dim strLast As String = Uri.UnescapeDataString(astrNames(astrNames.Length - 1))
            Dim strValue As String = Uri.UnescapeDataString(strLine.Substring(nEq + 1))
            If astrNames.Length = 1 AndAlso strValue = "" Then
                If Not oBag.ContainsKey(strLast) Then oBag.AddAciProperties(strLast, New ACIProperties)
            Else
                oBag.AddString(strLast, strValue)
            End If
        Next
        Return oRoot
    End Function

    ''' <summary>Tells the central site how far the download of a routed batch is.</summary>
    Public Sub UpdateBatchDownloadStatus(ByVal strBatchGUID As String, ByVal eState As InProgressStateEnum)
        Request("downloadstatus", New Dictionary(Of String, String) From {{"guid", strBatchGUID}, {"state", CStr(CInt(eState))}})
    End Sub

    ''' <summary>Fetches a file of the central site's server folder (strServerPath + strFile) into strLocalFile; returns 1.</summary>
    Public Function GetFileFromPath(ByVal strServerPath As String, ByVal strFile As String, ByVal strLocalFile As String, ByRef strFileLocation As String) As Integer
        Return GetFile(strServerPath.Replace("\"c, "/"c).TrimEnd("/"c) & "/" & strFile.Replace("\"c, "/"c), strLocalFile, strFileLocation)
    End Function

    ''' <summary>Fetches a file or page of the central site (a path below its server folder, or a page such as RemotePages.asp?...) into strLocalFile; returns 1.</summary>
    Public Function GetFile(ByVal strPath As String, ByVal strLocalFile As String, ByRef strFileLocation As String) As Integer
        Dim abData As Byte() = RequestBytes("get", New Dictionary(Of String, String) From {{"path", strPath.Replace("\"c, "/"c)}}, Nothing)
        strLocalFile = strLocalFile.Replace("\"c, "/"c)
        Directory.CreateDirectory(Path.GetDirectoryName(strLocalFile))
        File.WriteAllBytes(strLocalFile, abData)
        Return 1
    End Function

    ''' <summary>The central site's list of shared scanner profiles (its SharedProfileMod.xml as 034's ScanSource gives it).</summary>
    Public Function GetSharedProfileXML() As String
        Return Request("profiles", Nothing)
    End Function

    ''' <summary>Fetches the files of a shared scanner profile into strFolder; False when the central site has none.</summary>
    Public Function GetScanProfileFiles(ByVal strProfileName As String, ByVal strFolder As String) As Boolean
        Dim strList As String = Request("profile", New Dictionary(Of String, String) From {{"name", strProfileName}})
        For Each strFile As String In strList.Split(New Char() {ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)
            GetFile(strFile, Path.Combine(strFolder.Replace("\"c, "/"c), Path.GetFileName(strFile)), Nothing)
        Next
        Return strList.Length > 0
    End Function

    ''' <summary>Volume licensing goes through the central site's licence service, which is not to be had: always refused.</summary>
    Public Function UseVolumeActivations(ByVal strActivation As String, ByVal strActivatedPorts As String, ByRef lResponse As Integer) As String
        Throw New InvalidOperationException("The central site's licence service refuses the request.")
    End Function

    Public Function UseVolumeActivationsAtNewSite(ByVal strUrl As String, ByVal strActivation As String, ByVal strActivatedPorts As String, ByRef lResponse As Integer) As String
        Throw New InvalidOperationException("The central site's licence service refuses the request.")
    End Function

    Public Function GetFeatureActivation(ByRef lResponse As Integer) As String
        Throw New InvalidOperationException("The central site's licence service refuses the request.")
    End Function

    ''' <summary>Sends a change of a user's password to the central site; True when it changed it there.</summary>
    Public Function ChangePassword(ByVal strUserID As String, ByVal strOldPassword As String, ByVal strNewPassword As String) As Boolean
        Return Request("password", New Dictionary(Of String, String) From {{"user", strUserID}, {"old", strOldPassword}, {"new", strNewPassword}}) = "1"
    End Function

    Private Function Request(ByVal strOp As String, ByVal oArgs As Dictionary(Of String, String), Optional ByVal abBody As Byte() = Nothing) As String
        Return Text.Encoding.UTF8.GetString(RequestBytes(strOp, oArgs, abBody))
    End Function

    ''' <summary>One request: POST to URL + op with the arguments and the station ID in the query; the central site's error text comes back as the exception's message.</summary>
    Private Function RequestBytes(ByVal strOp As String, ByVal oArgs As Dictionary(Of String, String), ByVal abBody As Byte()) As Byte()
        Dim strQuery As String = "station=" & Uri.EscapeDataString(m_strStationID)
        If oArgs IsNot Nothing Then
            For Each oPair As KeyValuePair(Of String, String) In oArgs
                strQuery &= "&" & oPair.Key & "=" & Uri.EscapeDataString(If(oPair.Value, ""))
            Next
        End If
        Try
            Using oWeb As New WebClient()
                Dim abResult As Byte() = oWeb.UploadData(m_strUrl & strOp & "?" & strQuery, "POST", If(abBody, New Byte() {}))
                LastHttpError = 0
                LastDllError = ""
                Return abResult
            End Using
        Catch oEx As WebException
            Dim oResponse As HttpWebResponse = TryCast(oEx.Response, HttpWebResponse)
            LastHttpError = If(oResponse Is Nothing, 0, CInt(oResponse.StatusCode))
            LastDllError = oEx.Message
            If oResponse IsNot Nothing Then
                Using oReader As New StreamReader(oResponse.GetResponseStream())
                    LastDllError = oReader.ReadToEnd()
                End Using
            End If
            Throw New WebException(LastDllError, oEx, oEx.Status, oEx.Response)
        End Try
    End Function

End Class

''' <summary>The remote site's central sites: the primary one first, then alternates; remembers which site took a batch.</summary>
Public Class ACINetClientController

    Private ReadOnly m_oClients As New List(Of ACINetClient)
    Private m_nNext As Integer

    Public Sub Add(ByVal oClient As ACINetClient)
        m_oClients.Add(oClient)
    End Sub

    Public ReadOnly Property PrimaryAciNetClient As ACINetClient
        Get
            Return If(m_oClients.Count = 0, Nothing, m_oClients(0))
        End Get
    End Property

    Public ReadOnly Property PrimaryURL As String
        Get
            Return If(m_oClients.Count = 0, "", m_oClients(0).URL)
        End Get
    End Property

    Public Function GetAciNetClients() As List(Of ACINetClient)
        Return m_oClients
    End Function

    ''' <summary>The central sites in turn.</summary>
    Public Function NextAciNetClient() As ACINetClient
        If m_oClients.Count = 0 Then Return Nothing
        Dim oClient As ACINetClient = m_oClients(m_nNext Mod m_oClients.Count)
        m_nNext += 1
        Return oClient
    End Function

    Public Function GetAciNetClientBySiteGUID(ByVal strSiteGUID As String) As ACINetClient
        For Each oClient As ACINetClient In m_oClients
            If String.Equals(oClient.CentralSiteGUID, strSiteGUID, StringComparison.OrdinalIgnoreCase) Then Return oClient
        Next
        Return Nothing
    End Function

    ''' <summary>The central site that an action of the batch was sent to, or Nothing.</summary>
    Public Function GetAciNetClientByBatchGUID(ByVal strBatchGUID As String) As ACINetClient
        For Each oClient As ACINetClient In m_oClients
            If oClient.HasTID(strBatchGUID) Then Return oClient
        Next
        Return Nothing
    End Function

End Class
