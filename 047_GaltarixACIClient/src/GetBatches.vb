' Downloads pending batches from every Central Site a network controller knows about, in two
' phases. GetBatches first polls each site for its batch list through
' InitBatchesToDownloadIfNeeded. It keeps asking the sites that have not answered until all of
' them answer, StopSynchronization is set, or AlternateSiteTimeout seconds pass, and then logs the
' connection errors it collected. The answers are kept per site GUID in
' m_oAllBatchPropertiesToDownload. GetBatchesFromSite reads them to mark completed batches,
' download new ones up to a per-site cap, clean up tracking and collect primary-site URL changes
' into NewPrimaryURLs.
Imports System.IO
Imports System.Threading
Imports Galtarix.ACIS.ACISInterface
Imports Galtarix.ACIS.Common.CommonConst
Imports Galtarix.ACIS.Internals
Imports Galtarix.ACIS.Kfl.Interop
Imports Galtarix.ACIS.Remote
Imports Galtarix.AC.RENLETEC
Imports Galtarix.ACIS.Internals.Constants
Imports Galtarix.ACIS.ACISTranslation

Friend Class GetBatches

    Private Const THIS_FILE As String = "GetBatches"

#Region "Declarations (Members)"
    Private m_oActivityLog As clsACIActivityLog
    Private m_oOps As AbsDB.AbsOpsSession
    Private m_oKdoDb As IKdoLib.KdoDatabase
    Private m_oNewPrimarySites As ACIProperties
    ''' <summary>
    ''' Lowercased primary URL taken at the start of GetBatches; UpdateListOfNewPrimarySites
    ''' compares slash-terminated old primary URLs against it.
    ''' </summary>
    Private m_strCurrentPrimaryURL As String
    Private m_bStopSynchronization As Boolean
    ''' <summary>
    ''' Filled by InitBatchesToDownloadIfNeeded with one entry per answering site GUID, each holding
    ''' CompletedBatches, BatchesToDownload and OldPrimaryCentralSites; it stays Nothing if no site
    ''' answered, and then GetBatchesFromSite skips every site.
    ''' </summary>
    Private m_oAllBatchPropertiesToDownload As ACIProperties 'ACIS.ACISInterface.ACIProperties is IACIProperties
    Private m_lFindAltSiteTimeout As Integer
    Private m_lBatchUploadTimeout As Integer 'Milliseconds
#End Region

#Region "Class Members"
    Private m_oLockerObj As New Object
    ''' <summary>
    ''' Read and written under m_oLockerObj so a value set from another thread reaches the loops,
    ''' which check it between sites, error entries and batches and return early with True.
    ''' </summary>
    Public Property StopSynchronization() As Boolean
        Get
            Dim rtn As Boolean
            SyncLock m_oLockerObj
                rtn = m_bStopSynchronization
            End SyncLock
            Return rtn
        End Get
        Set(ByVal value As Boolean)
            SyncLock m_oLockerObj
                m_bStopSynchronization = value
            End SyncLock
        End Set
    End Property

    ' This list contains the new primary site URLs that need to be updated in the INI file.
    Public ReadOnly Property NewPrimaryURLs() As ACIProperties
        Get
            ' Created on first access, so callers get an empty list rather than Nothing when no
            ' primary site change was found.
            If m_oNewPrimarySites Is Nothing Then
                m_oNewPrimarySites = New ACIProperties
            End If
            Return m_oNewPrimarySites
        End Get
    End Property

    Private ReadOnly Property AlternateSiteTimeout() As Integer
        Get
            Try
                ' Zero means not yet read; the value comes from ACConfig with 270 passed in and is
                ' compared against elapsed seconds in GetBatches. If configuration yields 0 or
                ' throws, the next access tries again.
                If m_lFindAltSiteTimeout = 0 Then
                    Dim oACConfig As New ACConfig
                    oACConfig.Init()
                    m_lFindAltSiteTimeout = oACConfig.GetAltSiteTimeout(270)
                End If

            Catch ex As Exception
                ACIErrorString.LogError(Err.Number, , , IIf(Err.Source <> "", Err.Source, "AlternateSiteTimeout"), , Err.Description, False)
            End Try

            Return m_lFindAltSiteTimeout
        End Get
    End Property

#End Region

#Region "Methods"

    Public Function GetBatches(ByVal oOpsSession As AbsDB.AbsOpsSession, ByVal oKdoDbACSystem As IKdoLib.KdoDatabase, ByVal oActivityLog As clsACIActivityLog, ByVal oNetWorkController As ACINetClientController) As Boolean
        Dim i As Integer
        Try
            m_oActivityLog = oActivityLog
            m_oKdoDb = oKdoDbACSystem
            m_oOps = oOpsSession

            m_strCurrentPrimaryURL = LCase(oNetWorkController.PrimaryURL)

            ' Keyed by CentralSiteGUID so InitBatchesToDownloadIfNeeded can remove a site by GUID
            ' once it answers; sites that throw or return Nothing stay in and are asked again on
            ' the next pass.
            Dim oTimeoutContacts As New Microsoft.VisualBasic.Collection 'To keep track of timeout contacts and the first time timeout occurred.
            Dim oSitesWithErrors As New ACIProperties ' This list maintains the list of CentralSites that has failed to connect.
            Dim oAciNetClient As ACINetClient

            For Each oAciNetClient In oNetWorkController.GetAciNetClients
                oTimeoutContacts.Add(oAciNetClient, oAciNetClient.CentralSiteGUID)
            Next
            Dim dtFirstTimeTimeoutOccurred As DateTime
            ' Taken once before the loop, so the timeout bounds the total polling time for all
            ' sites, not the time per site. Example: with 270 seconds, the loop ends after the
            ' first pass that finishes past 270 seconds with sites still unanswered.
            dtFirstTimeTimeoutOccurred = Now

            'Go through the list of Central Sites collection from which we need to download batches from. 
            While oTimeoutContacts.Count > 0
                If StopSynchronization Then Return True ' Application exits
                Call InitBatchesToDownloadIfNeeded(oTimeoutContacts, oSitesWithErrors)
                If oTimeoutContacts.Count > 0 Then
                    If DateDiff(DateInterval.Second, dtFirstTimeTimeoutOccurred, Now) > AlternateSiteTimeout Then Exit While
                End If
            End While

            'Display error messages now.
            Dim oProperty As ACIProperties
            Dim errDescription As String
            Dim errNumber As Integer
            Dim errErl As Integer
            Dim errClientName As String
            Dim errSource As String
            ' Errors are reported only after polling ends, and entries are never removed, so a
            ' site that failed once and answered on a later pass is still reported here.
            If oSitesWithErrors.Count > 0 Then
                For i = 0 To oSitesWithErrors.Count - 1
                    If StopSynchronization Then Return True
                    oProperty = CType(oSitesWithErrors.GetValue(i), ACIProperties)
                    errNumber = oProperty("Number")
                    errDescription = oProperty("Description")
                    errErl = oProperty("Erl")
                    errClientName = oProperty("CSSiteName")
                    errSource = oProperty("Source")
                    m_oActivityLog.LogWriteString(4923, errDescription, errClientName)
                    ACIErrorString.LogError(errNumber, , , errSource, errErl, errDescription, False)
                Next
            End If

            'Start processing batch. First get completed batches, then download new batches.
            Dim lInt As Integer = 0
            Dim oNetclient As ACINetClient
            ' Sites are processed in controller order; a False from GetBatchesFromSite, meaning
            ' the batch cap was hit with downloads left, returns False at once and skips the
            ' remaining sites.
            For Each oNetclient In oNetWorkController.GetAciNetClients
                If StopSynchronization Then Return True
                If GetBatchesFromSite(oNetclient, ACIClientGlobal.RSATaskNumBatches) = False Then
                    Return False
                End If
            Next

        Catch ex As Exception
            ' Any exception in the two phases is logged here and the function still returns True.
            m_oActivityLog.StatusWrite(4929, Err.Description)
            ACIErrorString.LogError(Err.Number, , , "GetBatches.GetBatches", Erl(), Err.Description, True)
        End Try
        Return True

    End Function

    'This function asks every Central Site that has not answered yet for its list of batches to download.
    'The sites that answered are removed from the collection, the sites that failed are added to the error list.
    Private Sub InitBatchesToDownloadIfNeeded(ByRef oIncompleteConnections As Microsoft.VisualBasic.Collection, ByRef oCSsWithConnErrors As ACIProperties)
        Dim strCentralSiteName As String = ""

        For Each oAciNetClient As ACINetClient In oIncompleteConnections 'The collection of Central Sites to retrieve batchs from
            Try
                ' Set before the network call so the error entry below names the site that failed.
                strCentralSiteName = oAciNetClient.CentralSiteName
                m_oActivityLog.StatusWrite(30029, oAciNetClient.URL)
                ' A Nothing result is not treated as an error: the site stays in
                ' oIncompleteConnections and is polled again on the next pass.
                Dim oBatchesToDownload As ACIProperties = CType(oAciNetClient.GetBatchesToDownload, ACIProperties)
                If oBatchesToDownload Is Nothing = False Then
                    If m_oAllBatchPropertiesToDownload Is Nothing Then
                        m_oAllBatchPropertiesToDownload = New ACIProperties
                    End If
                    m_oAllBatchPropertiesToDownload.AddAciProperties(oAciNetClient.CentralSiteGUID, oBatchesToDownload)
                    oIncompleteConnections.Remove(oAciNetClient.CentralSiteGUID)
                End If

            Catch ex As Exception

                ' Authentication failures are logged at once, and are also queued for the summary
                ' in GetBatches.
                If WebExceptionCodes.IsAuthenticationWebException(oAciNetClient.LastHttpError) Then
                    ACIErrorString.LogError(Err.Number, , , "GetBatches.InitBatchesToDownloadIfNeeded", Erl(), Err.Description, True)
                End If

                Dim oErrProperty As New ACIProperties
                'Keep track of errors for display in the end.
                oErrProperty.AddInt32("Number", Err.Number)
                oErrProperty.AddString("Description", Err.Description)
                oErrProperty.AddInt32("Erl", Erl())
                oErrProperty.AddString("CSSiteName", strCentralSiteName)
                oErrProperty.AddString("Source", "GetBatches.InitBatchesToDownloadIfNeeded")
                ' Keyed by site GUID; the Number, Description, Erl, CSSiteName and Source fields
                ' are the ones GetBatches reads back.
                oCSsWithConnErrors.AddAciProperties(oAciNetClient.CentralSiteGUID, oErrProperty)

            End Try
        Next

    End Sub

    Private Function GetBatchesFromSite(ByVal oInetClient As ACINetClient, ByVal nMaxBatchesToDownload As Integer) As Boolean
        Try
            ' A site that never answered during polling has no entry and counts as done, so the
            ' function returns True.
            If m_oAllBatchPropertiesToDownload Is Nothing OrElse Not m_oAllBatchPropertiesToDownload.ContainsKey(oInetClient.CentralSiteGUID) Then
                Return True
            End If

            m_oActivityLog.StatusWrite(30029, oInetClient.URL)
            Dim oNetClntBatchProperties As ACIProperties = m_oAllBatchPropertiesToDownload.Item(oInetClient.CentralSiteGUID)

            Dim bSrvREQ_UpdateBatchesTransfered As Boolean = True
            Using oTidClass As New clsACITid
                ' When this site has more completed TIDs than RSAUpdateTransferThreshold, marking
                ' completed batches is skipped for this run.
                If oTidClass.GetCountOfCompletedTIDs(oInetClient.CentralSiteGUID) > ACIClientGlobal.RSAUpdateTransferThreshold Then
                    bSrvREQ_UpdateBatchesTransfered = False
                End If
            End Using

            If bSrvREQ_UpdateBatchesTransfered Then
                'Cleanup Completed batches. Note: The batch resources need to be cleaned up before downloading batches.
                UpdateCompletedBatches(oNetClntBatchProperties("CompletedBatches"))
            End If

            Dim iBatchesDownloaded As Integer = 0
            Dim oBatchesToDownload As ACIProperties = oNetClntBatchProperties("BatchesToDownload")
            Dim bErrorCounter As Boolean = False

            Dim bBatchDownloadsRemaining As Boolean = False

            'Get batches
            If oBatchesToDownload.Count > 0 Then
                While oBatchesToDownload.Count > 0
                    ' Only successful downloads count toward nMaxBatchesToDownload, and a failed
                    ' batch is still removed. Example: cap 5 with 8 queued, all succeeding: five
                    ' are fetched, the flag is set and the function returns False. If
                    ' bErrorCounter is True when an iteration starts, the loop ends without
                    ' setting the flag.
                    If iBatchesDownloaded >= nMaxBatchesToDownload Then
                        bBatchDownloadsRemaining = True
                        Exit While
                    Else
                        If bErrorCounter = True Then
                            Exit While
                        End If
                    End If
                    ' Always takes the first key, and removes it after the attempt whatever the
                    ' result, so each queued batch is tried at most once per call.
                    Dim strTid As String = oBatchesToDownload.GetKey(0).ToLower()
                    Dim batchProperties As ACIProperties = oBatchesToDownload.Item(strTid)

                    Dim oBatch As New BatchDownload
                    If oBatch.GetBatch(strTid, batchProperties, m_oKdoDb, oInetClient, m_oActivityLog, bErrorCounter) = True Then
                        iBatchesDownloaded += 1
                    End If
                    oBatchesToDownload.Remove(strTid)
                    ' Lets queued window messages run between batches before the stop flag is
                    ' checked.
                    System.Windows.Forms.Application.DoEvents()
                    If StopSynchronization Then
                        Exit While
                    End If
                End While
            End If

            ' Runs even when the loop stopped early because of the cap, an error or a stop
            ' request.
            Using oTrak As New clsACITracking
                oTrak.CleanupBatchTIDs(m_oOps, m_oActivityLog, oInetClient)
            End Using

            m_oActivityLog.StatusWrite(30030, "")

            'We will check if there are new primary sites to register. If we download  batches successfully, there might be new or updated Primary Sites info.
            Dim oPrimaryURLs As ACIProperties = oNetClntBatchProperties.Item("OldPrimaryCentralSites")
            If oPrimaryURLs Is Nothing = False Then
                If oPrimaryURLs.Count > 0 Then
                    Call UpdateListOfNewPrimarySites(oPrimaryURLs, oInetClient.URL)
                End If
            End If

            ' False only when the cap stopped downloads with batches still queued; exceptions are
            ' logged and return True, so GetBatches moves on to the next site.
            Return Not bBatchDownloadsRemaining
        Catch ex As Exception
            m_oActivityLog.StatusWrite(4929, ex.Message)
            ACIErrorString.LogException(ex, "GetBatches.GetBatchesFromSite", 0, False)
            Return True
        End Try

    End Function

    'This function takes in the list of batches that has been completely processed and marks them as completed.
    Private Sub UpdateCompletedBatches(ByRef oCompletedBatches As ACIProperties)
        Try
            ' Go through the list of batches and Mark them as Finished / Completed.

            'First try ONE call to DB

            Dim bTryTraditionalUpdate As Boolean = False

            ' The bulk call marks all keys at once; if it throws, or bulk mode is off, each TID is
            ' marked one by one in index order.
            If ACIClientGlobal.RSABulkUpdateForCompletedBatches Then

                Try
                    Using oTil As New clsACITid

                        oTil.SetBatchCompleted(oCompletedBatches.Keys)

                    End Using

                Catch exTrySingleUpdate As Exception

                    bTryTraditionalUpdate = True

                End Try

            Else
                bTryTraditionalUpdate = True

            End If

            If bTryTraditionalUpdate Then

                Dim strTid As String
                Dim index As Integer
                Using oTil As New clsACITid
                    For index = 0 To oCompletedBatches.Count - 1
                        strTid = oCompletedBatches.GetKey(index)
                        ' Update the TID state
                        oTil.SetBatchCompleted(strTid)  'TIL.STATE_BATCH_FINISHED
                    Next
                End Using

            End If

        Catch ex As Exception
            m_oActivityLog.StatusWrite(4929, Err.Description)
            ACIErrorString.LogError(Err.Number, , , "GetBatches.UpdateDownloadedBatches", Erl(), Err.Description, False)
        End Try
    End Sub

    Private Sub UpdateListOfNewPrimarySites(ByVal oPrimaryURLs As ACIProperties, ByVal strCurrentURL As String)
        Try
            Dim fInX As Integer
            Dim strOldPrimaryURL As String
            Dim strCurrentPrimaryURL As String

            For fInX = 0 To oPrimaryURLs.Count - 1
                strOldPrimaryURL = LCase(CStr(oPrimaryURLs.GetValue(fInX)))
                strCurrentPrimaryURL = LCase(strCurrentURL)
                'Add a "/" before comparison.
                If InStrRev(strOldPrimaryURL, "/") <> Len(strOldPrimaryURL) Then strOldPrimaryURL = strOldPrimaryURL & "/"
                ' A URL is recorded only when an old primary listed by this site matches the
                ' client's current primary and this site's URL differs from it; the site URL is
                ' stored in its original case as both key and value.
                If strOldPrimaryURL = m_strCurrentPrimaryURL Then
                    If strOldPrimaryURL <> strCurrentPrimaryURL Then
                        'NewPrimaryURLs is to change the primary site on the client and perform nec change.
                        NewPrimaryURLs.AddString(strCurrentURL, strCurrentURL)
                    End If
                End If
            Next
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, , , "GetBatches.UpdateListOfNewPrimarySites", Erl(), Err.Description, False)
        End Try

    End Sub

#End Region

End Class
