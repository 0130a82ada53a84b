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

    ''' <summary>ACISWebService.exe [url]; the default URL is http://127.0.0.1:18770/ACIS/.</summary>
    Sub Main(ByVal astrArgs As String())
        Dim strUrl As String = If(astrArgs.Length > 0, astrArgs(0), "http://127.0.0.1:18770/ACIS/")
        Dim oListener As New HttpListener()
        oListener.Prefixes.Add(strUrl)
        oListener.Start()
        Console.WriteLine("Central site " & AscentInfo.ServerPath & " listening at " & strUrl)
        Do
            Dim oContext As HttpListenerContext = oListener.GetContext()
            Try
                Reply(oContext, 200, Handle(oContext.Request))
            Catch oEx As Exception
                Reply(oContext, 500, Encoding.UTF8.GetBytes(oEx.Message))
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
                Using oServer As New Server()
                    Dim strStatus As String = oServer.DoAction(oArgs("site"), oArgs("siteguid"), CInt("0" & oArgs("siteid")), oArgs("version"), oArgs("station"), strTID,
                                                               CInt(oArgs("action")), Path.Combine(CacheFolder(CInt(oArgs("cache"))), strTID))
                    s_oStatus(strTID) = CInt(strStatus)
                    If oServer.ErrorMsg <> "" Then Console.WriteLine(strTID & ": " & oServer.ErrorMsg)
                    strReply = strStatus
                End Using
            Case "status"
                Dim nStatus As Integer = 0
                s_oStatus.TryGetValue(oArgs("tid"), nStatus)
                strReply = CStr(nStatus)
            Case "hasbatchdef"
                Dim oDb As Galtarix.IKdoLib.KdoDatabase = New Galtarix.IKdoLib.KdoDatabaseClass()
                oDb.Open()
                Try
                    Dim oCmd As Galtarix.IKdoLib.KdoCommand = oDb.GetNewCommand("SELECT BatchDefID FROM BatchDef WHERE BatchDefGUID = @BatchDefGUID AND Published = 1", Galtarix.IKdoLib.CommandType.Text)
                    oCmd.AddParameter("BatchDefGUID", oArgs("guid"))
                    strReply = If(oCmd.OpenRecordset().EOF, "0", "1")
                Finally
                    oDb.Close()
                End Try
            Case "get"
                Return File.ReadAllBytes(Path.Combine(AscentInfo.ServerPath, oArgs("path").TrimStart("/"c)))
            Case Else
                Throw New NotSupportedException("This central site does not serve '" & strOp & "'.")
        End Select
        Return Encoding.UTF8.GetBytes(strReply)
    End Function

End Module
