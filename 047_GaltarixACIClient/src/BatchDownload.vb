' Downloads a batch from the central server and inserts it into the local ACSystem database.
' GetBatch drives the work: it seizes a per-batch semaphore and checks the local database and the
' client batch info. From those checks it chooses between a fresh download, refreshing a batch
' that is in the uploaded state, or only reporting the download status. DownloadFilesToLocalPath
' turns each XML file list in the returned batch properties into local files, and ExtractLocalCab,
' UpdateBatchClass, DictionaryPathsMakeLocal and ImagesDirMakeLocal rewrite the downloaded content
' to point at this site's folders. InsertBatch then registers the batch and moves its folder from
' the local path to the default path, and every helper shares the path fields set in New and the
' m_oInetClient set by GetBatch.
Imports Galtarix.DBCopy
Imports Galtarix.IKdoLib
Imports Galtarix.ACIServer
Imports Galtarix.RENLETEC.Database
Imports Galtarix.RENLETEC.Xml
Imports Galtarix.ACIS.ACISInterface
Imports Galtarix.RENLETEC.Configuration
Imports Galtarix.ACIS.Remote
Imports Galtarix.ACIClient.ACIClientGlobal

Friend Class BatchDownload

#Region " Declarations "
    Const THIS_FILE = "BatchDownload"

    ''' <summary>
    ''' Assigned at the start of GetBatch; the other helpers write status and log entries through
    ''' it, so they depend on GetBatch having run first.
    ''' </summary>
    Private m_oActivityLog As clsACIActivityLog
    Private m_strAscentPath As String
    Private m_strAscentLocalPath As String
    ''' <summary>
    ''' Always m_strAscentPath followed by "Images\"; it replaces the central image folder in the
    ''' downloaded batch class and Batch.XML.
    ''' </summary>
    Private m_strImagePath As String
    ''' <summary>
    ''' Set by GetBatch before any download helper runs; every file transfer and status update goes
    ''' through it.
    ''' </summary>
    Private m_oInetClient As ACINetClient

    Const absBatchImageFolder As String = "Images\"
    Const absAscentVirtualDir As String = "Ascent\"

    ''' <summary>
    ''' Suffix for the per-batch folder that sits beside the image folder, while absAscentUploadOCR
    ''' names the subfolder inside the downloaded batch folder; the PDF pair follows the same
    ''' pattern.
    ''' </summary>
    Const absAscentLocalOCR As String = ".OCR"
    Const absAscentUploadOCR As String = "OCR\"
    Const absAscentLocalPDF As String = ".PDF"
    Const absAscentUploadPDF As String = "PDF\"

    Private Const absTableBatchDef As String = "BatchDef"
    Private Const absTableDocumentDef As String = "DocumentDef"
    Private Const absTableFieldDef As String = "FieldDef"
    Private Const absTableOcrOpt As String = "OcrOpt"

    Private Const absFieldImageDir As String = "ImageDir"
    Private Const absFieldCentralSiteImageDir As String = "CentralSiteImageDir"
    Private Const absFieldFTDictionary As String = "FTDictionary"
    Private Const absFieldPdfDictionary As String = "PDFDictionary"
    Private Const absFieldDictionary As String = "Dictionary"
    Private Const absFieldDefDictionary As String = "DefDictionary"

    Const cm_strBatchProperties As String = "BatchProperties"

    ''' <summary>
    ''' Keys into the batch property set returned by GetBatchProperties; each value is an XML string
    ''' listing File elements, or plain XML for the batch class.
    ''' </summary>
    Const cm_strIMAGES As String = "IMAGES"
    Const cm_strOCRS As String = "OCRS"
    Const cm_strPDFS As String = "PDFS"
    Const cm_strRec As String = "REC"
    Const cm_strAcisBCXML As String = "AcisBC.XML"
    Const cm_strBatchClassXML As String = "BatchClass.xml"
    Const cm_strBatchXML As String = "Batch.XML"
    Const cm_strBatchXMLCAB As String = "Batch.XML.CAB"
    Const cm_strPubTypeSamples As String = "PubTypeSamples"
    Const cm_strPubTypeScripts As String = "PubTypeScripts"
    Const cm_strDictionaryPaths As String = "DictionaryPaths"
    Const cm_strCustomExternalFilesFolder As String = "PubTypeCustom"
#End Region

    ''' <summary>
    ''' Move temp folder to AscentPath
    ''' </summary>
    ''' <param name="strBatchGUID"></param>
    ''' <param name="strSourcePath"></param>
    ''' <remarks></remarks>
    Private Sub MoveTempFolderToAscentPath(ByRef strBatchGUID As String, ByVal strSourcePath As String)
        ' Copies the whole temporary folder to m_strAscentPath & "batchdb\" & strBatchGUID, then
        ' removes the source. Prune runs only after a successful copy, so a failed copy leaves the
        ' source in place.
        Try
            Dim oFolder As New Folder
            oFolder.Path = strSourcePath
            oFolder.Copy(m_strAscentPath & "batchdb\" & strBatchGUID)
            oFolder.PruneNoThrow()

        Catch oException As System.Exception
            Call ACIErrorString.LogError(Err.Number, , , "BatchDownload.MoveFolder", Erl(), Err.Description)
        End Try
    End Sub

    Private Const cm_strProcDeleteBatch As String = "procDeleteBatch"
    ''' <summary>
    ''' Check if a batch has been downloaded,
    ''' if that is the case, no need to download again
    ''' </summary>
    ''' <param name="strBatchGUID">Batch GUID to request</param>
    ''' <param name="lBatchID">ID of the batch in ACSystem</param>
    ''' <returns>True if batch has been already downloaded, otherwise false.</returns>
    ''' <remarks>Needed to check if a Batch has been already downloaded to this site,
    ''' not possible to download a second time... up to now</remarks>
    Private Function HasBatchDownloaded(ByRef strBatchGUID As String, ByRef lBatchID As Integer) As Boolean
        ' Returns True only when the client batch info marks the batch as central and gives it a
        ' positive ID. lBatchID is filled even when the result is False, which GetBatch relies on
        ' for the image work paths.
        Try
            Dim bIsCentral As Boolean
            Using tid As New clsACITid
                tid.GetClientBatchInfo(strBatchGUID, lBatchID, bIsCentral)
            End Using
            If bIsCentral Then
                If lBatchID > 0 Then Return True
            End If
        Catch
            m_oActivityLog.StatusWrite(DatabaseErrorStringEnum.DatabaseAccessFailed, Err.Description)
            Call ACIErrorString.LogError(Err.Number, , , "BatchDownload.HasBatchDownloaded", Erl(), Err.Description, True)
        End Try
        ' Reached on success without a match and after a logged database error, so a failure reads
        ' as "not downloaded".
        Return False
    End Function


