Imports Galtarix.Documentum.ConnectorInterface
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.TAPCommon.TAPEncryption
Imports Galtarix.Documentum.Connector
Imports Galtarix.ReleaseLib


''' <summary>
''' Releases one captured document into a repository through an IConnector. VerifyLogin loads stored
''' credentials and sets the connector. ReleaseDoc then creates a scratch working folder and reads
''' custom properties and index values into private fields. From those fields it resolves or creates
''' the target folder path, builds a backend document from index values and image, non-image and OCR
''' files, and then creates or versions the repository object before promotion, lifecycle, workflow
''' and distribution. The option readers share results only through those fields, so they must run
''' before CreateDocument. Transient repository errors are retried with a 100 ms pause and a fresh
''' login until 50 failures, and the working folder is deleted whatever the outcome.
''' </summary>
Public Class Release

#Region " Member Variables and CTOR "

    'Variables and objects
    Private _releaseData As IReleaseDataNet
    ''' <summary>
    ''' Stays Nothing until VerifyLogin succeeds, and is replaced by a fresh connector after every
    ''' re-login in the retry loops, so callers must not hold on to an earlier instance.
    ''' </summary>
    Private _connector As IConnector
    Private _login As Login
    Private _crypto As AscentDataCrypto
    ''' <summary>
    ''' Unique subfolder created under the release data's image file path for each ReleaseDoc call;
    ''' all copied images, PDFs and text files land here, and it is deleted in ReleaseDoc's Finally
    ''' block.
    ''' </summary>
    Private _releaseWorkingFolder As String = String.Empty
    Private _backendDocument As IBackendDocument
    ''' <summary>
    ''' Separator for multi-valued index values; defaults to a comma when the property is empty, and
    ''' GetCustomAttribute splits only on its first character.
    ''' </summary>
    Private _splitter As String
    ''' <summary>
    ''' Repository object ID of the created or versioned document; an empty value makes
    ''' SendToLifecycle, StartWorkflow and SendToDistribution return without doing anything.
    ''' </summary>
    Private _docID As String
    Private _exceptionLocation As String
    Private _exceptionID As String
    ''' <summary>
    ''' With _convetVirtDoc below, a 0/1 flag passed unchanged to the connector's create and update
    ''' calls; SetAllDocOptions only ever sets it to 1 when the property reads exactly "1".
    ''' </summary>
    Private _fullText As Integer
    Private _convetVirtDoc As Integer
    Private _docObjectName As String
    Private _lifecycle As String
    Private _lifecycleID As String
    Private _lifeState As String
    Private _lifeAlias As String
    ''' <summary>
    ''' 1 means promote the document after creation; while it is 1, SetAllRouting skips reading the
    ''' lifecycle name, state and alias.
    ''' </summary>
    Private _promoteState As Integer
    Private _workflow As String
    ''' <summary>
    ''' Created lazily by SetAllRouting only when the user count is above zero, so Nothing here
    ''' means no distribution.
    ''' </summary>
    Private _distribUsers As List(Of String)
    Private _instructions As String
    Private _priority As String
    Private _users As Integer
    ''' <summary>
    ''' True sends every release straight to document creation, so no existing document is searched
    ''' for and the version flags are not read.
    ''' </summary>
    Private _allowDups As Boolean
    Private _minorVersion As Boolean
    Private _majorVersion As Boolean
    Private _exception As Boolean
    Private _branch As Boolean
    Private _branchExcetion As Boolean
    Private _currentVersion As Boolean
    Private _lastestVersion As Boolean
    ''' <summary>
    ''' 0/1 passed to CheckinObject to tell it whether the new version should become current.
    ''' </summary>
    Private _releaseAsCurrent As Integer
    Private _symbolicLabel As String
    Private _permissions As String
    ''' <summary>
    ''' Folder or cabinet object ID that new documents are created in; ends up as the deepest level
    ''' folder when SetStorageLocation walks the folder levels.
    ''' </summary>
    Private _storageID As String
    Private _storageName As String
    Private _docStorageLoc As String
    ''' <summary>
    ''' Slash-separated folder path in which each segment has already been quote-escaped;
    ''' CreateDocument uses it to search for an existing document.
    ''' </summary>
    Private _storagePath As String
    ''' <summary>
    ''' True when documents go under a parent virtual document (_vDocID) instead of a folder, which
    ''' also switches creation and search to the virtual-document connector calls.
    ''' </summary>
    Private _vDocStore As Boolean
    Private _vDocID As String
    Private _vDOCParent As String
    ''' <summary>
    ''' Part for the secondary PDF image, set by GetImageDocumentPart and copied onto the backend
    ''' document by SetBackendDocument.
    ''' </summary>
    Private _tempSecondImageDocumentPart As IBackendDocumentPart
    ''' <summary>
    ''' Checked before versioning an existing document; only the case where GetObjectType reports
    ''' False sets it.
    ''' </summary>
    Private bCreateDocFailed As Boolean

    'Constructor
    Public Sub New(ByVal oReleaseData As ReleaseDataAdapter)
        ' Login and crypto helpers are built from the constructor's release data; ReleaseDoc later
        ' swaps _releaseData for the per-call argument, but these helpers keep the original
        ' object.
        _releaseData = oReleaseData
        _crypto = New AscentDataCrypto(_releaseData)

        _login = New Login(_releaseData)
    End Sub

#End Region

#Region "Release Properties"
    Public ReadOnly Property Connector() As IConnector
        Get
            Return _connector
        End Get
    End Property

