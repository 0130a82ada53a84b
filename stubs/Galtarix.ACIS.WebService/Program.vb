' Stand-in for the central site's ACIS web service (the host of 048's Server): listens on loopback
' for the requests of the web-transfer client (stubs/Galtarix.ACIS.Remote) and hands each to the
' central site's ACIServer. Uploaded files go to <ServerPath>/ACIS/Cache/<cache>/<TID>/.
Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Text
Imports Galtarix.ACIServer
Imports Galtarix.RENLETEC.Configuration

Module Program

    ''' <summary>The TID statuses that actions gave, as 048's TIDStatus numbers.</summary>
    Private ReadOnly s_oStatus As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' ACISWebService.exe [url [server folder]]; the default URL is http://127.0.0.1:18770/ACIS/. A server
    ''' folder given (&lt;folder&gt;/Server of the setup step) is written as this user's ServerPath, with
    ''' LocalPath its sibling Local and ExePath this program's folder, as the central site's installer
    ''' would: run it with its own registry (MONO_REGISTRY_PATH for HKLM, HOME for HKCU).
    ''' </summary>
    Sub Main(ByVal astrArgs As String())
        Dim strUrl As String = If(astrArgs.Length > 0, astrArgs(0), "http://127.0.0.1:18770/ACIS/")
        If astrArgs.Length > 1 Then
            AscentInfo.SetRegistrySetting("ServerPath", astrArgs(1), True)
            Dim strLocal As String = Path.Combine(Path.GetDirectoryName(astrArgs(1).TrimEnd("/"c)), "Local")
            Directory.CreateDirectory(Path.Combine(strLocal, "Logs"))
            AscentInfo.SetRegistrySetting("LocalPath", strLocal, True)
            AscentInfo.SetRegistrySetting("ExePath", AppDomain.CurrentDomain.BaseDirectory, False)
        End If
        Dim oListener As New HttpListener()
        oListener.Prefixes.Add(strUrl)
        oListener.Start()
        Console.WriteLine("Central site " & AscentInfo.ServerPath & " listening at " & strUrl)
        Do
            Dim oContext As HttpListenerContext = oListener.GetContext()
            Dim nStatus As Integer = 200
            Dim abBody As Byte()
            Try
                abBody = Handle(oContext.Request)
            Catch oEx As Exception
                nStatus = 500
                abBody = Encoding.UTF8.GetBytes(oEx.Message)
                Console.Error.WriteLine(oEx.ToString())
            End Try
            Try
                Reply(oContext, nStatus, abBody)
            Catch oEx As HttpListenerException
                ' The client went away before the answer.
            End Try
        Loop
    End Sub

    Private Sub Reply(ByVal oContext As HttpListenerContext, ByVal nStatus As Integer, ByVal abBody As Byte())
        oContext.Response.StatusCode = nStatus
        oContext.Response.OutputStream.Write(abBody, 0, abBody.Length)
        oContext.Response.Close()
    End Sub

    Private Function CacheFolder(ByVal nCacheID As Integer) As String
        Return Path.Combine(AscentInfo.ServerPath, "ACIS", "Cache", CStr(nCacheID))
    End Function

    Private Function Handle(ByVal oRequest As HttpListenerRequest) As Byte()
        Dim oArgs As Specialized.NameValueCollection = oRequest.QueryString
        Dim strOp As String = oRequest.Url.AbsolutePath.TrimEnd("/"c)
        strOp = strOp.Substring(strOp.LastIndexOf("/"c) + 1)
        Dim strReply As String
        Select Case strOp
            Case "settings"
                Using oServer As New Server()
                    strReply = "SiteName=" & oServer.CentralSiteName & vbLf & "SiteGUID=" & oServer.CentralSiteGUID & vbLf & "SiteID=" & oServer.CentralSiteID & vbLf
                End Using
            Case "cache"
                ' -1, or a cache that is gone, gives a new one: the next free number.
                Dim nCacheID As Integer = CInt(oArgs("id"))
                If nCacheID < 0 OrElse Not Directory.Exists(CacheFolder(nCacheID)) Then
                    nCacheID = 1
                    While Directory.Exists(CacheFolder(nCacheID))
                        nCacheID += 1
                    End While
                    Directory.CreateDirectory(CacheFolder(nCacheID))
                End If
                strReply = CStr(nCacheID)
            Case "put"
                Dim strFile As String = Path.Combine(CacheFolder(CInt(oArgs("cache"))), oArgs("tid"), oArgs("path").Replace("\"c, "/"c))
                Directory.CreateDirectory(Path.GetDirectoryName(strFile))
                Using oFile As FileStream = File.Create(strFile)
                    oRequest.InputStream.CopyTo(oFile)
                End Using
                strReply = ""
            Case "action"
                Dim strTID As String = oArgs("tid")
                ' An action that ends in an error leaves the TID in error (048's tidsError), with the error logged.
                Dim nStatus As Integer = 4
                Using oServer As New Server()
                    Try
                        nStatus = CInt(oServer.DoAction(oArgs("site"), oArgs("siteguid"), CInt("0" & oArgs("siteid")), oArgs("version"), oArgs("station"), strTID,
                                                        CInt(oArgs("action")), Path.Combine(CacheFolder(CInt(oArgs("cache"))), strTID)))
                    Finally
                        s_oStatus(strTID) = nStatus
                        If oServer.ErrorMsg <> "" Then Console.WriteLine(strTID & ": " & oServer.ErrorMsg)
                    End Try
                End Using
                strReply = CStr(nStatus)
            Case "status"
                Dim nStatus As Integer = 0
                s_oStatus.TryGetValue(oArgs("tid"), nStatus)
                strReply = CStr(nStatus)
            Case "hasbatchdef"
                Dim oDb As Galtarix.IKdoLib.KdoDatabase = New Galtarix.IKdoLib.KdoDatabaseClass()
                oDb.Open()
                Try
                    Dim oCmd As Galtarix.IKdoLib.KdoCommand = oDb.GetNewCommand("procHasPublishedBatchDef", Galtarix.IKdoLib.CommandType.StoredProcedure)
                    oCmd.AddParameter("strBatchDefGUID", oArgs("guid"))
                    strReply = If(oCmd.OpenRecordset().RowCount > 0, "1", "0")
                Finally
                    oDb.Close()
                End Try
            Case "password"
                ' The user's password in the central site's user profiles.
                Using oProfiles As New Galtarix.PrivateProfileData.ProfileData()
                    oProfiles.InitProfileData()
                    strReply = If(oProfiles.ChangePassword(oArgs("user"), oArgs("old"), oArgs("new")), "1", "0")
                End Using
            Case "get"
                Return File.ReadAllBytes(Path.Combine(AscentInfo.ServerPath, oArgs("path").TrimStart("/"c)))
            Case Else
                Throw New NotSupportedException("This central site does not serve '" & strOp & "'.")
        End Select
        Return Encoding.UTF8.GetBytes(strReply)
    End Function

End Module