#Region " Download "
    Private Sub ExtractLocalCab(ByVal strNodeElement As String, ByVal strLocalFolder As String)
        ' Must run after DownloadFilesToLocalPath has fetched the same node. Each listed CAB is
        ' expanded into the folder that contains it and then deleted, so the downloaded files sit
        ' next to where the CAB was.
        Try
            Dim elm As New DataElement
            Dim elmFile As New XmlFileElement
            Dim cabLib As New CabLibCom.Cab()
            elm.SetXmlString(strNodeElement)

            For Each oFileElm As DataElement In elm.FindAllChildElementsByName("File")
                elmFile.SetXmlString(oFileElm.GetXmlString(False))
                Dim strLocalFile As String = strLocalFolder & elmFile.RelativePath
                ' The relative path comes from server XML; a path that normalises to outside
                ' strLocalFolder is refused before anything is written or deleted.
                If Not IsPathInsideFolder(strLocalFolder, strLocalFile) Then
                    Throw New UnauthorizedAccessException("File path is outside the local folder: " & elmFile.RelativePath)
                End If
                Dim strLocalParentFolder As String = My.Computer.FileSystem.GetParentPath(strLocalFile)

                ' Extract downloaded BatchLib
                cabLib.DecompressFolder(strLocalFile, strLocalParentFolder)

                ' Remove local Cab
                Call ACIFileHelper.KillFile(strLocalFile)
            Next
        Catch
            Call ACIErrorString.LogError(Err.Number, , , "BatchDownload.ExtractLocalCab", Erl(), Err.Description, True)
        End Try
    End Sub

    ''' Get a batch client side, if not already into the ACSystem
    Public Function GetBatch(
                            ByVal strBatchGUID As String,
                            ByVal oACIPropertyBatch As ACIProperties,
                            ByVal oKdoDbACSystem As KdoDatabase,
                            ByVal oInetClient As ACINetClient,
                            ByVal oActivityLog As clsACIActivityLog,
                            ByRef bTimedOut As Boolean
                            ) As Boolean
        ' Disposed in the Finally block, so the semaphore is released on every exit, including
        ' each Exit Function below.
        Dim oBatchSemaphore As New BatchSemaphore
        Dim bBatchHasBeenFullyDownloaded As Boolean
        Dim bBatchHasBeenUpdated As Boolean
        Dim eBatchInProgressState As InProgressStateEnum
        Dim lBatchID As Integer
        Dim strBatchName As String = ""
        Dim strLocalBatchFolder As String = ""

        Try
            m_oActivityLog = oActivityLog

            ' Semaphore Seizing
            If oBatchSemaphore.SeizeNoThrow(oKdoDbACSystem, strBatchGUID, AscentInfo.StationIDRaw) = False Then
                GetBatch = False
                Exit Function
            End If

            ' Verify if the batch exists already (but not yet received properly)
            ' NOTE: Do it within semaphore seized, otherwise another Ascent or the Central Server can see InProgressState = BatchUploaded
            '       (if was InProgressState = BatchDownloading, all is good, but can be Ascent itself or the Central Server (that upload kind of at the same time Ascent download)
            If BatchExistInACSystem(oKdoDbACSystem, strBatchGUID, eBatchInProgressState) Then
                ' Only an uploaded batch is downloaded again, and it is flagged so InsertBatch
                ' treats it as already present. Any other existing state returns False, the
                ' default value of the function.
                If eBatchInProgressState = ACIS.ACISInterface.InProgressStateEnum.BatchUploaded Then
                    bBatchHasBeenUpdated = True 'update the batch
                Else
                    ' Already into the ACSystem... nothing to do
                    ' no needs to get it again... no?
                    Exit Function
                End If
            End If
            m_oInetClient = oInetClient

            Dim dtmStartTime As DateTime
            ' And, not AndAlso, so HasBatchDownloaded always runs and fills lBatchID even on the
            ' update path. When the batch is already downloaded and is not being updated, this
            ' branch only confirms the download status to the server and returns False.
            If HasBatchDownloaded(strBatchGUID, lBatchID) And bBatchHasBeenUpdated = False Then
                dtmStartTime = Now

                ' wait until batch is properly updated - could be managed with KAI
                While Not bBatchHasBeenFullyDownloaded
                    Try
                        bBatchHasBeenFullyDownloaded = UpdateBatchDownloadStatus(strBatchGUID, InProgressStateEnum.BatchDownloading)
                    Catch
                        ' Any error past BatchUploadTimeout seconds sets bTimedOut and is
                        ' rethrown. Before then, only communication errors reported by the
                        ' client's LastHttpError lead to another attempt.
                        If DateDiff(DateInterval.Second, dtmStartTime, Now) > BatchUploadTimeout() Then
                            bTimedOut = True
                            Throw 'Rethrow
                        End If

                        'Verify if the error is a WebException generated by communication
                        If Not WebExceptionCodes.IsWebException(m_oInetClient.LastHttpError) Then
                            Throw
                        End If
                    End Try
                End While
                Exit Function
            End If

            Dim aciMsgResultBatch As ACIProperties = Nothing

            ' Prepare BatchName for log string
            strBatchName = CStr(oACIPropertyBatch("BatchName"))

            ' Get Setup if It's needed
            Dim strBatchDefGUID As String = CStr(oACIPropertyBatch("BatchDefGUID"))
            ' Setup data (batch class, samples, scripts, dictionaries) is requested only when no
            ' published batch definition with this GUID exists locally.
            Dim bWantSetupData As Boolean = Not HasPublishedBatchDef(strBatchDefGUID, oKdoDbACSystem)

            Dim bTryDownload As Boolean = True
            dtmStartTime = Now
            While bTryDownload
                Try
                    ' The flag is cleared at the top of every pass, so the loop runs another pass
                    ' only if something sets it back to True.
                    bTryDownload = False
                    bBatchHasBeenFullyDownloaded = False

                    ' Get batch and setup buffers
                    aciMsgResultBatch = GetBatchProperties(strBatchGUID, bWantSetupData, strBatchName)
                    ' A missing property set leaves bBatchHasBeenFullyDownloaded False, so nothing
                    ' is inserted and the function returns False.
                    If aciMsgResultBatch Is Nothing Then Exit Try

                    ' Save Dat
                    DownloadFilesToLocalPath(CStr(aciMsgResultBatch(cm_strAcisBCXML)), "", m_strAscentLocalPath)

                    'For setup we need the un-compresses files  - download all the files here
                    If aciMsgResultBatch.ContainsKey(cm_strBatchXMLCAB) Then
                        DownloadFilesToLocalPath(CStr(aciMsgResultBatch(cm_strBatchXMLCAB)), "", m_strAscentLocalPath)
                        ExtractLocalCab(CStr(aciMsgResultBatch(cm_strBatchXMLCAB)), m_strAscentLocalPath)
                    Else
                        DownloadFilesToLocalPath(CStr(aciMsgResultBatch(cm_strBatchXML)), "", m_strAscentLocalPath)
                    End If

                    strLocalBatchFolder = m_strAscentLocalPath & "batchdb\" & strBatchGUID & "\"

                    Dim strWorkPath As String = ""
                    ' With a known batch ID, the existing image folder under m_strImagePath is
                    ' passed as the server-side location, which lets unchanged files be skipped or
                    ' copied from there; with ID 0 every file is fetched.
                    If lBatchID > 0 Then strWorkPath = m_strImagePath & HexBatchNumber(lBatchID) & "\"
                    DownloadFilesToLocalPath(CStr(aciMsgResultBatch(cm_strIMAGES)), strWorkPath, strLocalBatchFolder & absBatchImageFolder)

                    ' ocr files are stored beside the image folder, in a folder with the .OCR suffix
                    ' If you need in a specific configuration have the ocrs stored elsewhere, do it your own script (e.g. Import process)
                    If Len(strWorkPath) > 0 Then
                        strWorkPath = m_strImagePath & HexBatchNumber(lBatchID) & ".OCR\"
                    Else : strWorkPath = ""
                    End If
                    DownloadFilesToLocalPath(CStr(aciMsgResultBatch(cm_strOCRS)), strWorkPath, strLocalBatchFolder & absAscentUploadOCR)

                    ' same for pdf files
                    If Len(strWorkPath) > 0 Then
                        strWorkPath = m_strImagePath & HexBatchNumber(lBatchID) & ".PDF\"
                    Else : strWorkPath = ""
                    End If
                    DownloadFilesToLocalPath(CStr(aciMsgResultBatch(cm_strPDFS)), strWorkPath, strLocalBatchFolder & absAscentUploadPDF)

                    ' Save Setup
                    If bWantSetupData Then
                        ' Create an xml element with content from the batch class string
                        Dim oBatchClassNode As New DataElement
                        oBatchClassNode.SetXmlString(CStr(aciMsgResultBatch(cm_strBatchClassXML)))

                        ' The batch class is rewritten for this site before it is saved, so the
                        ' saved BatchClass.xml never holds the central site's identity or paths.
                        UpdateBatchClass(oBatchClassNode)

                        oBatchClassNode.Save(strLocalBatchFolder & cm_strBatchClassXML)

                        DownloadFilesToLocalPath(CStr(aciMsgResultBatch(cm_strPubTypeSamples)), "", strLocalBatchFolder)
                        DownloadFilesToLocalPath(CStr(aciMsgResultBatch(cm_strPubTypeScripts)), "", strLocalBatchFolder)

                        ' Dictionaries are checked against m_strAscentPath & "OcrDict\", the same
                        ' folder DictionaryPathsMakeLocal writes into the batch class.
                        DownloadFilesToLocalPath(CStr(aciMsgResultBatch(cm_strDictionaryPaths)), m_strAscentPath & "OcrDict\", strLocalBatchFolder & "OcrDict\")

                        ' Download PubTypeCustom if needed
                        If aciMsgResultBatch.ContainsKey(cm_strCustomExternalFilesFolder) Then
                            DownloadFilesToLocalPath(CStr(aciMsgResultBatch(cm_strCustomExternalFilesFolder)), m_strAscentPath, strLocalBatchFolder)
                        End If

                    End If

                    bBatchHasBeenFullyDownloaded = True
                Catch ex As System.Exception
                    ' bTimedOut is reported to the caller whether or not the error is a
                    ' communication error.
                    bTimedOut = DateDiff(DateInterval.Second, dtmStartTime, Now) > BatchUploadTimeout()

                    'Verify if the error is a WebException generated by communication
                    Dim bWebException As Boolean = Galtarix.ACIClient.WebExceptionCodes.IsWebException(m_oInetClient.LastHttpError)

                    ' A timeout or a non-communication error is logged as a failed download; in
                    ' both cases the download flag stays False and the batch is not inserted.
                    If bTimedOut Or bWebException = False Then
                        m_oActivityLog.LogWrite(LogCodeEnum.ERR_NoBatchDownloaded, Err.Number, "(" + strBatchName + ") " + ex.Message, GetCurrentAciNetClientSiteName)
                        Call ACIErrorString.LogException(ex, "BatchDownload.GetBatch")
                        Exit While
                    End If
                End Try
            End While

            ' Runs only after a complete pass. Batch.XML gets the local image folder, and the
            ' properties are saved so a later run can compare files against them.
            If bBatchHasBeenFullyDownloaded And Not bTryDownload Then
                ImagesDirMakeLocal(m_strAscentLocalPath & "batchdb\" & strBatchGUID & "\Batch.XML")

                ' Save the batch properties for future and possible resume
                Dim oBatchPropertiesXML As New BatchPropertiesXML
                oBatchPropertiesXML.SaveBatchProperties(aciMsgResultBatch, strLocalBatchFolder & cm_strBatchProperties & ".XML")
                oBatchPropertiesXML.Dispose()

                If lBatchID > 0 Then
                    Using oTracking As New clsACITracking
                        ' Stats records kept for a batch ID that is already known are cleared
                        ' before the batch is inserted again.
                        oTracking.DeleteBatchStatsRecords(lBatchID)
                    End Using
                End If
            End If

            If bBatchHasBeenFullyDownloaded And Not bTryDownload Then
                ' Insert batch into ACSystem with correct path
                GetBatch = (InsertBatch(strBatchGUID, strLocalBatchFolder, bBatchHasBeenUpdated, False) > 0)
                Exit Function
            End If

            GetBatch = False
            Exit Function
        Catch ex As System.Exception
            ' Also catches the rethrows from the status loop. The partly filled local batch folder
            ' is pruned so a later attempt starts clean.
            m_oActivityLog.StatusWrite(DatabaseErrorStringEnum.DatabaseAccessFailed, ex.Message)
            m_oActivityLog.LogWrite(LogCodeEnum.ERR_NoBatchDownloaded, Err.Number, "(" + strBatchName + ") " + ex.Message, GetCurrentAciNetClientSiteName)

            ' Remove directory from temp folder
            Dim oFolder As New Folder
            oFolder.Path = strLocalBatchFolder
            oFolder.PruneNoThrow()
            Call ACIErrorString.LogException(ex, "BatchDownload.GetBatch")
        Finally
            oBatchSemaphore.Dispose()
        End Try
    End Function

    Private Function GetBatchProperties(ByVal strBatchGUID As String, ByVal bWantSetupData As Boolean, Optional ByVal strBatchName As String = "") As ACIProperties
        Return m_oInetClient.GetBatchProperties(strBatchGUID, bWantSetupData)
    End Function
#End Region

#Region " Disposition "

    ''' <summary>
    ''' Path fields are read once here; if the registry read fails the error is only logged and
    ''' later path building works with whatever was set.
    ''' </summary>
    Public Sub New()
        Try
            Using oKDBLog As New KDBLog
                m_strAscentPath = Registry.GetAscentDefaultPath()
                oKDBLog.VariableLog("m_strAscentPath", m_strAscentPath)

                m_strAscentLocalPath = Registry.GetAscentLocalPath()
                oKDBLog.VariableLog("m_strAscentLocalPath", m_strAscentLocalPath)

                ' For example, a default path of "D:\AC\" gives "D:\AC\Images\".
                m_strImagePath = m_strAscentPath + absBatchImageFolder
                oKDBLog.VariableLog("m_strImagePath", m_strImagePath)
            End Using

        Catch oException As System.Exception
            Call ACIErrorString.LogError(Err.Number, , , IIf(Err.Source <> "", Err.Source, "BatchDownload.Class_Initialize"), , Err.Description, False)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the queue of the Processes row whose OriginalProcessID is 15000, deletes that queue,
    ''' then enables every remaining queue. Both lookups read only the first record of their
    ''' recordset.
    ''' </summary>
    Private Sub RestoreBatchClassQueues(ByRef oXmlConn As KdoDatabase)
        Try
            Dim rsProcess As KdoRecordset
            Dim rsQueue As KdoRecordset
            Dim lProcessID As Integer, lQueueID As Integer

            With oXmlConn
                ' Get the processID of the Import process...
                rsProcess = .OpenRecordset("SELECT ProcessID FROM Processes WHERE OriginalProcessID=" + CStr(15000))
                Using kcProcess As New KcRecordset(rsProcess)
                    lProcessID = rsProcess.FieldValueLong("ProcessID")
                End Using

                rsQueue = .OpenRecordset("SELECT QueueID FROM Queue WHERE ProcessID=" + CStr(lProcessID))
                Using kcQueue As New KcRecordset(rsQueue)
                    lQueueID = rsQueue.FieldValueLong("QueueID")
                End Using

                'Remove the last queues generated by the setup ...
                .Execute("DELETE FROM Queue WHERE QueueID=" + CStr(lQueueID))
                .Execute("UPDATE Queue SET Enabled = " + .FormatValue("Queue", "Enabled", True))
            End With
        Catch
            Call ACIErrorString.LogError(Err.Number, , , "BatchDownload.RestoreBatchClassQueues", Erl(), Err.Description, True)
        End Try
    End Sub