#End Region
#Region "Verify Login ???"
    ''' <summary>
    ''' Must succeed before ReleaseDoc, because SetStorageLocation and every later step call through
    ''' _connector; returns False instead of throwing when the stored credentials cannot log in.
    ''' </summary>
    Public Function VerifyLogin() As Boolean
        Try
            _login.LoadLoginInformation()
            _login.SetCredentials(_login.Username, _login.Password, _login.Docbase, _login.SiteUrl, False)
            _connector = _login.Connector
            Return True
        Catch ex As LoginException
            ' Only LoginException is handled here; any other exception from loading or applying
            ' the credentials propagates to the caller.
            _releaseData.SendMessage(ex.Message, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
            Logger.Log(ex.ToString, 0, False, Logger.TraceLevel.Error)
        End Try
        Return False
    End Function

#End Region
#Region "Main Release Method"
    ''' <summary>
    ''' Returns KFX_REL_SUCCESS or KFX_REL_ERROR and never throws, because every failure is logged
    ''' and reported through SendMessage in the outer Catch. Options are read in a fixed order: doc
    ''' options first, since the splitter and object type are needed when the backend document
    ''' fields are built; then routing, version and storage; then the backend document, before any
    ''' repository object is touched.
    ''' </summary>
    Public Function ReleaseDoc(ByVal releaseData As IReleaseDataNet) As KfxReturnValue

        Try
            'Make Working Folder
            _releaseWorkingFolder = CreateReleaseWorkingFolder()

            'Revalue _releaseData
            _releaseData = releaseData

            'Set _releaseData Options
            SetAllDocOptions()

            'Set Routing Options
            SetAllRouting()

            'Set Release Options
            SetVersionOptions()

            'Set Storage Options
            SetStorageLocation()

            'Get BackendDocument
            SetBackendDocument()

            ' find and if not exist create
            Dim nRetry As Integer = 0
            ' Stage marker so a retry resumes where the last attempt failed: 0 means nothing done
            ' yet, 1 means the document exists, 2 means lifecycle and workflow were also sent.
            ' This stops a retry from creating a second document or starting a second workflow.
            Dim nDoneSteps As Integer = 0
            While True
                Try
                    If nDoneSteps < 1 Then
                        CreateDocument(_releaseWorkingFolder)
                        nDoneSteps = 1
                    End If
                    ' SendToLifecycle and StartWorkflow catch all of their own exceptions, so in
                    ' practice only CreateDocument and SendToDistribution failures reach the retry
                    ' logic below.
                    If nDoneSteps < 2 Then
                        SendToLifecycle()
                        StartWorkflow()
                        nDoneSteps = 2
                    End If
                    ' Runs on every attempt that gets this far, because only a successful pass
                    ' through it leaves the loop.
                    SendToDistribution()
                    If nRetry > 0 Then
                        If IsWriteRetryToLog() Then
                            Logger.Log(String.Format("Retry Release: [{0}] times. ", nRetry), False, Logger.TraceLevel.Error)
                        End If
                    End If
                    Exit While
                Catch ex As System.Exception
                    ' Only the inner exception is examined; an exception without one, or whose
                    ' inner error is not on IsRetryException's list, is rethrown at once to the
                    ' outer Catch.
                    If ex.InnerException IsNot Nothing AndAlso IsRetryException(ex.InnerException) Then
                        nRetry = nRetry + 1
                        ' The first failure makes nRetry 1, so up to 49 retries follow, each after
                        ' a 100 ms pause (about 4.9 s of waiting in total); the 50th retryable
                        ' failure is rethrown.
                        If nRetry < 50 Then
                            Threading.Thread.Sleep(100)
                            ' Logs in again with the same stored credentials and takes the new
                            ' connector, so the next attempt does not reuse a session that has
                            ' just failed.
                            _login.SetCredentials(_login.Username, _login.Password, _login.Docbase, _login.SiteUrl, False)
                            _connector = _login.Connector
                        Else
                            If IsWriteRetryToLog() Then
                                Logger.Log(String.Format("Retry Release: [{0}] times. But the error is still occurred.", nRetry), False, Logger.TraceLevel.Error)
                            End If
                            Throw ex
                        End If
                    Else
                        If nRetry > 0 Then
                            If IsWriteRetryToLog() Then
                                Logger.Log(String.Format("Retry Release: [{0}] times. But the error is still occurred.", nRetry), False, Logger.TraceLevel.Error)
                            End If
                        End If

                        Throw ex
                    End If
                End Try
            End While

            Return KfxReturnValue.KFX_REL_SUCCESS
        Catch ex As Exception
            ' The full exception text goes to the log, while only the message is shown to the user
            ' through SendMessage.
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
            _releaseData.SendMessage(ex.Message, 0, KfxInfoReturnValue.KFX_REL_DOC_ERROR)
            Return KfxReturnValue.KFX_REL_ERROR
        Finally
            ' Runs on success and on error alike, so nothing copied for this document outlives the
            ' call.
            RemoveRootWorkingFolder(_releaseWorkingFolder)
        End Try

    End Function

    ''' <summary>
    ''' Treats an error as transient only when its Source is exactly the repository runtime name
    ''' checked here and its message contains one of the bracketed version-mismatch, save-failure or
    ''' database-connection codes. Any other source, a null source or an unlisted code returns
    ''' False.
    ''' </summary>
    Private Function IsRetryException(ByVal ex As Exception) As Boolean
        If ex Is Nothing OrElse ex.Source Is Nothing Then
            Return False
        End If

        ' Uses non-short-circuit Or, so every Contains check runs; the result is the same as
        ' OrElse because none of them has side effects.
        If ex.Source = "Emc.Documentum.FS.Runtime" AndAlso (ex.Message.Contains("[DM_SYSOBJECT_E_VERSION_MISMATCH]") Or
                                                            ex.Message.Contains("[DM_SYSOBJECT_E_CANT_CREATE_VERSION]") Or
                                                            ex.Message.Contains("[DM_OBJ_MGR_E_VERSION_MISMATCH]") Or
                                                            ex.Message.Contains("[DM_OBJ_MGR_E_SAVE_FAIL]") Or
                                                            ex.Message.Contains("[DM_CONTENT_E_CONTENT_SAVE_FAILURE]") Or
                                                            ex.Message.Contains("[DM_CONTENT_E_MIGRATE_CONTENT_UNABLE_TO_SAVE_PARENT]") Or
                                                            ex.Message.Contains("[DM_CONTENT_E_MIGRATE_CONTENT_UNABLE_TO_SAVE_CONTENT_OBJECT]") Or
                                                            ex.Message.Contains("[DM_CONTENT_F_SAVE_PROBLEM_MARK_ALL_SKIPPING]") Or
                                                            ex.Message.Contains("[DM_OBJ_MGR_E_DB_CONN]")) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Retry counts are logged unless the "Ignore Retry Log" property is exactly "True"
    ''' (case-sensitive); a missing or empty property therefore means logging stays on.
    ''' </summary>
    Private Function IsWriteRetryToLog() As Boolean
        Dim sRetryLog As String = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Ignore Retry Log")
        If sRetryLog = "True" Then
            Return False
        End If
        Return True
    End Function

#End Region
#Region "Set Options"
    ''' <summary>
    ''' Any exception here, for example a "Options Link Ascent Values" value that CBool cannot
    ''' convert, jumps to the Catch, which reports it and returns normally. Properties after the
    ''' failing one are then left unread for this release.
    ''' </summary>
    Private Sub SetAllDocOptions()
        Try
            Dim strBurstPerPage As String
            Dim strUserSelected As String

            strUserSelected = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Options Link Ascent Values")
            ' When linking is off, the permission set comes from the first index value whose
            ' destination contains "Permission Links"; when on, it comes from the fixed "Options
            ' Permission Set" property.
            If Not CBool(strUserSelected) Then
                For Each oValue As IValueNet In _releaseData.Values
                    If oValue.Destination.Contains("Permission Links") Then
                        _permissions = oValue.Value
                        Exit For
                    End If
                Next
            Else
                _permissions = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Options Permission Set")
            End If

            _exceptionLocation = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Options Exception Location")
            _exceptionID = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Options Exception ID")

            strBurstPerPage = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Options Set Full Text")
            ' Only the exact string "1" turns the flag on; any other value leaves the field
            ' unchanged.
            If (strBurstPerPage = "1") Then
                _fullText = 1
            End If

            strBurstPerPage = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Multiple value splitter")
            ' Example: an empty "Multiple value splitter" gives ","; a value of ";" gives ";", so
            ' "a;b" later splits into two repeating values.
            If String.IsNullOrEmpty(strBurstPerPage) Then
                _splitter = ","
            Else
                _splitter = strBurstPerPage
            End If

            strBurstPerPage = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Options Virtual Document")
            If (strBurstPerPage = "1") Then
                _convetVirtDoc = 1
            End If

        Catch ex As Exception
            Logger.Log(ex.Message, False, Logger.TraceLevel.Error)
            _releaseData.SendMessage(ex.Message, Erl(), KfxInfoReturnValue.KFX_REL_DOC_MESSAGE)
        End Try
    End Sub

    ''' <summary>
    ''' Maps three-flag and two-flag property strings onto the boolean fields. The strings must
    ''' match exactly: for "Document Version Options", "True;False;False" gives minor,
    ''' "False;True;False" gives major, and anything else, including the "True;True;False" shown
    ''' above, gives exception mode.
    ''' </summary>
    Private Sub SetVersionOptions()
        Try
            Dim strVersionCategory As String
            Dim strBranchCategory As String
            Dim strCurrLatCategory As String
            Dim strCurrentVersion As String

            'Read Version Options and what puts together
            'Document Version Options
            '|Wrong Options:True;True;False
            '|Available Options
            'Document Version Options
            '|True;False;False; - Minor
            '|False;True;False; - Major
            '|False;False;True; - Exception
            _docObjectName = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Document Object Type")
            strVersionCategory = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Document Allow Dup Docs")
            ' With duplicates allowed, the version, branch and current/latest fields are not
            ' touched, because CreateDocument never consults them on that path.
            If strVersionCategory = "1" Then
                _allowDups = True
            Else
                _allowDups = False
                strVersionCategory = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Document Version Options")
                ' Example: "False;False;True" matches neither string, so the else branch sets
                ' _exception. CreateDocument will then place a found duplicate in the exception
                ' folder instead of versioning it.
                If strVersionCategory = "True;False;False" Then
                    _minorVersion = True
                    _majorVersion = False
                    _exception = False
                ElseIf strVersionCategory = "False;True;False" Then
                    _minorVersion = False
                    _majorVersion = True
                    _exception = False
                Else
                    _minorVersion = False
                    _majorVersion = False
                    _exception = True
                End If

                ' Only "True;False" selects branching; every other value, including an empty one,
                ' selects the branch-exception flag.
                strBranchCategory = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Document Branch Options")
                If strBranchCategory = "True;False" Then
                    _branch = True
                    _branchExcetion = False
                Else
                    _branch = False
                    _branchExcetion = True
                End If

                ' Only "True;False" selects the current version; anything else selects latest.
                ' _lastestVersion is what CheckoutObject receives.
                strCurrLatCategory = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Document CurrentLatest Options")
                If strCurrLatCategory = "True;False" Then
                    _currentVersion = True
                    _lastestVersion = False
                Else
                    _currentVersion = False
                    _lastestVersion = True
                End If
            End If

            _symbolicLabel = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Document Symbolic Label")
            strCurrentVersion = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Document Current Version")
            ' Read regardless of the duplicates setting, because CheckinObject receives it
            ' whenever a version is made.
            If strCurrentVersion = "1" Then
                _releaseAsCurrent = 1
            Else
                _releaseAsCurrent = 0
            End If
        Catch ex As Exception
            Logger.Log(ex.Message, False, Logger.TraceLevel.Error)
            _releaseData.SendMessage(ex.Message, Erl(), KfxInfoReturnValue.KFX_REL_DOC_MESSAGE)
        End Try
    End Sub

    ''' <summary>
    ''' Decides where the document goes. It picks either a parent virtual document, or a cabinet
    ''' plus a chain of subfolders named by the "SO:_n::object_name" index values, optionally
    ''' creating missing folders. With no usable storage ID it falls back to the exception location.
    ''' It leaves _storageID, _storagePath or _vDocID set for CreateDocument.
    ''' </summary>
    Private Sub SetStorageLocation()
        Dim strNumOfLevels As String
        Dim strNoExcetion As String
        Dim strExistingPath As String
        Dim strFolderType As String
        Dim nNumOfLevels As Int16
        Dim nCurrentLevels As Int16
        Dim pathForQuery As String = String.Empty
        Dim pathForFind As String = String.Empty
        Dim newFolderID As String = String.Empty
        Dim strCabinet As String = String.Empty
        Dim newtmpFolder As String = String.Empty
        Dim createdFolderID As String = String.Empty

        _vDocStore = False
        strNoExcetion = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Storage Virtual Docs")
        ' The virtual-document path ends the method early, so none of the folder logic below runs
        ' and _storageID keeps whatever value it had.
        If strNoExcetion = "1" Then
            _vDocStore = True
            strNumOfLevels = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Storage Virtual Doc Nodes")
            If Not String.IsNullOrEmpty(strNumOfLevels) Then
                nCurrentLevels = CShort(strNumOfLevels)
            End If

            strExistingPath = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Storage Virtual Doc Key0")
            ' The parent key is chosen by the node count. Example: "Storage Virtual Doc Nodes" =
            ' "3" reads "Storage Virtual Doc Key3"; an empty count leaves nCurrentLevels at 0 and
            ' reads Key0.
            _vDOCParent = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Storage Virtual Doc Key" & nCurrentLevels)
            _vDocID = _connector.GetVirtualDocKey(_vDOCParent)
            If String.IsNullOrEmpty(_vDocID) Then
                Throw New System.Exception(My.Resources.Resources.RES_MSG_BLANK_VDOC)
            Else
                Exit Sub
            End If
        End If

        _storageID = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Storage Object Key")
        _storageName = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Storage Folder Path")

        ' "XXX" means the cabinet is chosen per document. Its name comes from the first
        ' "SO:_0::object_name" value: for the value "Sales", _storageName becomes "/Sales" and the
        ' escaped name is looked up with FindCabinet.
        If _storageID = "XXX" Then
            For Each oValue As IValueNet In _releaseData.Values
                If oValue.Destination.Contains("SO:_0::object_name") Then
                    strCabinet = oValue.Value
                    Exit For
                End If
            Next
            _storageName = "/" & strCabinet
            strCabinet = HandleSingleQuote(strCabinet)

            _storageID = _connector.FindCabinet(strCabinet)
        End If

        ' An empty storage ID, either configured that way or from a cabinet that was not found,
        ' sends the document to the exception location, and its path is asked of the connector.
        If String.IsNullOrEmpty(_storageID) Then
            _storageID = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Options Exception ID")
            _storageName = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Options Exception Location")
            _storagePath = _connector.GetPath(_storageID)
        Else
            strNoExcetion = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Storage Folder Exception")
            strNumOfLevels = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Storage Folder Levels")
            If Not String.IsNullOrEmpty(_storageID) Then
                nNumOfLevels = CInt(strNumOfLevels)
            Else
                _docStorageLoc = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Options Exception ID")
                Exit Sub
            End If

            ' Starting search path; each processed level appends "/" plus its escaped name, so
            ' later FindFolder calls search under the full parent path.
            pathForFind = HandleSingleQuote(_storageName)

            ' Level 0 is the storage root itself, so a "Storage Folder Levels" value of 3
            ' processes levels 1 and 2, and a value of 1 runs no iterations.
            For nLevel As Int16 = 1 To nNumOfLevels - 1
                For Each oValue As IValueNet In _releaseData.Values
                    If oValue.Destination.Contains("SO:_" & nLevel & "::object_name") Then
                        newFolderID = oValue.Value
                        newFolderID = newFolderID.Trim()
                        Exit For
                    End If
                Next

                pathForQuery = HandleSingleQuote(newFolderID)

                ' Checked after quote doubling, so a 254-character name holding two apostrophes
                ' grows to 256 and is rejected.
                If (pathForQuery.Length > 255) Then
                    Throw New System.Exception(String.Format(My.Resources.Resources.RES_EXCEED_MAXIMUM_ERROR, My.Resources.Resources.CAP_FOLDER))
                End If

                ' A blank level name aborts the release. If the previous level's folder was
                ' created during this call (newtmpFolder equals createdFolderID), it is destroyed
                ' first; a folder that was only found is left alone.
                If String.IsNullOrEmpty(pathForQuery) Then
                    If Not String.IsNullOrEmpty(newtmpFolder) AndAlso newtmpFolder = createdFolderID Then
                        _connector.DestroyFolder(newtmpFolder)
                    End If
                    Throw New System.Exception(My.Resources.Resources.RES_MSG_BLANK_FOLDER)
                End If

                ' An empty result means no folder with this name exists under the current path.
                newtmpFolder = _connector.FindFolder(pathForFind, pathForQuery)
                If String.IsNullOrEmpty(newtmpFolder) Then
                    ' Missing folders are created only when "Storage Folder Exception" is "1". The
                    ' per-level "Storage Folder Type" property picks the type, with "dm_folder"
                    ' when blank, and the folder's attributes come from the "SO:_n" values of the
                    ' same level.
                    If strNoExcetion = "1" Then
                        strFolderType = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Storage Folder Type" & nLevel)
                        If strFolderType = "" Then
                            strFolderType = "dm_folder"
                        End If

                        Dim coll As List(Of IBackendField) = GetFolderAttributes(_releaseData, newFolderID, strFolderType, nLevel)
                        Dim nRetry As Integer = 0

                        ' Runs until the folder exists. Either this call creates it, or a later
                        ' FindFolder sees a folder created by someone else after a conflicting or
                        ' transient error.
                        While True
                            Try
                                newtmpFolder = _connector.CreateFolder(coll, pathForFind, newFolderID, strFolderType)
                                createdFolderID = newtmpFolder
                                If nRetry > 0 Then
                                    If IsWriteRetryToLog() Then
                                        Logger.Log(String.Format("Retry Release: [{0}] times. ", nRetry), False, Logger.TraceLevel.Error)
                                    End If
                                End If

                                Exit While
                            Catch ex As Exception
                                nRetry = nRetry + 1
                                If ex.InnerException IsNot Nothing Then
                                    ' The path-exists code means a parallel release created the
                                    ' same folder first. After a 100 ms pause the folder is looked
                                    ' up; if it is still not visible, the loop keeps trying until
                                    ' the 50th failure raises ConnectorException.
                                    If ex.InnerException.Message.Contains("[DM_FOLDER_E_PATH_EXISTS]") Then

                                        Threading.Thread.Sleep(100)

                                        newtmpFolder = _connector.FindFolder(pathForFind, pathForQuery)
                                        If String.IsNullOrEmpty(newtmpFolder) Then
                                            If nRetry = 50 Then
                                                Throw New ConnectorException(My.Resources.Resources.CREATE_FOLDER_EXCEPTION, ex)
                                            End If
                                        Else
                                            Exit While
                                        End If

                                    ElseIf IsRetryException(ex.InnerException) Then
                                        ' For transient errors the folder is looked up before
                                        ' logging in again, since the failed create may have
                                        ' succeeded on the server anyway.
                                        If nRetry < 50 Then
                                            Threading.Thread.Sleep(100)

                                            newtmpFolder = _connector.FindFolder(pathForFind, pathForQuery)
                                            If Not String.IsNullOrEmpty(newtmpFolder) Then
                                                Exit While
                                            End If

                                            ' Only reached when the folder is still missing; the
                                            ' fresh connector is used by the next CreateFolder
                                            ' attempt.
                                            _login.SetCredentials(_login.Username, _login.Password, _login.Docbase, _login.SiteUrl, False)
                                            _connector = _login.Connector
                                        Else
                                            If IsWriteRetryToLog() Then
                                                Logger.Log(String.Format("Retry Release: [{0}] times. But the error is still occurred.", nRetry), False, Logger.TraceLevel.Error)
                                            End If
                                            Throw ex
                                        End If
                                    Else
                                        Throw ex
                                    End If
                                Else
                                    If nRetry > 0 Then
                                        If IsWriteRetryToLog() Then
                                            Logger.Log(String.Format("Retry Release: [{0}] times. ", nRetry), False, Logger.TraceLevel.Error)
                                        End If
                                    End If
                                    Throw ex
                                End If
                                Continue While

                            End Try
                        End While

                        If String.IsNullOrEmpty(newtmpFolder) Then
                            _docStorageLoc = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Options Exception ID")
                            Exit Sub

                        End If
                    Else
                        ' Without permission to create folders, the exception location ID becomes
                        ' the target and the user is told the document was routed there. The loop
                        ' continues, so later levels still search under the extended path.
                        newtmpFolder = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Options Exception ID")

                        _releaseData.SendMessage(My.Resources.Resources.DOCUMENT_ROUTED, 0, KfxInfoReturnValue.KFX_REL_DOC_MESSAGE)
                    End If

                End If

                ' Example: _storageName "/Invoices" and a level-1 name "Inbound" make pathForFind
                ' "/Invoices/Inbound", the parent for level 2.
                pathForFind = pathForFind & "/" & pathForQuery
            Next

            ' In the usual case pathForFind is non-empty, so the else branch records it and
            ' replaces _storageID with the last folder found or created. With no levels processed,
            ' newtmpFolder is empty and _storageID keeps the root.
            If Not String.IsNullOrEmpty(newtmpFolder) And String.IsNullOrEmpty(pathForFind) Then
                _storageID = newtmpFolder
            Else
                _storagePath = pathForFind

                If newtmpFolder <> _storageID Then
                    If Not String.IsNullOrEmpty(newtmpFolder) Then
                        _storageID = newtmpFolder
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads promotion, lifecycle, distribution users and workflow choices into fields for
    ''' SendToLifecycle, SendToDistribution and StartWorkflow. Errors are reported as messages
    ''' rather than rethrown, so a routing problem never stops the document from being released.
    ''' </summary>
    Private Sub SetAllRouting()
        Dim strRouteCategory As String
        Dim strWorkflowCategory As String
        Dim strUserCount As String
        Dim nCount As Int16
        Dim strUserName As String

        Dim strNewMetadata As String = String.Empty
        Dim bIsdynamicWorkflow As Boolean

        'Read Routing Options and what puts together
        'Routing Promote
        'RWN|RWV|RT|SARN|SARID|SARS|SARA|SDU|W1E|SN|SP
        '|Available Options
        'Promote                                        - Boolean(1=True, 0=False)
        'lifecycle options
        'Routing User Options
        '|True;False
        '|True;True
        '|False;True

        Try
            strRouteCategory = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Routing Promote")
            ' Only the exact value "1" enables promotion; the field is never set back to 0 here.
            If strRouteCategory = "1" Then
                _promoteState = 1
            End If

            ' Lifecycle settings are read only when not promoting, and state and alias only when a
            ' lifecycle name is configured.
            If _promoteState = 0 Then
                _lifecycle = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Routing Lifecycle Name")
                _lifecycleID = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Routing Lifecycle ID")

                If Not String.IsNullOrEmpty(_lifecycle) Then
                    _lifeState = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Routing Lifecycle State")
                    _lifeAlias = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Routing Lifecycle Alias")
                End If
            End If

            'RouteFields
            strUserCount = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Routing User Count")
            ' "0" and empty both leave _users unchanged; a non-numeric count makes CShort throw,
            ' which the general Catch reports.
            If Not String.IsNullOrEmpty(strUserCount) Then
                If strUserCount <> "0" Then
                    _users = CShort(strUserCount)
                End If
            End If

            'Distribute Count
            If _users > 0 Then
                For nCount = 0 To _users - 1

                    If _distribUsers Is Nothing Then
                        _distribUsers = New List(Of String)
                    End If

                    strUserName = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Routing Users" & nCount)
                    ' Blank names are skipped, as are exact duplicates (the comparison is
                    ' case-sensitive). Example: users "amy", "", "amy" produce a one-entry list.
                    If Not String.IsNullOrEmpty(strUserName.Trim()) AndAlso Not _distribUsers.Contains(strUserName) Then
                        _distribUsers.Add(strUserName)
                    End If
                Next

                ' Instructions and priority matter only for distribution, so they are read only
                ' when there are users.
                _instructions = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Routing Instructions")
                _priority = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Routing Priotity")

            End If

            bIsdynamicWorkflow = False
            strWorkflowCategory = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Routing Dynamic Workflow Selected")

            ' The dynamic flag must be exactly "True". The workflow name then comes from the first
            ' "Routing Links" index value instead of the fixed property.
            If strWorkflowCategory = "True" Then
                bIsdynamicWorkflow = True
            End If


            If Not bIsdynamicWorkflow Then
                _workflow = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Routing Workflow Name")
            Else
                For Each oValue As IValueNet In _releaseData.Values
                    If oValue.Destination.Contains("Routing Links") Then
                        strNewMetadata = oValue.Value
                        Exit For
                    End If
                Next
                If Not String.IsNullOrEmpty(strNewMetadata) Then
                    _workflow = strNewMetadata
                Else
                    ' Caught just below as a warning, so release continues and _workflow keeps
                    ' whatever value it already had.
                    Throw New WorkFlowException("there is no dynamic workflow was entered")
                End If

            End If
        Catch ex As WorkFlowException
            ' WorkFlowException is logged at warning level, while every other routing error is
            ' logged as an error; both are only reported, never rethrown.
            _releaseData.SendMessage(ex.Message, Erl(), KfxInfoReturnValue.KFX_REL_DOC_MESSAGE)
            Logger.Log(ex.Message, False, Logger.TraceLevel.Warning)
        Catch ex As Exception
            _releaseData.SendMessage(ex.Message, Erl(), KfxInfoReturnValue.KFX_REL_DOC_MESSAGE)
            Logger.Log(ex.Message, False, Logger.TraceLevel.Error)
        End Try

    End Sub
#End Region
#Region "Backend Methods"

    ''' <summary>
    ''' Creates a new repository document or versions an existing one and stores the resulting ID in
    ''' _docID and RepositoryDocumentID. Unless duplicates are allowed, it first builds a query
    ''' condition from the starred link values and searches the target folder, cabinet or parent
    ''' virtual document for a match.
    ''' </summary>
    Public Sub CreateDocument(ByRef strTempPath As String)

        Dim Name As String = String.Empty
        Dim reVersion As String
        Dim destObjectType As String = String.Empty
        Dim qStr As String
        Dim destDocumentName As String
        Dim FindValue As String = String.Empty
        Dim bIsUCF As Boolean

        ' Only the major flag gives "MAJOR"; minor and exception mode both give "MINOR", but the
        ' value is used only when versioning.
        If _majorVersion Then
            reVersion = "MAJOR"
        Else
            reVersion = "MINOR"
        End If

        If Not GetObjectType(destObjectType) Then
            bCreateDocFailed = True
            Exit Sub
        End If

        Dim edocsIsPrimaryDocument As String = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "EDoc Released As Primary Document")
        ' Example: the property "1" (or any non-empty value other than "0") releases the
        ' e-document as the primary document; "" or "0" gives False.
        Dim published As Boolean = If(Not String.IsNullOrEmpty(edocsIsPrimaryDocument) AndAlso edocsIsPrimaryDocument.CompareTo("0") <> 0, True, False)

        ' Allowing duplicates skips the search entirely, so each release creates a new object even
        ' when an identical one exists.
        If _allowDups Then
            If _vDocStore Then
                _docID = _connector.CreateVirtualDocument(_backendDocument, destObjectType, _vDocID, _permissions, _convetVirtDoc, _symbolicLabel, _fullText, published)
            Else
                _docID = _connector.CreateDocument(_backendDocument, destObjectType, _storageID, _permissions, _convetVirtDoc, _symbolicLabel, _fullText, published)
            End If
        Else
            bIsUCF = False
            ' A main-document checkpoint that was already created forces the create path below,
            ' even when the search finds a matching document.
            If _backendDocument.MainDocumentCheckPoint.Status = BackendDocumentStatus.CheckPoint Then
                If _backendDocument.MainDocumentCheckPoint.IsCreated = True Then
                    bIsUCF = True
                End If
            End If

            qStr = String.Empty
            ' Only link values marked with a trailing "*" take part in the duplicate search; those
            ' with blank values are dropped, except object_name, whose blank value becomes
            ' "Untitled".
            For Each oValue As IValueNet In (From oValue1 In _releaseData.Values _
                                            Where ((oValue1.Destination.Contains("Document Links") And
                                                        oValue1.Destination.EndsWith("*") And Not String.IsNullOrWhiteSpace(oValue1.Value)) Or
                                                    oValue1.Destination.Contains("object_name*")) Select oValue1)

                If Right(oValue.Destination, 1) = "*" Or oValue.Destination.Contains("object_name") Then
                    ' Takes the text after "::" and drops the trailing "*". Example: "Document
                    ' Links::invoice_no*" gives "invoice_no".
                    FindValue = Right(oValue.Destination, oValue.Destination.Length - (oValue.Destination.IndexOf("::") + 2))
                    If FindValue = "object_name*" Or Right(oValue.Destination, 1) = "*" Then
                        FindValue = Left(FindValue, FindValue.Length - 1)
                    End If

                    FindValue = HandleSingleQuote(FindValue)
                    Dim strLinkValue As String = oValue.Value
                    ' The object name is also passed separately to the virtual-document search,
                    ' which is why Name is kept apart from the query.
                    If FindValue = "object_name" Then
                        If String.IsNullOrEmpty(strLinkValue.Trim()) Then
                            Name = "Untitled"
                            strLinkValue = "Untitled"
                        Else
                            Name = oValue.Value

                        End If
                    End If
                    strLinkValue = HandleSingleQuote(strLinkValue)

                    Dim nIsRepeat As Integer
                    ' Repeating attributes need the ANY ... IN form. Example: invoice_no = "A'1"
                    ' gives " ANY invoice_no IN ('A''1')", while a single-valued attribute gives "
                    ' invoice_no='A''1'"; further conditions are joined with " and ".
                    If _connector.IsRepeatAttribute(FindValue, destObjectType, nIsRepeat) Then
                        If nIsRepeat = 0 Then
                            ' Code 0 is the boolean attribute kind, matching GetCustomAttribute.
                            ' The whole value is upper-cased and every "TRUE"/"FALSE" substring
                            ' becomes 1/0, so "true" becomes "1".
                            strLinkValue = strLinkValue.ToUpper().Replace("TRUE", "1").Replace("FALSE", "0")
                        End If

                        If (Not String.IsNullOrEmpty(qStr)) Then
                            qStr = qStr + " and ANY " + FindValue + " IN ('" + strLinkValue + "')"
                        Else
                            qStr = " ANY " + FindValue + " IN ('" + strLinkValue + "')"
                        End If
                    Else
                        ' For single-valued booleans only the whole value is compared,
                        ' case-insensitively: "False" becomes "0", while "yes" passes through
                        ' unchanged.
                        If nIsRepeat = 0 Then
                            If strLinkValue.ToUpper() = "TRUE" Then
                                strLinkValue = "1"
                            ElseIf strLinkValue.ToUpper() = "FALSE" Then
                                strLinkValue = "0"
                            End If
                        End If

                        If (Not String.IsNullOrEmpty(qStr)) Then
                            qStr = qStr + " and " + FindValue + "='" & strLinkValue & "'"
                        Else
                            qStr = " " & FindValue + "='" & strLinkValue & "'"
                        End If
                    End If
                End If
            Next

            ' _storagePath is escaped again here; HandleSingleQuote collapses quadrupled quotes,
            ' so segments escaped in SetStorageLocation do not end up doubled twice.
            If _vDocStore Then
                _docID = _connector.FindDocumentInParentVirtualDocument(destObjectType, _vDocID, Name, qStr)
            Else
                Dim allowSearchCabinet As String = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "CP_DOCUMENT_ALLOW_SEARCH_CABINET")
                destDocumentName = HandleSingleQuote(_storagePath)
                ' "1" widens the search to the whole cabinet; any other value searches only the
                ' target folder.
                If allowSearchCabinet = "1" Then
                    _docID = _connector.SearchDocumentInCabinet(destObjectType, destDocumentName, qStr)
                Else
                    _docID = _connector.FindDocumentInFolder(destObjectType, destDocumentName, qStr)
                End If
            End If

            ' No match, or a created checkpoint, gives a new object in the parent virtual document
            ' or in the _storageID folder resolved by SetStorageLocation.
            If bIsUCF Or String.IsNullOrEmpty(_docID) Then
                If _vDocStore Then
                    _docID = _connector.CreateVirtualDocument(_backendDocument, destObjectType, _vDocID, _permissions, _convetVirtDoc, _symbolicLabel, _fullText, published)
                Else
                    _docID = _connector.CreateDocument(_backendDocument, destObjectType, _storageID, _permissions, _convetVirtDoc, _symbolicLabel, _fullText, published)
                End If
            Else

                ' In exception mode a matching document is not touched; a new copy is created in
                ' the exception folder instead.
                If _exception Then
                    _docID = _connector.CreateDocument(_backendDocument, destObjectType, _exceptionID, _permissions, _convetVirtDoc, _symbolicLabel, _fullText, published)
                ElseIf _majorVersion Or _minorVersion Then
                    ' Checkout, checkin and update must run in this order. CheckinObject returns
                    ' the new version's ID, which replaces _docID, so UpdateDocument and the later
                    ' lifecycle, workflow and distribution steps act on the new version.
                    If bCreateDocFailed = False Then
                        If _vDocStore Then
                            _vDocID = _connector.UpdateVDocInformation(_vDocID)
                        End If
                        ' Version existing doc
                        _connector.CheckoutObject(_docID, _lastestVersion)
                        _docID = _connector.CheckinObject(_docID, reVersion, _symbolicLabel, _releaseAsCurrent, _branch, _exceptionID, _storageID)
                        _connector.UpdateDocument(_backendDocument, _docID, destObjectType, _permissions, _convetVirtDoc, _symbolicLabel, _fullText)
                    End If

                End If

            End If
        End If

        ' Reports the final ID back to the release data, whether it came from creation or
        ' versioning.
        _releaseData.RepositoryDocumentID = _docID
    End Sub

    ''' <summary>
    ''' Puts the object type in strObjectType and returns True. A dynamic type is taken from the
    ''' first "Object Type Links" index value and must exist in the repository; otherwise
    ''' NotFoundException is thrown, which reaches ReleaseDoc's retry handling.
    ''' </summary>
    Private Function GetObjectType(ByRef strObjectType As String) As Boolean
        Dim strCategory As String
        Dim strBothOptions As String
        Dim strNewMetadata As String = String.Empty
        Dim bIsDynamicObjectType As Boolean = False

        Dim bResult As Boolean

        strCategory = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Document Dynamic Object Type Checked")
        If strCategory = "True" Then
            bIsDynamicObjectType = True
        End If

        If bIsDynamicObjectType = False Then
            strBothOptions = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Document Object Type")
            strObjectType = strBothOptions
        Else
            ' Only the first matching value is used, even if several destinations contain "Object
            ' Type Links".
            For Each oValue As IValueNet In (From oValue1 In _releaseData.Values Where oValue1.Destination.Contains("Object Type Links") Select oValue1)
                strNewMetadata = oValue.Value
                Exit For
            Next
            If Not String.IsNullOrEmpty(strNewMetadata) Then
                ' A type unknown to the repository is rejected here, before any document creation
                ' is attempted.
                If _connector.FindObjectType(strNewMetadata) = Nothing Then
                    Throw New NotFoundException(String.Format(My.Resources.Resources.RES_MSG_INVALID_OBJECT_TYPE, strNewMetadata))
                Else
                    strObjectType = strNewMetadata
                End If
            Else
                Throw New NotFoundException(String.Format(My.Resources.Resources.RES_MSG_INVALID_OBJECT_TYPE, strNewMetadata))
            End If
        End If

        bResult = True
        Return bResult
    End Function

#End Region

#Region "Start Workflow"

    ''' <summary>
    ''' Does nothing without a document ID or a workflow name. Errors from SendToWorkflow are
    ''' reported as messages and swallowed, so a workflow failure does not fail or retry the
    ''' release.
    ''' </summary>
    Private Sub StartWorkflow()
        Try
            'Exit if no backend doc is created
            If String.IsNullOrEmpty(_docID) Then Exit Sub

            'Exit if no workflow chosen
            If String.IsNullOrEmpty(_workflow) Then Exit Sub
            'Get workflow information
            _connector.SendToWorkflow(_workflow, _docID)
        Catch ex As Exception
            _releaseData.SendMessage(ex.Message, Erl(), KfxInfoReturnValue.KFX_REL_DOC_MESSAGE)
            Logger.Log(ex.Message, False, Logger.TraceLevel.Error)
        End Try
    End Sub

#End Region

#Region "Lifecycle Support"

    ''' <summary>
    ''' Promotion happens first and does not depend on a lifecycle being set. When promotion is on,
    ''' SetAllRouting does not read a lifecycle name, so _lifecycle stays as it was and the method
    ''' usually ends after promoting. All errors are reported and swallowed.
    ''' </summary>
    Private Sub SendToLifecycle()
        Try
            'Exit if no backend doc is created
            If String.IsNullOrEmpty(_docID) Then Exit Sub

            'Promotes new document
            If _promoteState = 1 Then
                _connector.PromoteDocument(_docID)
            End If

            'Exit if no lifecycle chosen
            If String.IsNullOrEmpty(_lifecycle) Then Exit Sub

            ' The lifecycle ID is read again from the properties at send time instead of relying
            ' on the value SetAllRouting may have read.
            _lifecycleID = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Routing Lifecycle ID")
            _connector.SendToLifecycle(_docID, _lifecycleID, _lifeState, _lifeAlias)
        Catch ex As Exception
            _releaseData.SendMessage(ex.Message, Erl(), KfxInfoReturnValue.KFX_REL_DOC_MESSAGE)
            Logger.Log(ex.Message, False, Logger.TraceLevel.Error)
        End Try
    End Sub

#End Region

#Region "Send to Distribution"

    ''' <summary>
    ''' Unlike workflow and lifecycle, errors here are not caught. A transient failure therefore
    ''' goes through ReleaseDoc's retry loop, and any other failure fails the release.
    ''' </summary>
    Public Sub SendToDistribution()
        'Exit if no backend doc is created
        If String.IsNullOrEmpty(_docID) Then Exit Sub

        If _distribUsers Is Nothing OrElse _distribUsers.Count <= 0 Then Exit Sub

        _connector.SendToDistributionList(_docID, _distribUsers, _instructions)
    End Sub

#End Region

#Region " Set Backend Doc "

    ''' <summary>
    ''' Builds _backendDocument from metadata, image parts, non-image parts, an optional OCR part
    ''' and the secondary PDF part, then records whether any file is large enough to need UCF. It
    ''' throws when the document ends up with no image or non-image content.
    ''' </summary>
    Private Sub SetBackendDocument()
        Dim bReadyEDocs As Boolean = False
        Dim bIsUCF As Boolean = False

        Dim docFields As List(Of IBackendField) = GetDocumentMetadata()
        _backendDocument = New BackendDocument(docFields)
        Dim imageParts As List(Of IBackendDocumentPart) = GetImageDocumentPart(bIsUCF, bReadyEDocs)
        ' bReadyEDocs, set by GetImageDocumentPart, tells this call whether ImageFiles were
        ' already copied, so they are not copied a second time as raw multi-page TIFF.
        Dim nonImageParts As List(Of IBackendDocumentPart) = GetNoneImageDocumentPart(bIsUCF, bReadyEDocs)
        Dim strSkipFirstPage As String = CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "General Skip First Page")
        ' When the first page is skipped and nothing remains, this gives the more specific
        ' zero-page error before the general no-content check below.
        If strSkipFirstPage = "1" AndAlso imageParts.Count = 0 AndAlso nonImageParts.Count = 0 Then Throw New System.Exception(My.Resources.Resources.RES_MSG_ZERO_PAGE_DOCUMENT)
        Dim ocrPart As IBackendDocumentPart = GetOCRDocumentPart()

        _backendDocument.ImageDocumentParts = imageParts
        _backendDocument.SecondImageFile = _tempSecondImageDocumentPart
        _backendDocument.NonImageDocumentParts = nonImageParts
        _backendDocument.OCRFile = ocrPart

        ' An OCR or secondary PDF part alone does not count as content.
        If imageParts.Count = 0 AndAlso nonImageParts.Count = 0 Then
            Throw New System.Exception(My.Resources.Resources.RES_NO_CONTENT_ERROR)
        End If

        _backendDocument.IsUCF = bIsUCF

    End Sub

    ''' <summary>
    ''' Turns every "Document Links" index value into a backend field: object_name becomes a string
    ''' field, and other names are typed by GetCustomAttribute against the configured object type,
    ''' which defaults to "dm_document".
    ''' </summary>
    Private Function GetDocumentMetadata() As List(Of IBackendField)
        Dim docFields As New List(Of IBackendField)
        Dim fld As IBackendField = Nothing

        For Each oValue As IValueNet In (From oValue1 In _releaseData.Values Where oValue1.Destination.Contains("Document Links") Select oValue1)
            If oValue.Destination.Contains("object_name") Then
                Dim strFolderName As String = oValue.Value
                ' Object names longer than 255 characters are rejected up front instead of being
                ' sent to the repository.
                If strFolderName.Length > 255 Then
                    Throw New System.Exception(String.Format(My.Resources.Resources.RES_EXCEED_MAXIMUM_ERROR, My.Resources.Resources.CAP_DOCUMENT))
                End If

                fld = New BackendField("object_name", strFolderName, IBackendField.TypeEnum.String, _splitter)
                docFields.Add(fld)
            Else
                ' Example: "Document Links::amount*" gives the attribute "amount" once the
                ' trailing "*" is removed below.
                Dim strCustomAttributeName As String = Right(oValue.Destination, oValue.Destination.Length - (oValue.Destination.IndexOf("::") + 2))
                If String.IsNullOrEmpty(_docObjectName) Then
                    _docObjectName = "dm_document"
                End If

                If strCustomAttributeName.EndsWith("*") Then
                    strCustomAttributeName = strCustomAttributeName.Remove(strCustomAttributeName.Length - 1)
                End If

                ' A Nothing result with a non-empty value means the attribute is not usable on the
                ' type, which fails the release. An empty value simply produces no field.
                fld = GetCustomAttribute(strCustomAttributeName, _docObjectName, oValue.Value)
                If fld IsNot Nothing Then
                    docFields.Add(fld)
                ElseIf Not String.IsNullOrEmpty(oValue.Value) Then
                    Throw New System.Exception(String.Format(My.Resources.Resources.RES_RELEASE_ATTRIBUTE_NOT_EXIST, strCustomAttributeName))
                End If
            End If
        Next

        Return docFields
    End Function

    ''' <summary>
    ''' Builds the primary image part according to "Primary Image Type": a ready PDF copied from the
    ''' release data, PDF from the image files, or multi-page TIFF. It also prepares the optional
    ''' secondary PDF part. The ByRef flags report whether any file exceeds the UCF size limit and
    ''' whether ImageFiles were already copied.
    ''' </summary>
    Private Function GetImageDocumentPart(ByRef bIsUCF As Boolean, ByRef bReadyEDocs As Boolean) As List(Of IBackendDocumentPart)
        Dim imageDocumentParts As List(Of IBackendDocumentPart)
        Dim imageDocumentPart As IBackendDocumentPart = Nothing

        Dim selectedPrimaryImagePosition As Integer = -1

        imageDocumentParts = New List(Of IBackendDocumentPart)

        Dim primaryImageType As AC_IMAGE_TYPE = -1
        Dim selectePrimaryedImageType As Integer = -1
        Dim bContainsImages As Boolean = DocumentContainsImages(selectedPrimaryImagePosition)
        Dim primaryImageFilePath As String = String.Empty
        Dim imageFilePath As String = String.Empty
        Dim imageType As String
        Dim imageTypeString As String = String.Empty
        Dim bIncludePrimaryImage As Boolean = True
        Dim bIncludedGaltarixPDF As Boolean = False
        Dim bIncludedSecondGaltarixPDF As Boolean = False

        bReadyEDocs = False

        ' A non-numeric primary type aborts the release; the number is then mapped to
        ' AC_IMAGE_TYPE.
        If Not Integer.TryParse(CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Primary Image Type"), selectePrimaryedImageType) Then
            Throw New System.Exception("Unknow image type was selected.")
        End If

        primaryImageType = System.Enum.Parse(GetType(AC_IMAGE_TYPE), selectePrimaryedImageType)

        'check if secondary image is enabled and which?


        Dim ascentCaptureSecondImageType As Integer = -1

        ' When the secondary type is absent or non-numeric, ascentCaptureSecondImageType stays -1
        ' and no secondary PDF is produced.
        If Not bIncludePrimaryImage OrElse
            Not Integer.TryParse(CustomPropsUtil.ReadCustomProperty(_releaseData.CustomProperties, "Secondary Image Type"), ascentCaptureSecondImageType) Then
            imageType = "binary"
        End If

        ' A missing ready PDF is an error only when the document has at least one image file; with
        ' no image files the PDF is simply left out.
        If primaryImageType = AC_IMAGE_TYPE.GALTARIX_PDF Then
            If String.IsNullOrEmpty(_releaseData.GaltarixPDFFileName) OrElse Not IO.File.Exists(_releaseData.GaltarixPDFFileName) Then
                If _releaseData.ImageFiles.Count >= 1 Then
                    Throw New System.Exception(My.Resources.Resources.GaltarixPdfFileNotExist)
                End If
            Else
                bIncludedGaltarixPDF = True
            End If
        End If

        If ascentCaptureSecondImageType = AC_IMAGE_TYPE.GALTARIX_PDF Then
            If String.IsNullOrEmpty(_releaseData.GaltarixPDFFileName) OrElse Not IO.File.Exists(_releaseData.GaltarixPDFFileName) Then
                If _releaseData.ImageFiles.Count >= 1 Then
                    Throw New System.Exception(My.Resources.Resources.GaltarixPdfFileNotExist1)
                End If
            Else
                bIncludedSecondGaltarixPDF = True
            End If
        End If

        ' The switch runs when a ready PDF is available or when at least one image file exists;
        ' selectedPrimaryImagePosition is the 1-based index of the first image file.
        If bIncludedGaltarixPDF OrElse (bContainsImages AndAlso selectedPrimaryImagePosition > -1) Then
            Select Case primaryImageType
                Case AC_IMAGE_TYPE.GALTARIX_PDF 'Galtarix PDFs
                    ' The PDF is copied into the working folder first, because GetSourcePath
                    ' builds the expected path there from the unique document ID.
                    _releaseData.CopyGaltarixPDFFileToPath(_releaseWorkingFolder)
                    primaryImageFilePath = GetSourcePath(CType(selectePrimaryedImageType, AC_IMAGE_TYPE))
                    If Not IO.File.Exists(primaryImageFilePath) Then
                        ' A missing copied PDF is tolerated only when the document has image files
                        ' and none of them is a non-image file.
                        If _releaseData.ImageFiles.Count = 0 OrElse DocumentContainsNoneImages(selectedPrimaryImagePosition) Then
                            Throw New System.Exception(My.Resources.Resources.RES_ERR_NO_PRIMARY_KFXPDF_FILE)
                        End If
                    End If

                    imageDocumentPart = New BackendDocumentPart(primaryImageFilePath, "pdf", "pdf")

                    'determine if UCF is requested
                    If Not bIsUCF Then
                        Dim fi As New System.IO.FileInfo(primaryImageFilePath)
                        ' 102400 * 1024 = 104,857,600 bytes (100 MiB); any part above that sets
                        ' bIsUCF. The same threshold is used for every part.
                        If (fi.Length > 102400 * 1024) Then
                            bIsUCF = True
                        End If
                    End If

                    imageDocumentParts.Add(imageDocumentPart)

                    'don't get the primary document in the second and final step
                    bIncludePrimaryImage = False

                Case AC_IMAGE_TYPE.PDF_MULTI, AC_IMAGE_TYPE.PDF_SINGLE,
                    AC_IMAGE_TYPE.PDF, AC_IMAGE_TYPE.PDF_JPEG
                    imageTypeString = _releaseData.ImageFiles.Item(selectedPrimaryImagePosition).ImageType.ToString()

                    ' Copy converts the image files to the selected PDF type in the working
                    ' folder, and ReleasedDirectory then holds the produced file's path;
                    ' bReadyEDocs records that the copy happened.
                    _releaseData.ImageFiles.Copy(_releaseWorkingFolder, primaryImageType)

                    primaryImageFilePath = _releaseData.ImageFiles.ReleasedDirectory
                    bReadyEDocs = True
                    If String.IsNullOrEmpty(primaryImageFilePath) OrElse Not IO.File.Exists(primaryImageFilePath) OrElse
                        Not IO.Path.GetExtension(primaryImageFilePath).ToLower = ".pdf" Then
                        ' A missing or non-PDF result becomes an empty part with format "binary"
                        ' instead of an error.
                        imageDocumentPart = New BackendDocumentPart(String.Empty, String.Empty, String.Empty, "binary")
                    Else
                        'determine if UCF is requested
                        If Not bIsUCF Then
                            Dim fi As New System.IO.FileInfo(primaryImageFilePath)
                            If (fi.Length > 102400 * 1024) Then
                                bIsUCF = True
                            End If
                        End If
                        imageDocumentPart = New BackendDocumentPart(primaryImageFilePath, "pdf", "pdf")
                    End If
                    imageDocumentParts.Add(imageDocumentPart)

                    bIncludePrimaryImage = False

                ' For multi-page TIFF types the produced file is always added as a "tif"/"tiff"
                ' part; there is no existence check here, unlike the PDF case.
                Case AC_IMAGE_TYPE.MTIFF_RAW, AC_IMAGE_TYPE.MTIFF_G4, AC_IMAGE_TYPE.MTIFF_JPEG,
                    AC_IMAGE_TYPE.MTIFF_G31D, AC_IMAGE_TYPE.MTIFF_G32D
                    imageTypeString = _releaseData.ImageFiles.Item(selectedPrimaryImagePosition).ImageType.ToString()

                    _releaseData.ImageFiles.Copy(_releaseWorkingFolder, primaryImageType)
                    bReadyEDocs = True
                    imageFilePath = _releaseData.ImageFiles.ReleasedDirectory

                    'determine if UCF is requested
                    If Not bIsUCF Then
                        Dim fi As New System.IO.FileInfo(imageFilePath)
                        If (fi.Length > 102400 * 1024) Then
                            bIsUCF = True
                        End If
                    End If

                    imageDocumentPart = New BackendDocumentPart(imageFilePath, "tif", "tiff")
                    imageDocumentParts.Add(imageDocumentPart)

            End Select
        End If


        ' The secondary PDF is kept apart from imageDocumentParts and stored in
        ' _tempSecondImageDocumentPart, but its size still counts toward bIsUCF.
        If bIncludedSecondGaltarixPDF Then
            If ascentCaptureSecondImageType <> -1 Then
                _releaseData.CopyGaltarixPDFFileToPath(_releaseWorkingFolder)
                imageType = "pdf"
                primaryImageFilePath = GetSourcePath(CType(ascentCaptureSecondImageType, AC_IMAGE_TYPE))

                'determine if UCF is requested
                _tempSecondImageDocumentPart = New BackendDocumentPart(primaryImageFilePath, "pdf", "pdf")
                If Not bIsUCF Then
                    Dim fi As New System.IO.FileInfo(primaryImageFilePath)
                    If (fi.Length > 102400 * 1024) Then
                        bIsUCF = True
                    End If
                End If
            End If
        End If

        Return imageDocumentParts
    End Function

    ''' <summary>
    ''' Collects every file in the non-image release folder as its own part, taking its format from
    ''' the connector's suggestion for the extension. A file with no extension gets format "binary".
    ''' </summary>
    Private Function GetNoneImageDocumentPart(ByRef bIsUCF As Boolean, ByVal bReadyEDocs As Boolean) As List(Of IBackendDocumentPart)
        Dim nonImageDocumentParts As List(Of IBackendDocumentPart)
        Dim nonImageDocumentPart As IBackendDocumentPart
        nonImageDocumentParts = New List(Of IBackendDocumentPart)
        Dim strFileName As String = String.Empty

        If _releaseData.ImageFiles.ContainsNonImageFile <> 0 Then
            ' Copies the image files as raw multi-page TIFF only when GetImageDocumentPart did not
            ' copy them already, because that copy also produces the non-image files folder read
            ' below.
            If Not bReadyEDocs Then
                _releaseData.ImageFiles.Copy(_releaseWorkingFolder, AC_IMAGE_TYPE.MTIFF_RAW)
            End If

            Dim primaryImageExtension As String = GeneralUtil.GetImageExtension(AC_IMAGE_TYPE.MTIFF_RAW)
            Dim releasedNonImageFilesDirectory As String = _releaseData.ImageFiles.NonImageFilesReleasedDirectory
            ' Every file in the folder becomes a candidate, so files copied there earlier in the
            ' same working folder are picked up too.
            Dim nonImageFiles() As String = IO.Directory.GetFiles(releasedNonImageFilesDirectory)

            For Each nonImageFile As String In nonImageFiles
                Dim sourceFileExtension As String
                Dim sourceFileName As String = String.Empty
                sourceFileExtension = IO.Path.GetExtension(nonImageFile)
                If Not String.IsNullOrEmpty(sourceFileExtension) Then
                    strFileName = IO.Path.GetFileNameWithoutExtension(nonImageFile)
                    sourceFileExtension = sourceFileExtension.Substring(1)
                    ' The leading dot is stripped first. Example: "report.docx" asks the connector
                    ' for the format of "docx".
                    sourceFileName = _connector.GetDefaultSuggestedFileFormat(sourceFileExtension)
                Else
                    sourceFileName = "binary"
                End If

                'check if this is a tiff file
                If sourceFileExtension = primaryImageExtension Then
                    ' Skip image file. In captured, the TIFF file like source type, but in another pages.
                    Continue For
                Else
                    nonImageDocumentPart = New BackendDocumentPart(nonImageFile, sourceFileExtension, sourceFileName)
                    nonImageDocumentPart.Name = strFileName
                    'determine if UCF is requested
                    If Not bIsUCF Then
                        Dim fi As New System.IO.FileInfo(nonImageFile)
                        If (fi.Length > 102400 * 1024) Then
                            bIsUCF = True
                        End If
                    End If

                    nonImageDocumentParts.Add(nonImageDocumentPart)
                End If

            Next nonImageFile
        End If

        Return nonImageDocumentParts
    End Function

    ''' <summary>
    ''' Returns a part for the first text file only, or Nothing when there are no text files or the
    ''' copied file is missing.
    ''' </summary>
    Private Function GetOCRDocumentPart() As IBackendDocumentPart
        Dim ocrDocumentPart As IBackendDocumentPart = Nothing
        Dim ocrSourceFileExtension As String
        Dim ocrSourceFileType As String
        Dim ocrSourceFilePath As String

        If _releaseData.TextFiles.Count > 0 Then
            _releaseData.TextFiles.Copy(_releaseWorkingFolder)
            ' TextFiles is indexed from 1, so Item(1) is the first file; any further text files
            ' are copied but not attached.
            ocrSourceFilePath = _releaseData.TextFiles.Item(1).FileName
            If Not String.IsNullOrEmpty(ocrSourceFilePath) AndAlso ocrSourceFilePath IsNot Nothing Then
                If IO.File.Exists(ocrSourceFilePath) Then
                    ocrSourceFileExtension = IO.Path.GetExtension(ocrSourceFilePath)
                    ocrSourceFileType = String.Empty
                    If Not String.IsNullOrEmpty(ocrSourceFileExtension) Then
                        ocrSourceFileExtension = ocrSourceFileExtension.Substring(1)
                        ocrSourceFileType = _connector.GetDefaultSuggestedFileFormat(ocrSourceFileExtension)
                    Else
                        ocrSourceFileType = "binary"
                    End If
                    ocrDocumentPart = New BackendDocumentPart(ocrSourceFilePath, ocrSourceFileExtension, ocrSourceFileType)
                Else
                    ocrDocumentPart = Nothing
                End If
            End If
        End If

        Return ocrDocumentPart

    End Function

#End Region

#Region "Get Source Path"

    ''' <param name="imageFileIndex">if -1 then you acknowlegde an image file is not passed</param>
    Private Function GetSourcePath(ByVal ImageType As AC_IMAGE_TYPE, Optional ByVal imageFileIndex As Integer = -1) As String
        Dim srcExtension As String
        Dim bSendByOriginalFileName As Boolean
        With _releaseData
            ' Index -1 is valid only for the ready PDF type; any other type falls through to
            ' Debug.Fail and Nothing.
            If imageFileIndex = -1 Then
                If ImageType = AC_IMAGE_TYPE.GALTARIX_PDF Then
                    srcExtension = GeneralUtil.GetImageExtension(ImageType)
                    ' Example: UniqueDocumentID 255 gives Hex "FF", padded to "000000FF", so the
                    ' path is the working folder plus "\000000FF." and the PDF extension.
                    Return _releaseWorkingFolder & "\" & PadFileName(Hex(.UniqueDocumentID)) & "." & srcExtension
                Else
                    Debug.Fail("If imageFileIndex is not set, and PDF was not set as the image type")
                End If

            Else
                If imageFileIndex < 1 AndAlso imageFileIndex > .ImageFiles.Count Then
                    Debug.Fail("No SourcePath returned.")
                    Return Nothing
                End If

                ' An image entry (no non-image extension) resolves to the ready PDF path or to the
                ' image copy's released path; a non-image entry resolves inside the non-image
                ' release folder.
                If .ImageFiles(imageFileIndex).NonImageFileExtension = String.Empty Then

                    If ImageType = AC_IMAGE_TYPE.GALTARIX_PDF Then
                        srcExtension = GeneralUtil.GetImageExtension(ImageType)
                        Return _releaseWorkingFolder & "\" & PadFileName(Hex(.UniqueDocumentID)) & "." & srcExtension
                    Else
                        Return .ImageFiles.ReleasedDirectory
                    End If
                Else
                    'return the non-tiff file
                    srcExtension = .ImageFiles(imageFileIndex).NonImageFileExtension
                    bSendByOriginalFileName = (.UseOriginalFileNames <> 0)

                    If bSendByOriginalFileName Then
                        ' Example: with original names on, entry 10 named "scan" with extension
                        ' "docx" gives "scan.docx"; with them off, Hex(10) gives "A.docx".
                        Return .ImageFiles.NonImageFilesReleasedDirectory & "\" & .ImageFiles(imageFileIndex).RawOriginalFileName & "." & srcExtension
                    Else
                        Return .ImageFiles.NonImageFilesReleasedDirectory & "\" & Hex(imageFileIndex) & "." & srcExtension
                    End If
                End If
            End If
        End With
        Debug.Fail("No SourcePath returned.")
        Return Nothing

    End Function
#End Region

#Region "Get ImageFile and TextFile"

    ''' <summary>
    ''' Scans the 1-based ImageFiles list and returns True at the first real image (empty non-image
    ''' extension), writing its index to nPosition. When no entry qualifies, nPosition is left
    ''' unchanged.
    ''' </summary>
    Private Function DocumentContainsImages(ByRef nPosition As Integer) As Boolean
        With _releaseData
            Dim nImageFileCount As Integer = .ImageFiles.Count()

            For index As Integer = 1 To nImageFileCount
                If String.IsNullOrEmpty(.ImageFiles(index).NonImageFileExtension) Then
                    nPosition = index
                    Return True
                End If
            Next
        End With

        Return False
    End Function

    ''' <summary>
    ''' The mirror of DocumentContainsImages: finds the first entry that has a non-image extension
    ''' and leaves nPosition unchanged when none does.
    ''' </summary>
    Private Function DocumentContainsNoneImages(ByRef nPosition As Integer) As Boolean
        With _releaseData
            Dim nImageFileCount As Integer = .ImageFiles.Count()

            For index As Integer = 1 To nImageFileCount
                If Not String.IsNullOrEmpty(.ImageFiles(index).NonImageFileExtension) Then
                    nPosition = index
                    Return True
                End If
            Next
        End With

        Return False
    End Function

    ''' <summary>
    ''' Left-pads with zeros to eight characters. Example: "FF" has length 2, so the loop adds six
    ''' zeros to give "000000FF"; names of eight or more characters come back unchanged.
    ''' </summary>
    Private Function PadFileName(ByVal fileName As String) As String
        Dim hexChars As String = ""
        For index As Integer = fileName.Length To 7
            hexChars &= "0"
        Next
        Return hexChars & fileName
    End Function

#End Region

#Region " Set Attributes for Folder"
    ''' <summary>
    ''' Builds the attribute list for a new folder at level nIndex from index values whose
    ''' destination starts with "SO:_" plus the level. object_name gets the folder name or
    ''' "Untitled", and other attributes are typed against the folder's object type.
    ''' </summary>
    Private Function GetFolderAttributes(ByVal oReleaseData As IReleaseDataNet, ByVal strFolderName As String, ByVal strFolderObjectType As String, ByVal nIndex As Integer) As List(Of IBackendField)
        Dim docFields As New List(Of IBackendField)
        Dim fld As IBackendField = Nothing
        Dim strCustomAttributeName As String = String.Empty

        For Each oValue As IValueNet In oReleaseData.Values
            ' This is a prefix match, so which values belong to a level depends only on the
            ' destination text starting with "SO:_" and the level number.
            If oValue.Destination.StartsWith("SO:_" & nIndex) Then
                If oValue.Destination.Contains("object_name") Then
                    If String.IsNullOrWhiteSpace(strFolderName) Then
                        ' A blank or whitespace folder name is stored as "Untitled" so the folder
                        ' always gets a name attribute.
                        fld = New BackendField("object_name", "Untitled",
                                               IBackendField.TypeEnum.String, _splitter)
                    Else
                        fld = New BackendField("object_name", strFolderName,
                                               IBackendField.TypeEnum.String, _splitter)
                    End If
                Else
                    strCustomAttributeName = Right(oValue.Destination, oValue.Destination.Length - (oValue.Destination.IndexOf("::") + 2))
                    fld = GetCustomAttribute(strCustomAttributeName, strFolderObjectType, oValue.Value)

                End If

                If fld IsNot Nothing Then
                    docFields.Add(fld)
                    ' Reset so a Nothing from GetCustomAttribute on a later value cannot re-add
                    ' this field.
                    fld = Nothing
                End If
            End If
        Next

        Return docFields

    End Function

    ''' <summary>
    ''' Asks the connector whether the attribute repeats and what its type code is, then builds a
    ''' typed BackendField. The codes used are 0 boolean, 1 integer, 2 string, 4 date-time and 5
    ''' double, with any other non-negative code treated as string. Empty values and negative codes
    ''' return Nothing.
    ''' </summary>
    Private Function GetCustomAttribute(ByVal strCustomAttrName As String, ByVal strDocType As String, ByVal oValue As String) As IBackendField
        Dim nRepeatingCode As Integer = -1
        Dim strDateFormat As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern

        ' Returning Nothing for an empty value means the attribute is simply not set, and the
        ' callers treat it as no field.
        If String.IsNullOrEmpty(oValue) Then
            Return Nothing
        End If

        If _connector.IsRepeatAttribute(strCustomAttrName, strDocType, nRepeatingCode) Then
            If nRepeatingCode < 0 Then
                Return Nothing
            End If
            ' CChar keeps only the first splitter character. Example: with splitter ",", "1,2,3"
            ' becomes three elements.
            Dim StrArray = oValue.Split(CChar(_splitter))
            Select Case nRepeatingCode
                Case 0
                    Dim b As Boolean
                    For i As Integer = 0 To StrArray.Length - 1
                        ' Every element must parse as a Boolean or as an integer, otherwise the
                        ' whole value is rejected with the original text in the message.
                        If Not Boolean.TryParse(StrArray(i), b) AndAlso Not Integer.TryParse(StrArray(i), b) Then
                            Throw New System.Exception(String.Format(My.Resources.Resources.ERR_INVALID_BOOLEAN, oValue))
                        End If
                    Next
                    Return New BackendField(strCustomAttrName, ConvertArray(Of Boolean)(StrArray), IBackendField.TypeEnum.Boolean_Repeating, _splitter)

                Case 1
                    Dim i As Integer
                    For j As Integer = 0 To StrArray.Length - 1
                        If Not Integer.TryParse(StrArray(j), i) Then
                            Throw New System.Exception(String.Format(My.Resources.Resources.ERR_INVALID_INTEGER, oValue))
                        End If
                    Next
                    Return New BackendField(strCustomAttrName, ConvertArray(Of Integer)(StrArray), IBackendField.TypeEnum.Integer_Repeating, _splitter)
                Case 2
                    Return New BackendField(strCustomAttrName, StrArray, IBackendField.TypeEnum.String_Repeating, _splitter)

                Case 4
                    Dim d As Date = Date.Now
                    For Idx As Integer = 0 To StrArray.Length - 1
                        If Date.TryParse(StrArray(Idx), d) Then
                            ' Each date is rewritten in the current culture's short date plus long
                            ' time pattern, so the repository receives one consistent format
                            ' whatever the input style.
                            Dim dateValue As String = d.ToString(System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.LongTimePattern)
                            StrArray(Idx) = dateValue
                        Else
                            Throw New System.Exception(String.Format(My.Resources.Resources.ERR_INVALID_DATETIME, oValue))
                        End If
                    Next
                    ' Repeating dates are rejoined into one splitter-delimited string, while the
                    ' other repeating kinds pass arrays.
                    Return New BackendField(strCustomAttrName, String.Join(_splitter, StrArray), IBackendField.TypeEnum.DateTime_Repeating, _splitter)

                Case 5
                    Dim dNumber As Double
                    For ndx As Integer = 0 To StrArray.Length - 1
                        If Not Double.TryParse(StrArray(ndx), dNumber) Then
                            Throw New System.Exception(String.Format(My.Resources.Resources.ERR_INVALID_DOUBLE, oValue))
                        End If
                    Next
                    Return New BackendField(strCustomAttrName, ConvertArray(Of Double)(StrArray), IBackendField.TypeEnum.Double_Repeating, _splitter)

                Case Else
                    Return New BackendField(strCustomAttrName, StrArray, IBackendField.TypeEnum.String_Repeating, _splitter)

            End Select

        Else
            ' Single-valued attributes are converted directly with CBool, CInt and CDbl, so
            ' unconvertible input throws here instead of getting the explicit validation messages
            ' used for repeating values.
            If nRepeatingCode < 0 Then
                Return Nothing
            End If
            Select Case nRepeatingCode
                Case 0
                    Return New BackendField(strCustomAttrName, CBool(oValue), IBackendField.TypeEnum.Boolean, _splitter)

                Case 1
                    Return New BackendField(strCustomAttrName, CInt(oValue), IBackendField.TypeEnum.Integer, _splitter)
                Case 2
                    Return New BackendField(strCustomAttrName, oValue, IBackendField.TypeEnum.String, _splitter)

                Case 4
                    Dim d As Date = Date.Now
                    If Date.TryParse(oValue, d) Then
                        Dim dateValue As String = d.ToString(System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern & " " & System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.LongTimePattern)
                        oValue = dateValue
                    Else
                        Throw New System.Exception(String.Format(My.Resources.Resources.ERR_INVALID_SINGLEDATETIME, oValue))
                    End If

                    Return New BackendField(strCustomAttrName, oValue, IBackendField.TypeEnum.DateTime, _splitter)

                Case 5
                    Return New BackendField(strCustomAttrName, CDbl(oValue), IBackendField.TypeEnum.Double, _splitter)

                Case Else
                    Return New BackendField(strCustomAttrName, oValue, IBackendField.TypeEnum.String, _splitter)
            End Select

        End If

    End Function

    ''' <summary>
    ''' Converts each string through Object to T using the runtime conversion rules. Example: "12"
    ''' becomes 12 for Integer and "true" becomes True for Boolean; the callers have already checked
    ''' that each element parses.
    ''' </summary>
    Private Function ConvertArray(Of T)(ByVal arr As String()) As T()
        Dim res As T() = New T(arr.Count - 1) {}
        For i As Integer = 0 To arr.Count - 1
            res(i) = CType(CObj(arr(i)), T)
        Next
        Return res
    End Function

    ''' <summary>
    ''' Doubles apostrophes for use inside quoted query literals. Example: "O'Brien" becomes
    ''' "O''Brien".
    ''' </summary>
    Private Function HandleSingleQuote(ByVal strString As String) As String
        If strString.Contains("'") Then
            strString = strString.Replace("'", "''")
            ' Collapsing quadruple quotes makes the escaping idempotent: "O''Brien", already
            ' escaped, first becomes "O''''Brien" and is brought back to "O''Brien".
            If strString.Contains("''''") Then
                strString = strString.Replace("''''", "''")
            End If
        End If
        Return strString
    End Function

#End Region

#Region " Working Directory Methods "
    ''' <summary>
    ''' A unique subfolder per call keeps the files of separate documents apart even though they
    ''' share the same root.
    ''' </summary>
    Private Function CreateReleaseWorkingFolder() As String
        Dim rootWorkingFolder As String = GetRootWorkingFolder()
        Return GeneralUtil.TAPCreateUniqueSubDir(rootWorkingFolder)
    End Function

    Private Function GetRootWorkingFolder() As String
        Return _releaseData.ImageFilePath
    End Function

    ''' <summary>
    ''' Deletes recursively and only logs a failure as a warning, so a locked file cannot change
    ''' ReleaseDoc's return value.
    ''' </summary>
    Private Sub RemoveRootWorkingFolder(ByVal folderToRemove As String)
        Try
            If IO.Directory.Exists(folderToRemove) Then
                IO.Directory.Delete(folderToRemove, True)
            End If
        Catch ex As Exception
            Logger.Log(ex.Message, False, Logger.TraceLevel.Warning)
        End Try
    End Sub

#End Region
End Class
