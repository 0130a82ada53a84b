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

    ''' <summary>
    ''' A routed batch for download, as the remote site's BatchDownload reads it: its Batch.XML and AcisBC.XML
    ''' exported into &lt;ServerPath&gt;/ACIS/Download/&lt;GUID&gt;/batchdb/&lt;GUID&gt;/, its images, and its REC values; each
    ''' file list a Files node whose Path is below the server folder. One "name=value" line a property, escaped.
    ''' With bSetup also its batch class (052's setup export) and the files of the class: those of pubtypes and OcrDict.
    ''' </summary>
    Private Function BatchProperties(ByVal strBatchGUID As String, ByVal bSetup As Boolean) As String
        Dim strDownload As String = "ACIS/Download/" & strBatchGUID
        Dim strBatchFolder As String = Path.Combine(AscentInfo.ServerPath, strDownload, "batchdb", strBatchGUID)
        Directory.CreateDirectory(strBatchFolder)
        Dim oDb As Galtarix.IKdoLib.KdoDatabase = New Galtarix.IKdoLib.KdoDatabaseClass()
        oDb.Open()
        Try
            Dim oBatch As Galtarix.IKdoLib.KdoRecordset = Query(oDb, "SELECT ExternalBatchID, BatchName, Priority, State, BatchDefID FROM BatchCatalog WHERE BatchGUID = @strBatchGUID", "strBatchGUID", strBatchGUID)
            If oBatch.EOF Then Throw New ArgumentException("No batch " & strBatchGUID & " here.")
            Dim nBatchID As Integer = oBatch.FieldValueLong("ExternalBatchID")
            Dim oBatchDef As Galtarix.IKdoLib.KdoRecordset = Query(oDb, "SELECT BatchDefGUID, SiteGUID FROM BatchDef WHERE BatchDefID = @lBatchDefID", "lBatchDefID", oBatch.FieldValueLong("BatchDefID"))
            Dim nProcess As Integer = Query(oDb, "SELECT NextSiteProcessID FROM Batch WHERE ExternalBatchID = @lBatchID", "lBatchID", nBatchID).FieldValueLong("NextSiteProcessID")
            Dim strUniqueID As String = Query(oDb, "SELECT UniqueID FROM Processes WHERE OriginalProcessID = @lProcessID", "lProcessID", nProcess).FieldValueString("UniqueID")
            oDb.ExportAcisXml(Path.Combine(strBatchFolder, "Batch.XML"), CStr(nBatchID), Galtarix.IKdoLib.KdoAcisXmlType.kd_ACIS_XML_BATCH, oBatchDef.FieldValueString("BatchDefGUID"))
            Using oServer As New Server()
                If Not oServer.ExportBatchCustomStringStorage(nBatchID, strBatchFolder) Then Throw New IOException(oServer.ErrorMsg)
            End Using
            Dim strRec As String = "<REC><Version>1</Version><AscentMajor>" & AscentInfo.FileVersionMajor & "</AscentMajor><AscentMinor>" & AscentInfo.FileVersionMinor & "</AscentMinor>" &
                "<BatchName>" & System.Security.SecurityElement.Escape(oBatch.FieldValueString("BatchName")) & "</BatchName><Priority>" & oBatch.FieldValueLong("Priority") & "</Priority>" &
                "<Process>" & nProcess & "</Process><PublishedProcessID>" & nProcess & "</PublishedProcessID><State>" & oBatch.FieldValueLong("State") & "</State>" &
                "<RemoteDateFormat>yyyy-MM-dd</RemoteDateFormat><RemoteDecimalSymbol>.</RemoteDecimalSymbol><RemoteLocalizationID>1033</RemoteLocalizationID><RemoteTimeFormat>HH:mm:ss</RemoteTimeFormat>" &
                "<UploadedDateTime>" & Now.ToString("yyyy-MM-dd HH:mm:ss") & "</UploadedDateTime><BatchDefGUID>" & oBatchDef.FieldValueString("BatchDefGUID") & "</BatchDefGUID>" &
                "<NextSiteProcessUniqueID>" & strUniqueID & "</NextSiteProcessUniqueID><BatchDefSiteGUID>" & oBatchDef.FieldValueString("SiteGUID") & "</BatchDefSiteGUID></REC>"
            Dim strSetup As String = ""
            If bSetup Then
                Using oConverter As New Galtarix.DBCopy.DbXmlConverter()
                    oConverter.ExportSetupToXml(oDb, Path.Combine(strBatchFolder, "BatchClass.XML"), oBatch.FieldValueLong("BatchDefID"), 0)
                End Using
                ' Named from the server folder, the remote site fetches them from the virtual folder Ascent.
                strSetup = "BatchClass.XML=" & Uri.EscapeDataString(File.ReadAllText(Path.Combine(strBatchFolder, "BatchClass.XML"))) & vbLf &
                           "PubTypeSamples=" & Uri.EscapeDataString(FilesNode("", Nothing, "pubtypes/samples")) & vbLf &
                           "PubTypeScripts=" & Uri.EscapeDataString(FilesNode("", Nothing, "pubtypes/Scripts")) & vbLf &
                           "PubTypeCustom=" & Uri.EscapeDataString(FilesNode("", Nothing, "pubtypes/Custom/" & oBatchDef.FieldValueString("BatchDefGUID"))) & vbLf &
                           "DictionaryPaths=" & Uri.EscapeDataString(FilesNode("OcrDict", Nothing)) & vbLf
            End If
            Return strSetup & "BatchName=" & Uri.EscapeDataString(oBatch.FieldValueString("BatchName")) & vbLf &
                   "Batch.XML=" & Uri.EscapeDataString(FilesNode(strDownload, "batchdb/" & strBatchGUID & "/Batch.XML")) & vbLf &
                   "AcisBC.XML=" & Uri.EscapeDataString(FilesNode(strDownload, "batchdb/" & strBatchGUID & "/AcisBC.XML")) & vbLf &
                   "IMAGES=" & Uri.EscapeDataString(FilesNode("Images/" & nBatchID.ToString("X8"), Nothing)) & vbLf &
                   "REC=" & Uri.EscapeDataString(strRec) & vbLf
        Finally
            oDb.Close()
        End Try
    End Function

    ''' <summary>The rows of a query that takes one value, as a parameter.</summary>
    Private Function Query(ByVal oDb As Galtarix.IKdoLib.KdoDatabase, ByVal strSQL As String, ByVal strName As String, ByVal oValue As Object) As Galtarix.IKdoLib.KdoRecordset
        Dim oCmd As Galtarix.IKdoLib.KdoCommand = oDb.GetNewCommand(strSQL, Galtarix.IKdoLib.CommandType.Text)
        oCmd.AddParameter(strName, oValue)
        Return oCmd.OpenRecordset()
    End Function

    ''' <summary>A Files node of the files in strFolder (below the server folder) or its subfolder strBelow, or of the one file named there.</summary>
    Private Function FilesNode(ByVal strFolder As String, ByVal strFile As String, Optional ByVal strBelow As String = "") As String
        Dim strRoot As String = Path.Combine(AscentInfo.ServerPath, strFolder).TrimEnd("/"c)
        Dim strList As String = Path.Combine(strRoot, strBelow)
        Dim astrFiles As String() = If(strFile Is Nothing, If(Directory.Exists(strList), Directory.GetFiles(strList, "*", SearchOption.AllDirectories), New String() {}), {Path.Combine(strRoot, strFile)})
        Dim strNode As String = "<Files Path=""" & strFolder & """>"
        For Each strPath As String In astrFiles
            Dim oInfo As New FileInfo(strPath)
            strNode &= "<File Name=""" & System.Security.SecurityElement.Escape(strPath.Substring(strRoot.Length + 1)) & """ LastUpdate=""" &
                       oInfo.LastWriteTimeUtc.ToString("yyyy-MM-dd HH:mm:ss") & """ Size=""" & oInfo.Length & """ ReadOnly=""0""/>"
        Next
        Return strNode & "</Files>"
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
                Dim nStatus As Integer = Server.TIDStatus.tidsError
                Using oServer As New Server()
                    Try
                        If CInt(oArgs("action")) = 11 Then
                            ' The shared scanner profiles that the remote site sent (its SharedProfileMod.xml and the folders) replace older ones here.
                            Using oScanSource As New Galtarix.AscentCapture.ScanSource.ScanSource()
                                oScanSource.UpdateFromRemote(Path.Combine(CacheFolder(CInt(oArgs("cache"))), strTID))
                            End Using
                            nStatus = Server.TIDStatus.tidsCompleted
                        ElseIf CInt(oArgs("action")) = 5 Then
                            ' The remote site is done with the TID: its cache record (what it uploaded for it) is removed, and its cache once empty.
                            Dim strCache As String = CacheFolder(CInt(oArgs("cache")))
                            If Directory.Exists(Path.Combine(strCache, strTID)) Then Directory.Delete(Path.Combine(strCache, strTID), True)
                            If Directory.Exists(strCache) AndAlso Directory.GetFileSystemEntries(strCache).Length = 0 Then Directory.Delete(strCache)
                            nStatus = Server.TIDStatus.tidsCompleted
                        ElseIf CInt(oArgs("action")) = 10 Then
                            ' The batch class that the remote site sent (its BatchClass.xml, pubtypes and OcrDict; the TID is its GUID) is published here.
                            If oServer.ImportBatchClassXml(Path.Combine(CacheFolder(CInt(oArgs("cache"))), strTID, "BatchClass.xml"), strTID) > 0 Then nStatus = Server.TIDStatus.tidsCompleted
                        Else
                            nStatus = CInt(oServer.DoAction(oArgs("site"), oArgs("siteguid"), CInt("0" & oArgs("siteid")), "", oArgs("station"), strTID,
                                                            CInt(oArgs("action")), Path.Combine(CacheFolder(CInt(oArgs("cache"))), strTID)))
                        End If
                    Finally
                        s_oStatus(strTID) = nStatus
                        If oServer.ErrorMsg <> "" Then Console.WriteLine(strTID & ": " & oServer.ErrorMsg)
                    End Try
                End Using
                strReply = CStr(nStatus)
            Case "profiles"
                ' No list yet (no SharedProfileMod.xml) is answered as an empty one.
                Using oScanSource As New Galtarix.AscentCapture.ScanSource.ScanSource()
                    strReply = If(oScanSource.GetSharedProfileXMLString(), "")
                End Using
            Case "profile"
                ' The files of the shared scanner profile folder of that name, one path below the server folder a line.
                Dim strFolder As String = Path.Combine("SharedScannerProfiles", Path.GetFileName(oArgs("name").Replace("\"c, "/"c)))
                strReply = ""
                If Directory.Exists(Path.Combine(AscentInfo.ServerPath, strFolder)) Then
                    For Each strFile As String In Directory.GetFiles(Path.Combine(AscentInfo.ServerPath, strFolder))
                        strReply &= Path.Combine(strFolder, Path.GetFileName(strFile)) & vbLf
                    Next
                End If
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
            Case "batches"
                ' The asking remote site's batches that this site is done with (completed in its catalog), by batch GUID, the TID
                ' of their upload; then the batches in the transfer queue that are routed to it, each with its name and batch class;
                ' not those it has reported downloaded (BatchDownloading).
                strReply = "CompletedBatches=" & vbLf
                Dim oDb As Galtarix.IKdoLib.KdoDatabase = New Galtarix.IKdoLib.KdoDatabaseClass()
                oDb.Open()
                Try
                    Dim oDone As Galtarix.IKdoLib.KdoCommand = oDb.GetNewCommand("SELECT BatchGUID, BatchName FROM BatchCatalog WHERE CreationSiteGUID = @strSiteGUID AND State = @lState", Galtarix.IKdoLib.CommandType.Text)
                    oDone.AddParameter("strSiteGUID", oArgs("siteguid"))
                    oDone.AddParameter("lState", CInt(Galtarix.AbsDB.AbsBatchState.eCompleted))
                    Dim oCompleted As Galtarix.IKdoLib.KdoRecordset = oDone.OpenRecordset()
                    While Not oCompleted.EOF
                        strReply &= "CompletedBatches/" & Uri.EscapeDataString(oCompleted.FieldValueString("BatchGUID")) & "=" & Uri.EscapeDataString(oCompleted.FieldValueString("BatchName")) & vbLf
                        oCompleted.MoveNext()
                    End While
                    Dim oCmd As Galtarix.IKdoLib.KdoCommand = oDb.GetNewCommand("SELECT BatchGUID, BatchName, BatchDefID FROM BatchCatalog WHERE ProcessID = 15000 AND NextSiteGUID = @strSiteGUID AND InProgressState <> @lState", Galtarix.IKdoLib.CommandType.Text)
                    oCmd.AddParameter("strSiteGUID", oArgs("siteguid"))
                    oCmd.AddParameter("lState", CInt(Galtarix.ACIS.ACISInterface.InProgressStateEnum.BatchDownloading))
                    Dim oBatches As Galtarix.IKdoLib.KdoRecordset = oCmd.OpenRecordset()
                    Dim strBatches As String = "BatchesToDownload=" & vbLf
                    While Not oBatches.EOF
                        Dim strKey As String = "BatchesToDownload/" & Uri.EscapeDataString(oBatches.FieldValueString("BatchGUID")) & "/"
                        strBatches &= strKey & "BatchName=" & Uri.EscapeDataString(oBatches.FieldValueString("BatchName")) & vbLf &
                                      strKey & "BatchDefGUID=" & Uri.EscapeDataString(Query(oDb, "SELECT BatchDefGUID FROM BatchDef WHERE BatchDefID = @lBatchDefID", "lBatchDefID", oBatches.FieldValueLong("BatchDefID")).FieldValueString("BatchDefGUID")) & vbLf
                        oBatches.MoveNext()
                    End While
                    strReply &= strBatches
                Finally
                    oDb.Close()
                End Try
            Case "batch"
                strReply = BatchProperties(oArgs("guid"), oArgs("setup") = "1")
            Case "downloadstatus"
                ' The remote site has the batch: its InProgressState here becomes the state given.
                Dim oDb As Galtarix.IKdoLib.KdoDatabase = New Galtarix.IKdoLib.KdoDatabaseClass()
                oDb.Open()
                Try
                    Dim oCmd As Galtarix.IKdoLib.KdoCommand = oDb.GetNewCommand("UPDATE BatchCatalog SET InProgressState = @lState WHERE BatchGUID = @strBatchGUID", Galtarix.IKdoLib.CommandType.Text)
                    oCmd.AddParameter("lState", CInt(oArgs("state")))
                    oCmd.AddParameter("strBatchGUID", oArgs("guid"))
                    oCmd.Execute(False)
                Finally
                    oDb.Close()
                End Try
                strReply = ""
            Case "get"
                ' The virtual folder Ascent is the server folder.
                Return File.ReadAllBytes(Path.Combine(AscentInfo.ServerPath, RegularExpressions.Regex.Replace(oArgs("path"), "^/*(Ascent/)?", "", RegularExpressions.RegexOptions.IgnoreCase)))
            Case Else
                Throw New NotSupportedException("This central site does not serve '" & strOp & "'.")
        End Select
        Return Encoding.UTF8.GetBytes(strReply)
    End Function

End Module