#End Region

#Region " Setup Management "

    Private Sub DownloadFilesToLocalPath(ByVal strNodeElement As String, ByVal strServerFolder As String, ByVal strLocalFolder As String)
        ' An empty or missing file list is not an error; nothing is downloaded.
        If String.IsNullOrEmpty(strNodeElement) Then Exit Sub

        Dim elmFile As New XmlFileElement
        Dim strRelativePathInCab As String
        Dim iRet As Integer

        Try
            Dim oElement As New DataElement
            oElement.SetXmlString(strNodeElement)
            Dim strServerPath As String = oElement.GetStringAttribute("Path")
            Dim strFileLocation As String = ""

            Dim oBatchPropertiesXML As New BatchPropertiesXML

            Try
                For Each oFileElm As DataElement In oElement.FindAllChildElementsByName("File")
                    elmFile.SetXmlString(oFileElm.GetXmlString(False))

                    ' PreservedPath, when present, decides where the file goes locally. The server
                    ' request still uses RelativePath or Name, so the local name may differ from
                    ' the server name.
                    If Len(elmFile.PreservedPath) > 0 Then
                        strRelativePathInCab = elmFile.PreservedPath
                    Else
                        strRelativePathInCab = elmFile.RelativePath
                    End If

                    If Not IsPathInsideFolder(strLocalFolder, strLocalFolder & strRelativePathInCab) Then
                        Throw New UnauthorizedAccessException("File path is outside the local folder: " & strRelativePathInCab)
                    End If

                    ' strServerFolder specified?
                    If Len(strServerFolder) > 0 Then
                        strFileLocation = strServerFolder & strRelativePathInCab
                    End If

                    ' Only files that FileChanged reports as different are fetched; the rest are
                    ' left as they are.
                    If oBatchPropertiesXML.FileChanged(elmFile, strFileLocation) Then
                        ' Different node and file?
                        If Len(strServerPath) > 0 Then
                            'Use default path
                            iRet = m_oInetClient.GetFileFromPath(strServerPath, elmFile.RelativePath, strLocalFolder & strRelativePathInCab, strFileLocation)
                        ElseIf Len(elmFile.FullPath) > 0 Then
                            'otherwise use the full path
                            Dim strPath As String = Left(elmFile.FullPath, Len(elmFile.FullPath) - Len(elmFile.Name))
                            iRet = m_oInetClient.GetFileFromPath(strPath, elmFile.Name, strLocalFolder & strRelativePathInCab, strFileLocation)
                        Else
                            'Get file from Ascent virtual folder
                            iRet = m_oInetClient.GetFile(absAscentVirtualDir & elmFile.RelativePath, strLocalFolder & strRelativePathInCab, strFileLocation)
                        End If

                        ' File served from cache
                        If iRet = 2 Then
                            ' On a cache hit the file is copied from the work location, and only
                            ' if that file exists.
                            If Len(strFileLocation) > 0 AndAlso IO.File.Exists(strFileLocation) Then
                                ACIFileHelper.CopyFile(strFileLocation, strLocalFolder & strRelativePathInCab)
                            End If
                        End If
                    End If
                Next
            Finally
                oBatchPropertiesXML.Dispose()
            End Try
        Catch ex As System.Exception
            Dim strMessage As String = Err.Description
            If Not elmFile Is Nothing Then strMessage &= " (" & elmFile.RelativePath & ")"
            Call ACIErrorString.LogError(Err.Number, , , "BatchDownload.DownloadFilesToLocalPath", Erl(), strMessage, True)
        End Try
    End Sub

    Private Shared Function IsPathInsideFolder(ByVal strFolder As String, ByVal strPath As String) As Boolean
        ' Both sides are normalised with GetFullPath, and an empty folder means the current
        ' directory. For example, base "C:\L" becomes "C:\L\", and "C:\L\..\X\f" becomes "C:\X\f",
        ' which is rejected.
        Dim strBase As String = IO.Path.GetFullPath(If(String.IsNullOrEmpty(strFolder), ".", strFolder))
        If Not strBase.EndsWith(IO.Path.DirectorySeparatorChar.ToString()) Then
            strBase &= IO.Path.DirectorySeparatorChar
        End If
        Dim strFull As String = IO.Path.GetFullPath(strPath)
        ' The comparison ignores case, and the folder itself is rejected because the path must be
        ' longer than the base.
        Return strFull.StartsWith(strBase, StringComparison.OrdinalIgnoreCase) AndAlso strFull.Length > strBase.Length
    End Function

    Private Sub UpdateBatchClass(ByRef oBatchClassNode As DataElement)
        Try
            ' Change SiteGuid and SiteName with Central...
            Dim oDatabaseVarseNode As DataElement = oBatchClassNode.FindSingleChildElementByName("DatabaseVars")

            If Not oDatabaseVarseNode.IsNull Then

                Dim oSiteNode As DataElement = oDatabaseVarseNode.FindSingleChildElementByName("SiteGUID")
                If Not oSiteNode.IsNull Then oSiteNode.ElementText = m_oInetClient.SiteGuid

                oSiteNode = oDatabaseVarseNode.FindSingleChildElementByName("SiteName")
                If Not oSiteNode.IsNull Then oSiteNode.ElementText = m_oInetClient.SiteName

                oSiteNode = oDatabaseVarseNode.FindSingleChildElementByName("SiteID")
                If Not oSiteNode.IsNull Then oSiteNode.ElementText = m_oInetClient.SiteID

                oSiteNode = Nothing
            End If

            oDatabaseVarseNode = Nothing

            ' Change Image path with current Ascent one...
            Dim strImageDir As String
            Dim oSiteImageNode As DataElement

            Dim oBatchDefTableNode As DataElement = oBatchClassNode.FindSingleChildElementByName(absTableBatchDef)
            If Not oBatchDefTableNode.IsNull Then
                Dim oImageDirNode As DataElement = oBatchDefTableNode.FindSingleChildElementByName(absFieldImageDir)

                ' The central image folder is kept in CentralSiteImageDir, created if absent,
                ' while ImageDir is pointed at this site's image folder.
                strImageDir = oImageDirNode.ElementText
                oImageDirNode.ElementText = m_strImagePath

                'Save original image dir good to display batch info in AC
                oSiteImageNode = oBatchDefTableNode.FindSingleChildElementByName(absFieldCentralSiteImageDir)
                If oSiteImageNode.IsNull Then
                    oSiteImageNode = oBatchDefTableNode.CreateChildElement(absFieldCentralSiteImageDir)
                End If
                oSiteImageNode.ElementText = strImageDir

                oSiteImageNode = Nothing
                oImageDirNode = Nothing
            End If

            oBatchDefTableNode = Nothing

            ' 052's export of the class names it BatchClass and gives its image folder as the attribute ImageDir.
            Dim oBatchClassElement As DataElement = oBatchClassNode.FindSingleChildElementByName("BatchClass")
            If Not oBatchClassElement.IsNull Then
                ' The same swap is applied to attributes when the class is an element named
                ' BatchClass rather than a BatchDef table.
                oBatchClassElement.SetStringAttribute(absFieldCentralSiteImageDir, oBatchClassElement.GetStringAttribute(absFieldImageDir))
                oBatchClassElement.SetStringAttribute(absFieldImageDir, m_strImagePath)
            End If

            ' Dictionary paths
            DictionaryPathsMakeLocal(oBatchClassNode, absTableDocumentDef, absFieldFTDictionary)
            DictionaryPathsMakeLocal(oBatchClassNode, absTableDocumentDef, absFieldPdfDictionary)
            DictionaryPathsMakeLocal(oBatchClassNode, absTableFieldDef, absFieldDictionary)
            DictionaryPathsMakeLocal(oBatchClassNode, absTableOcrOpt, absFieldDefDictionary)

        Catch
            Call ACIErrorString.LogError(Err.Number, , , "BatchDownload.UpdateBatchClass", Erl(), Err.Description, True)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the downloaded Batch.XML as a database and sets ImageDir on the current record of its
    ''' Batch table to m_strImagePath.
    ''' </summary>
    Private Sub ImagesDirMakeLocal(ByVal strBatchFile As String)
        Try
            Dim kdo As KdoDatabase = New KdoDatabaseClass
            Using kcKDP As New KcDatabase(kdo)
                With kdo
                    .ActivatePassword = "<KDO_PASSWORD>"
                    .OpenXmlFile(strBatchFile)

                    Dim rs As KdoRecordset = .OpenRecordset("SELECT * FROM  Batch")

                    Using kcRs As New KcRecordset(rs)
                        With rs
                            .FieldValue(absFieldImageDir) = m_strImagePath
                            .Update()
                        End With
                    End Using

                End With
            End Using
        Catch
            Call ACIErrorString.LogError(Err.Number, , , "BatchDownload.ImagesDirMakeLocal", Erl(), Err.Description, True)
        End Try
    End Sub

    ''' <summary>
    ''' For every element named strTableElementName, the dictionary path keeps only its file name
    ''' and is moved under m_strAscentPath &amp; "OcrDict\". For example, "\\c\d\eng.dic" becomes
    ''' m_strAscentPath &amp; "OcrDict\eng.dic"; an empty name is left unchanged.
    ''' </summary>
    Private Sub DictionaryPathsMakeLocal(ByRef oBatchClassXmlElement As DataElement, ByVal strTableElementName As String, ByVal strDictionaryElementName As String)
        ' Change Paths of dictionaries with local

        Try
            Dim oTableElements As List(Of DataElement) = oBatchClassXmlElement.FindAllChildElementsByName(strTableElementName)
            If oTableElements Is Nothing Then Exit Sub

            For Each oTableElement1 As DataElement In oTableElements
                Dim oTableElement As DataElement = oTableElement1

                Dim oDictionaryElement As DataElement = oTableElement.FindSingleChildElementByName(strDictionaryElementName)
                Dim strDictionaryFileName As String = ACIFileHelper.FileNameFromPath(oDictionaryElement.ElementText)

                If strDictionaryFileName <> "" Then
                    oDictionaryElement.ElementText = m_strAscentPath & "OcrDict\" & strDictionaryFileName
                End If

                oDictionaryElement = Nothing
                oTableElement = Nothing
            Next
        Catch
            Call ACIErrorString.LogError(Err.Number, , , "BatchDownload.DictionaryPathsMakeLocal", Erl(), Err.Description, True)
        End Try
    End Sub

    ''' <summary>
    ''' Any row returned by procGetBatchID means the batch exists, and eInProgressState is taken
    ''' from that row. A database error is logged and reads as "not found".
    ''' </summary>
    Private Function BatchExistInACSystem(ByRef oKdoDbACSystem As KdoDatabase, _
                                          ByVal strBatchGUID As String, _
                                          ByRef eInProgressState As InProgressStateEnum) As Boolean
        Dim bReturn As Boolean = False

        Try
            Dim oCmd As KdoCommand = oKdoDbACSystem.GetNewCommand("procGetBatchID", CommandType.cmStoredProc)

            Using kcCmd As New KcCommand(oCmd)
                Using kcParameter As New KcParameter(oCmd.AddParameter("strBatchGUID", strBatchGUID, DataTypeEnum.dbtxt, ParameterType.cmParamInput))

                    Dim rs As KdoRecordset = oCmd.OpenRecordset
                    Using kcRs As New KcRecordset(rs)
                        If Not rs.EOF Then
                            bReturn = True
                            eInProgressState = CType(rs.FieldValueShort("InProgressState"), InProgressStateEnum)
                        End If
                    End Using
                End Using
            End Using
        Catch
            Call ACIErrorString.LogError(Err.Number, , , "BatchDownload.BatchExistInACSystem", Erl(), Err.Description, True)
        End Try

        Return bReturn
    End Function

    ''' <summary>
    ''' Returns the new batch ID from InsertBatchIntoSystem, or 0 if an error was logged. Only a
    ''' positive ID marks the batch on the central server and writes the download log entry.
    ''' </summary>
    Private Function InsertBatch(ByVal strBatchGUID As String, _
                                 ByRef strLocalBatchFolder As String, _
                        Optional ByVal bReplicatedBatchExistsInSystem As Boolean = False, _
                        Optional ByVal bLockBatch As Boolean = True) As Integer

        Try
            ' Insert batch from strUnCabAscentPath into real ACSystem solution
            Dim oRemoteClient As New RemoteClient

            ' Reason why user passes strLocalBatchFolder and set inside Sub to this value
            ' real local batch folder. That's extra check, because in case you locally
            ' move batchdb\modibatchguid folder renamed as modibatchdb id when batch is inserted
            InsertBatch = oRemoteClient.InsertBatchIntoSystem(strBatchGUID, AscentInfo.StationIDRaw, _
                                                              strLocalBatchFolder, m_oInetClient.CentralSiteGUID, m_oInetClient.CentralSiteName, _
                                                              bReplicatedBatchExistsInSystem, bLockBatch)

            If InsertBatch > 0 Then
                ' Set as Downloaded on Central Server
                m_oInetClient.UpdateBatchDownloadStatus(strBatchGUID, InProgressStateEnum.BatchDownloading)

                m_oActivityLog.LogWrite(LogCodeEnum.NEW_BatchDownloaded, , oRemoteClient.BatchName, GetCurrentAciNetClientSiteName)
            End If

            ' after insert batch into system, do not use this folder... move it locally to batchdb\BatchGUID folder
            MoveTempFolderToAscentPath(strBatchGUID, strLocalBatchFolder)

        Catch
            Call ACIErrorString.LogError(Err.Number, , , "BatchDownload.InsertBatch; " + Err.Source, Erl(), Err.Description, True)
        End Try
    End Function

    ''' <summary>
    ''' Does nothing for a batch that HasBatchDownloaded reports as downloaded. Otherwise it removes
    ''' the batch folder and the image, .OCR and .PDF folders, each in its own Try, so one failure
    ''' does not stop the others.
    ''' </summary>
    Private Sub DeleteCachedBatchData(ByVal strBatchGUID As String)
        Dim lBatchID As Integer
        If HasBatchDownloaded(strBatchGUID, lBatchID) Then Exit Sub

        Dim strBatchFolder As String

        ' Delete batchdb\BatchGUID folder
        strBatchFolder = m_strAscentPath & "batchdb\" & strBatchGUID
        Try
            ' Delete batchdb\BatchGUID folder
            ACIFileHelper.RemoveDir(strBatchFolder)
        Catch
        End Try

        ' Delete ImagesX folder
        strBatchFolder = m_strAscentPath & absBatchImageFolder & HexBatchNumber(lBatchID)
        Try
            ACIFileHelper.RemoveDir(strBatchFolder)
        Catch
        End Try

        Try
            ' Delete ImagesX.OCR folder
            ACIFileHelper.RemoveDir(strBatchFolder & absAscentLocalOCR)
        Catch
        End Try

        Try
            ' Delete ImagesX.PDF folder
            ACIFileHelper.RemoveDir(strBatchFolder & absAscentLocalPDF)
        Catch
        End Try
    End Sub
