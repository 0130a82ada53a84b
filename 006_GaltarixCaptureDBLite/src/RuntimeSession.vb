Option Explicit On

Imports Galtarix.AbsDB
Imports Galtarix.Capture.SDK.CustomModule
Imports Galtarix.AscentCapture.BatchNotification
Imports Galtarix.DBCopy

''' <summary>
''' Implements the <see cref="IRuntimeSession"/> interface: the operational session of a logged-in
''' custom module. It creates, opens and lists the batches of the module's process through the ops
''' session of the login, raises BatchAvailable when a batch waits for the process, and the session
''' time-out of the idle monitor.
''' </summary>
Public Class RuntimeSession
    Implements IRuntimeSession

    Private Const THIS_FILE As String = "RuntimeSession"
    ' Milliseconds between two looks of the batch notifier at the process's queue.
    Private Const cm_nNotifierPollInterval As Integer = 1000

    Public Event BatchAvailable As IRuntimeSession.BatchAvailableEventHandler Implements IRuntimeSession.BatchAvailable
    Public Event OnSessionTimeOut As TimeoutEventHandler(Of TimeoutEventArg) Implements IRuntimeSession.OnSessionTimeOut

    Private ReadOnly m_strRtssUniqueId As String
    ''' <summary>
    ''' GetOpsSession throws the logged-out error while this is Nothing. Dispose sets it to Nothing,
    ''' so afterwards every member that goes through GetOpsSession reports the session as logged
    ''' out.
    ''' </summary>
    Private m_oOpsSession As AbsOpsSession
    ''' <summary>
    ''' Read by processIdValid, InitBatchNotifier, ScanEnabled and NextBatchFilteredGet. It stays 0
    ''' until the ProcessID setter runs, and while it is 0 processIdValid rejects every id.
    ''' </summary>
    Private m_nProcessID As Integer
    Private m_strUniqueID As String
    ''' <summary>
    ''' The one non-child batch this session holds; SetBatchLocked and ClearBatchedLocked keep it.
    ''' </summary>
    Private m_oLockedBatch As Batch
    Private m_oChildBatchLocked As Batch
    ''' <summary>
    ''' Empty means no batch-field filter. Only SetBatchFilter changes it, and only after the XML
    ''' has parsed.
    ''' </summary>
    Private m_strBatchFilter As String = ""
    Private m_strImportExportLog As String = ""
    ''' <summary>
    ''' WithEvents attaches the BatchAvailable relay handler on assignment. Dispose sets it to
    ''' Nothing, which detaches that handler.
    ''' </summary>
    Private WithEvents m_oBatchNotifier As BatchNotifier
    ''' <summary>
    ''' WithEvents ties its OnSessionTimeOut to the relay handler; AssignHandler and
    ''' InitMonitorProcess work on this instance.
    ''' </summary>
    Private WithEvents m_oMonitor As MonitorMgr
    Private ReadOnly m_oDbXmlConverter As DbXmlConverter = New DbXmlConverter()
    ''' <summary>
    ''' Stays Nothing until the first read of SetupDatabase; Dispose closes it.
    ''' </summary>
    Private m_oSetupDatabase As Galtarix.IKdoLib.KdoDatabase
    Private disposedValue As Boolean = False

    ''' <summary>
    ''' Only the id is stored here. The ops session and the process id arrive later through the
    ''' OpsSession and ProcessID setters.
    ''' </summary>
    Friend Sub New(ByVal strRtssUniqueId As String)
        m_strRtssUniqueId = strRtssUniqueId
    End Sub

#Region "Friend members"
    ''' <summary>The ops session of the login; set on the first read of Login2.RuntimeSession.</summary>
    Friend Property OpsSession() As AbsOpsSession
        Get
            Return m_oOpsSession
        End Get
        Set(ByVal Value As AbsOpsSession)
            m_oOpsSession = Value
        End Set
    End Property

    Friend WriteOnly Property UniqueID() As String
        Set(ByVal Value As String)
            m_strUniqueID = Value
        End Set
    End Property

    Friend ReadOnly Property BatchNotifier() As BatchNotifier
        Get
            Return m_oBatchNotifier
        End Get
    End Property

    ''' <summary>
    ''' The XML export and import engine of the batches (052's Galtarix.DBCopy.DbXmlConverter); it is
    ''' made when 052 is in the build.
    ''' </summary>
    Friend ReadOnly Property DbXmlConverter() As DbXmlConverter
        Get
            Return m_oDbXmlConverter
        End Get
    End Property

    ''' <summary>The database of the published batch classes, which the setup trees read.</summary>
    Friend ReadOnly Property SetupDatabase() As Galtarix.IKdoLib.KdoDatabase
        Get
            ' Lazy open: the first read creates and opens the database, and later reads reuse the
            ' open instance until Dispose closes it.
            If m_oSetupDatabase Is Nothing Then
                m_oSetupDatabase = New Galtarix.IKdoLib.KdoDatabaseClass()
                m_oSetupDatabase.Open()
            End If
            Return m_oSetupDatabase
        End Get
    End Property

    ''' <summary>The child batch that the open batch spawned, while it is open.</summary>
    Friend ReadOnly Property ChildBatchLocked() As Batch
        Get
            Return m_oChildBatchLocked
        End Get
    End Property

    ''' <summary>A number for a document that no other document of the installation has.</summary>
    Friend Function GenerateUniqueDocID() As Long
        ' Goes through SetupDatabase, so the first id request also opens the database.
        Return SetupDatabase.GetNextSharedAutoNumber(Galtarix.IKdoLib.AutoNumberType.ACS)
    End Function

    ''' <summary>Starts watching the process's queue for batches.</summary>
    Friend Sub InitBatchNotifier()
        m_oBatchNotifier = New BatchNotifier()
        ' The process id is read when this runs, so ProcessID must be set first. Changing
        ' ProcessID later does not change the queue the notifier watches.
        m_oBatchNotifier.EnableBatchNotificationEvents(m_nProcessID, cm_nNotifierPollInterval)
    End Sub

    ''' <summary>Starts the idle monitor: after nTimeOutSeconds without input the session times out.</summary>
    Friend Sub InitMonitorProcess(ByVal nTimeOutSeconds As Integer)
        ' The monitor is made once. A later call restarts the same monitor with the new time-out.
        If m_oMonitor Is Nothing Then m_oMonitor = New MonitorMgr()
        m_oMonitor.StartMonitor(nTimeOutSeconds)
    End Sub

    ''' <summary>Only one batch may be open (locked) in a session at a time.</summary>
    Friend Sub SetBatchLocked(ByVal oBatch As Batch)
        ' Spawned child batches bypass the single-lock rule. They go into their own slot,
        ' replacing any earlier child.
        If oBatch.IsSpawnedChildBatch Then
            m_oChildBatchLocked = oBatch
            Return
        End If
        ' Locking the batch already held again is allowed. Locking a different batch while one is
        ' held throws.
        If m_oLockedBatch IsNot Nothing AndAlso m_oLockedBatch IsNot oBatch Then
            Throw New InvalidOperationException(GetMessage(KfxDbError.KfxDbOnlyOneBatchMayBeLocked), KfxDbError.KfxDbOnlyOneBatchMayBeLocked)
        End If
        m_oLockedBatch = oBatch
    End Sub

    Friend Sub ClearBatchedLocked(ByVal oBatch As Batch)
        ' Matches by reference, so a batch that holds neither slot leaves both unchanged.
        If m_oLockedBatch Is oBatch Then m_oLockedBatch = Nothing
        If m_oChildBatchLocked Is oBatch Then m_oChildBatchLocked = Nothing
    End Sub

    ''' <summary>A batch may be opened or made only for the process of this session.</summary>
    Friend Sub processIdValid(ByVal nProcessID As Integer)
        ' Example: with session process 5, a request for 5 passes, while 6, 0 or -1 throw. When
        ' the session's process id is still 0, every request fails.
        If nProcessID <= 0 OrElse nProcessID <> m_nProcessID Then
            Throw New InvalidArgumentException(GetMessage(KfxDbError.KfxDbInvalidProcessId), KfxDbError.KfxDbInvalidProcessId)
        End If
    End Sub
#End Region

#Region "Properties"
    Public WriteOnly Property ImportExportLog() As String Implements IRuntimeSession.ImportExportLog
        Set(ByVal Value As String)
            m_strImportExportLog = Value
        End Set
    End Property

    Public ReadOnly Property PublishedBatchClassCollection(Optional ByVal bUserFilter As Boolean = True) As IPublishedBatchClassCollection Implements IRuntimeSession.PublishedBatchClassCollection
        Get
            ' Each read builds and refreshes a new collection, so two reads query the database
            ' twice and return separate snapshots.
            Dim oCollection As New PublishedBatchClassCollection()
            oCollection.RuntimeSession = Me
            oCollection.Refresh(bUserFilter)
            Return oCollection
        End Get
    End Property

    Public Function BatchCollection(Optional ByVal eFilterOptions As KfxDbFilter = 0, Optional ByVal nProcessID As Integer = 0, Optional ByVal eStates As KfxDbState = 0, Optional ByVal bUserFilter As Boolean = True) As IBatchCollection Implements IRuntimeSession.get_BatchCollection
        ' Every call returns a fresh collection; the zero defaults go unchanged to
        ' BatchCollection.Refresh.
        Dim oCollection As New BatchCollection(Me)
        oCollection.Refresh(eFilterOptions, nProcessID, eStates, bUserFilter)
        Return oCollection
    End Function

    Public Function BatchCollectionFiltered(Optional ByVal bUserFilter As Boolean = True) As IBatchCollection Implements IRuntimeSession.get_BatchCollectionFiltered
        Dim oCollection As New BatchCollection(Me)
        ' Uses the filter stored at the time of the call; "" if SetBatchFilter never stored one.
        oCollection.RefreshFiltered(m_strBatchFilter, bUserFilter)
        Return oCollection
    End Function

    Public Function BatchFieldNamesCollection(Optional ByVal bUserFilter As Boolean = True) As IBatchFieldNamesCollection Implements IRuntimeSession.get_BatchFieldNamesCollection
        Dim oCollection As New BatchFieldNamesCollection(Me)
        oCollection.Refresh(bUserFilter)
        Return oCollection
    End Function

    Public Function BatchFieldValuesCollection(ByVal strBatchFieldName As String) As IBatchFieldValuesCollection Implements IRuntimeSession.get_BatchFieldValuesCollection
        Dim oCollection As New BatchFieldValuesCollection(Me)
        oCollection.Refresh(strBatchFieldName)
        Return oCollection
    End Function

    Public ReadOnly Property ProcessCollection() As IProcessCollection Implements IRuntimeSession.ProcessCollection
        Get
            Dim oCollection As New ProcessCollection()
            oCollection.RuntimeSession = Me
            oCollection.Refresh()
            Return oCollection
        End Get
    End Property

    ''' <summary>Scanning is licensed to the scan process itself; any other process licenses the pages it adds.</summary>
    Public ReadOnly Property ScanEnabled() As Boolean Implements IRuntimeSession.ScanEnabled
        Get
            ' True only for the scan process; False for every other process id, including 0 before
            ' ProcessID is set.
            Return m_nProcessID = KfxDbProcessId.KfxDbProcessScan
        End Get
    End Property

    Public ReadOnly Property InstallPath() As String Implements IRuntimeSession.InstallPath
        Get
            Return Registry.GetAscentExePath()
        End Get
    End Property

    Public ReadOnly Property StationID() As String Implements IRuntimeSession.StationID
        Get
            ' The string passed to GetOpsSession names this member in the logged-out message; the
            ' same holds for UserID and UserName.
            Return GetOpsSession("RuntimeSession.StationID").StationID
        End Get
    End Property

    Public ReadOnly Property UserID() As String Implements IRuntimeSession.UserID
        Get
            Return GetOpsSession("RuntimeSession.UserID").UserID
        End Get
    End Property

    Public ReadOnly Property UserName() As String Implements IRuntimeSession.UserName
        Get
            Return GetOpsSession("RuntimeSession.UserName").UserName
        End Get
    End Property

    Public ReadOnly Property ServicePackVersion() As Short Implements IRuntimeSession.ServicePackVersion
        Get
            ' Always 0.
            Return 0
        End Get
    End Property

    Public Property ProcessID() As Integer Implements IRuntimeSession.ProcessID
        Get
            Return m_nProcessID
        End Get
        Set(ByVal Value As Integer)
            m_nProcessID = Value
        End Set
    End Property
#End Region

#Region "Batches"
    Public Function BatchCreate(ByVal strBatchClassName As String, ByVal strBatchName As String, ByVal nProcessID As Integer) As IBatch Implements IRuntimeSession.BatchCreate
        Return BatchCreate2(strBatchClassName, strBatchName, nProcessID)
    End Function

    Public Function BatchCreate2(ByVal strBatchClassName As String, ByVal strBatchName As String, ByVal nProcessID As Integer, Optional ByVal strGUID As String = Nothing) As IBatch Implements IRuntimeSession.BatchCreate2
        Utility.ValidateGuid(strGUID)
        ' The class is resolved with user filter False, so the class name is found without the
        ' user filter.
        Dim oBatchDef As AbsBatchDef = GetOpsSession("RuntimeSession.BatchCreate").GetPublishedBatchDefs(False).GetPublishedBatchDef(strBatchClassName)
        Dim oBatch As New Batch()
        ' The session is assigned before BatchCreate so the new batch can reach this session
        ' during creation.
        oBatch.RuntimeSession = Me
        oBatch.BatchCreate(oBatchDef, strBatchName, nProcessID, strGUID)
        Return oBatch
    End Function

    ''' <summary>Locks the next batch of the queue; Nothing when none waits.</summary>
    Public Function NextBatchGet(ByVal nRequestingProcessId As Integer, Optional ByVal eFilterOptions As KfxDbFilter = KfxDbFilter.KfxDbFilterOnProcess Or KfxDbFilter.KfxDbFilterOnStates Or KfxDbFilter.KfxDbSortOnPriorityDescending, Optional ByVal eStates As KfxDbState = KfxDbState.KfxDbBatchReady) As IBatch Implements IRuntimeSession.NextBatchGet
        ' The id is checked before any database query.
        processIdValid(nRequestingProcessId)
        ' An empty filter string means no batch-field filter applies.
        Return LockNext(nRequestingProcessId, eFilterOptions, eStates, "")
    End Function

    Public Function NextBatchFilteredGet() As IBatch Implements IRuntimeSession.NextBatchFilteredGet
        ' Uses the session's own process id and stored filter, with ready batches taken in
        ' descending priority.
        Return LockNext(m_nProcessID, KfxDbFilter.KfxDbFilterOnProcess Or KfxDbFilter.KfxDbFilterOnStates Or KfxDbFilter.KfxDbSortOnPriorityDescending, KfxDbState.KfxDbBatchReady, m_strBatchFilter)
    End Function

    Private Function LockNext(ByVal nProcessID As Integer, ByVal eFilterOptions As KfxDbFilter, ByVal eStates As KfxDbState, ByVal strFilter As String) As IBatch
        ' Called only for its logged-out check; the returned session is not used.
        GetOpsSession("RuntimeSession.NextBatchGet")
        Dim oBatch As New Batch()
        oBatch.RuntimeSession = Me
        oBatch.NextBatchOpen(nProcessID, eFilterOptions, eStates, strFilter)
        ' A BatchId of 0 after NextBatchOpen means no batch matched, and the caller gets Nothing.
        If oBatch.BatchId = 0 Then Return Nothing
        Return oBatch
    End Function

    Public Function BatchOpen(ByVal nBatchID As Integer, ByVal nRequestingProcessId As Integer) As IBatch Implements IRuntimeSession.BatchOpen
        processIdValid(nRequestingProcessId)
        GetOpsSession("RuntimeSession.BatchOpen")
        Dim oBatch As New Batch()
        oBatch.RuntimeSession = Me
        oBatch.OpenBatchWithID(nBatchID, nRequestingProcessId)
        ' Same check as LockNext: a BatchId of 0 after the open returns Nothing.
        If oBatch.BatchId = 0 Then Return Nothing
        Return oBatch
    End Function

    ''' <summary>
    ''' Sets the batch filter of NextBatchFilteredGet and BatchCollectionFiltered: an XML document
    ''' whose BatchField elements (Name and Value attributes) a batch must all match. "" clears it.
    ''' </summary>
    Public Function SetBatchFilter(ByVal strFilterStringXML As String) As Boolean Implements IRuntimeSession.SetBatchFilter
        ' Only well-formedness is checked; the BatchField elements are not inspected. Example:
        ' "<Filter><BatchField Name='A' Value='1'/></Filter>" is stored, while "<Filter>" returns
        ' False and keeps the previous filter.
        If Not String.IsNullOrEmpty(strFilterStringXML) Then
            Dim oFilter As New Xml.XmlDocument()
            Try
                oFilter.LoadXml(strFilterStringXML)
            Catch ex As Xml.XmlException
                Return False
            End Try
        End If
        ' Nothing is stored as "", so passing Nothing clears the filter just as "" does.
        m_strBatchFilter = If(strFilterStringXML, "")
        Return True
    End Function

    Public Function CanFilterOnBatchField() As Boolean Implements IRuntimeSession.CanFilterOnBatchField
        ' Always True.
        Return True
    End Function
#End Region

#Region "Logging and folders"
    Public Function KfxLogging(ByVal bEnabled As Boolean, ByVal strOptions As String) As Boolean Implements IRuntimeSession.KfxLogging
        ' Always False, and the logging state does not change.
        Return False
    End Function

    Public Function CustomDataFolder(ByRef strModuleID As String) As String Implements IRuntimeSession.CustomDataFolder
        ' strModuleID is appended as given under the "Custom\" folder of the server path; it is
        ' passed ByRef but left unchanged.
        Return Registry.PathFix(RENLETEC.Configuration.AscentInfo.ServerPath) & "Custom\" & strModuleID
    End Function

    Public Sub LogMonitoringMessage(ByVal strMessage As String) Implements IRuntimeSession.LogMonitoringMessage
        ' Trace.WriteLine passes the message to the configured trace listeners.
        Trace.WriteLine(strMessage)
    End Sub

    ''' <summary>The window that the idle monitor tells about the time-out.</summary>
    Public Sub AssignHandler(ByVal hWnd As IntPtr) Implements IRuntimeSession.AssignHandler
        ' Before InitMonitorProcess has run, there is no monitor and the handle is ignored.
        If m_oMonitor IsNot Nothing Then m_oMonitor.AssignHandle(hWnd)
    End Sub
#End Region

#Region "Events"
    Private Sub m_oBatchNotifier_BatchAvailableEventHandler() Handles m_oBatchNotifier.BatchAvailableEventHandler
        ' Relays each notifier signal as this session's BatchAvailable.
        RaiseEvent BatchAvailable()
    End Sub

    Private Sub m_oMonitor_OnSessionTimeOut(ByVal e As TimeoutEventArg) Handles m_oMonitor.OnSessionTimeOut
        ' Passes the monitor's argument on unchanged.
        RaiseEvent OnSessionTimeOut(e)
    End Sub
#End Region

    Private Function GetOpsSession(ByVal strFunction As String) As AbsOpsSession
        If m_oOpsSession Is Nothing Then
            ' The message resource is used as a format string with the calling member's name as
            ' its argument.
            Throw New InvalidOperationException(String.Format(GetMessage(KfxDbError.KfxDbAlreadyLoggedOut), strFunction), KfxDbError.KfxDbAlreadyLoggedOut)
        End If
        Return m_oOpsSession
    End Function

    Private Shared Function GetMessage(ByVal eError As KfxDbError) As String
        ' CStr of the enum gives its numeric value, so the resource key is "str" followed by that
        ' number. A missing resource makes GetString return Nothing.
        Return My.Resources.ResourceManager.GetString("str" & CStr(eError))
    End Function

#Region "IDisposable Support"
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' A repeat call does nothing. With disposing True, the notifier is disabled, the setup
        ' database closed and the monitor ended and disposed, in that order. The locked batch and
        ' the ops session are cleared in either case.
        If Not Me.disposedValue Then
            If disposing Then
                If m_oBatchNotifier IsNot Nothing Then
                    m_oBatchNotifier.DisableBatchNotificationEvents()
                    m_oBatchNotifier = Nothing
                End If
                If m_oSetupDatabase IsNot Nothing Then
                    m_oSetupDatabase.Close()
                    m_oSetupDatabase = Nothing
                End If
                If m_oMonitor IsNot Nothing Then
                    m_oMonitor.EndMonitor()
                    m_oMonitor.Dispose()
                    m_oMonitor = Nothing
                End If
            End If
            m_oLockedBatch = Nothing
            m_oOpsSession = Nothing
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