#End Region

    ''Check if the current Published Batch Def (GUID) is already on RC
    Private Function HasPublishedBatchDef(ByVal strBatchDefGUID As String, ByVal oKdoDbACSystem As KdoDatabase) As Boolean
        'Detect if there's matching Published batches defined in ACSystem

        Dim oCmd As KdoCommand = oKdoDbACSystem.GetNewCommand("procHasPublishedBatchDef", CommandType.cmStoredProc)
        Dim rs As KdoRecordset
        Dim bHasPubliBatchDef As Boolean = False

        Using kcCmd As New KcCommand(oCmd)
            Using kcParameter As New KcParameter(oCmd.AddParameter("strBatchDefGUID", strBatchDefGUID, DataTypeEnum.dbtxt, ParameterType.cmParamInput))
                rs = oCmd.OpenRecordset
                Using kcRs As New KcRecordset(rs)
                    bHasPubliBatchDef = (rs.RowCount > 0)
                    rs.Close()
                End Using
            End Using
        End Using

        Return bHasPubliBatchDef
    End Function

#Region " Batch Status Management "
    ''' <summary>
    ''' Returns an empty string until GetBatch has assigned the client, so log calls made before
    ''' then still work.
    ''' </summary>
    Private Function GetCurrentAciNetClientSiteName() As String
        If m_oInetClient Is Nothing Then
            Return ""
        Else
            Return m_oInetClient.CentralSiteName
        End If
    End Function

    ''' <summary>
    ''' Always returns True when the server call does not throw; failures reach the caller as
    ''' exceptions, which the wait loop in GetBatch uses.
    ''' </summary>
    Private Function UpdateBatchDownloadStatus(ByVal strBatchGUID As String, ByVal oInprogressEnum As InProgressStateEnum) As Boolean
        m_oInetClient.UpdateBatchDownloadStatus(strBatchGUID, InProgressStateEnum.BatchDownloading)
        Return True
    End Function

#End Region
    ''' <summary>
    ''' Opens the default database and runs procDeleteBatch with lBatchID as the external batch ID;
    ''' errors are logged and not rethrown.
    ''' </summary>
    Private Sub DeleteBatchFromSystem(ByVal lBatchID)
        Try
            Dim kdo As New KdoDatabase
            Using KcDbRC As New KcDatabase(kdo)

                With kdo
                    .ActivatePassword = "<KDO_PASSWORD>"
                    .Open()
                    Dim oCmd As KdoCommand = .GetNewCommand(cm_strProcDeleteBatch, CType(0, CommandType))
                    Using kcCmd As New KcCommand(oCmd)
                        Using kcParameter As New KcParameter(oCmd.AddParameter("lExternalBatchID", lBatchID, DataTypeEnum.dbinteger, ParameterType.cmParamInput))
                            oCmd.Execute(False)
                        End Using
                    End Using
                End With
            End Using
        Catch
            Call ACIErrorString.LogError(Err.Number, , , "BatchDownload.DeleteBatchFromSystem; " + Err.Source, Erl(), Err.Description, True)
        End Try
    End Sub
End Class
