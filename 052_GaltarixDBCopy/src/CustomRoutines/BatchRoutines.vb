' Implements the per-table callbacks that ImportExportEngine calls while it copies batch-related
' tables between databases and XML dumps. The Engine setter must run first, because it caches the
' engine's table map collection and call stack, and most routines go through m_oEngine or
' GetTable. InitializeTransfer prepares each transfer by checking tables, initializing batch
' definition IDs and possibly adding a minimal BatchDef row, whose key it leaves in
' m_lAddedMinimalBatchDefRow for NewRowRoutine to reuse. The Convert, Export and Import routines
' each branch on the table map name and hand the row to a per-table helper. Dispose releases the
' cached recordsets and, only when this class created it, the batch database object.
Option Compare Text
Option Explicit On

Imports System.Runtime.InteropServices
Imports Galtarix.DBCopy.IO
Imports Galtarix.DBCopy.Schema
Imports Galtarix.IKdoLib


Namespace CustomRoutines

    Partial Friend Class BatchRoutines
        Implements IBaseRoutines
        Implements IDisposable
#Region " Constants "

        ''' <summary>
        ''' These three root names are what MapRoots returns, and InitializeTransfer compares its
        ''' strRoot argument against the setup and runtime ones to decide which preparations apply.
        ''' </summary>
        Private Const c_strSetup As String = "AscentCaptureSetup"
        Private Const c_strRuntime As String = "AscentCaptureRuntime"
        Private Const c_strRuntimeDocuments As String = "AscentCaptureRuntimeDocuments"
#End Region
#Region " Data Members "

        ''' <summary>
        ''' Site name and GUID are filled together, and lazily, by GetSiteInfo through the SiteName
        ''' and SiteGuid properties, so an empty string here means not fetched yet.
        ''' </summary>
        Private m_strSiteName As String
        Private m_strSiteGuid As String
        ''' <summary>
        ''' The table map collection and call stack are copied from the engine in the Engine setter,
        ''' so GetTable fails until Engine has been assigned.
        ''' </summary>
        Private m_oTableMapCollection As TableMapCollection
        Private m_oCallStack As CallStack
        Private m_oEngine As ImportExportEngine
        Private m_oUpdatedSamples As List(Of String)
        Private m_strOldParentDocDefID As String = "" 'cannot use unsigned integer because ODBC tables set to zero to be a Null
        Private m_strNewParentDocDefID As String = "" 'cannot use unsigned integer because ODBC tables set to zero to be a Null
        Private m_strOldParentFolderDefID As String = "" 'cannot use unsigned integer because ODBC tables set to zero to be a Null
        Private m_strNewParentFolderDefID As String = "" 'cannot use unsigned integer because ODBC tables set to zero to be a Null
        Private m_strSrcFiles As String = ""
        Private m_strDestFiles As String = ""
        Private m_strSrcOcrPath As String = ""
        Private m_strDestOcrPath As String = ""
        ''' <summary>
        ''' Defaults: SBL scripts, samples, counters and publish-date clearing are on, while release
        ''' scripts and custom modules are off until the caller sets the matching properties.
        ''' </summary>
        Private m_bCopySblScripts As Boolean = True
        Private m_bCopySamples As Boolean = True
        Private m_bAllowReleaseScripts As Boolean = False
        Private m_bAllowCopyCustomModules As Boolean = False
        Private m_bIncrementCounters As Boolean = True
        Private m_bClearPubDate As Boolean = True
        Private m_oBatchCache As BatchStatCache
        Private m_oDocDefIDs As Dictionary(Of Integer, Integer)
        ''' <summary>
        ''' m_bCreatedBatchCat records whether the BatchCat setter built this database object
        ''' itself; Dispose calls ReleaseComObject only in that case, so a caller-supplied object is
        ''' just dropped, not released.
        ''' </summary>
        Private m_oBatchCat As Galtarix.IKdoLib.IKdoDatabase
        Private m_bCreatedBatchCat As Boolean
        Private m_oBatchDefsModified As Dictionary(Of Integer, BatchDefModifiedData)
        Private m_oDocIDs As List(Of Integer)
        Private m_eDbType As DbXmlConverter.KfxAcDatabaseType = DbXmlConverter.KfxAcDatabaseType.KfxAcDbAdmin
        ''' <summary>
        ''' FirstDoc and LastDoc start at -1 and are only stored and read through their properties
        ''' here.
        ''' </summary>
        Private m_lFirstDoc As Integer = -1
        Private m_lLastDoc As Integer = -1
        Private m_lOldBatchFolderParentID As Integer = -1
        Private m_lNewBatchFolderParentID As Integer = -1
        Private m_bDeletedOldDocuments As Boolean = False
        Private m_lLastPageID As Integer = -1
        Private m_bLastPageIDInit As Boolean = False
        Private m_bImportingOldBatch As Boolean
        Private m_lOriginalBatchDefID As Integer
        Private m_oBatchDefIDRecordset As KdoRecordset
        ''' <summary>
        ''' InitializeTransfer resets this to zero for every transfer; NewRowRoutine reads zero as
        ''' "no row added beforehand" and any other value as the key to hand to GetNewRow for the
        ''' BatchDef row.
        ''' </summary>
        Private m_lAddedMinimalBatchDefRow As Integer
        Private m_lLastRecogOptType As Integer
        ''' <summary>
        ''' These cached recordsets, together with m_oBatchDefIDRecordset, are what Dispose wraps
        ''' and disposes.
        ''' </summary>
        Private m_oBatchTableRecordset As KdoRecordset
        Private m_oBatchTableRowRecordset As KdoRecordset
        Private m_oBatchRowFieldsRecordset As KdoRecordset
        Private m_oDocumentFieldsRecordset As KdoRecordset
        Private m_bRemoteSite As Boolean
        Private m_strBatchGUID As String
        Private Const c_lMaxFieldLen As Integer = 254

        ' IDisposable
        Private m_bDisposed As Boolean = False

#End Region

#Region " IDisposable "

        Public Overloads Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean).
            Dispose(True)
            ' Cleanup has already run, so the garbage collector is told not to run a finalizer for
            ' this instance.
            GC.SuppressFinalize(Me)
        End Sub

        ''' <summary>
        ''' The m_bDisposed guard makes cleanup run at most once, so a second Dispose call does
        ''' nothing.
        ''' </summary>
        Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
            If Not Me.m_bDisposed Then
                If disposing Then
                End If

                ' Each empty Using block exists only so the KcRecordset wrapper around that
                ' recordset is disposed at End Using.
                Using oRS As New KcRecordset(m_oBatchTableRecordset)
                End Using
                Using oRS As New KcRecordset(m_oBatchTableRowRecordset)
                End Using
                Using oRS As New KcRecordset(m_oBatchRowFieldsRecordset)
                End Using
                Using oRS As New KcRecordset(m_oDocumentFieldsRecordset)
                End Using
                Using oRS As New KcRecordset(m_oBatchDefIDRecordset)
                End Using

                ' The batch database reference is cleared whether or not it was released, so
                ' BatchCat reads as Nothing after disposal.
                If (m_oBatchCat Is Nothing) = False Then
                    If Me.m_bCreatedBatchCat Then
                        If Marshal.IsComObject(m_oBatchCat) Then Marshal.ReleaseComObject(m_oBatchCat)
                    End If
                    m_oBatchCat = Nothing
                End If
                m_bDisposed = True
            End If
        End Sub

#End Region

#Region " Properties "

        ''' <summary>
        ''' Always true, and RootTable below always returns an empty string; neither depends on
        ''' state.
        ''' </summary>
        Public ReadOnly Property CanUseCacheTable() As Boolean Implements IBaseRoutines.CanUseCacheTable
            Get
                Return True
            End Get
        End Property

        Public ReadOnly Property RootTable() As String Implements IBaseRoutines.RootTable
            Get
                Return ""
            End Get
        End Property

        ''' <summary>
        ''' Assigning Engine is what wires the engine, its table maps and its call stack into this
        ''' object, so it must precede any transfer callback.
        ''' </summary>
        Public WriteOnly Property Engine() As ImportExportEngine Implements IBaseRoutines.Engine
            Set(ByVal value As ImportExportEngine)
                Me.m_oEngine = value
                Me.m_oTableMapCollection = value.TableMapCollection
                Me.m_oCallStack = value.CallStack
            End Set
        End Property
        Public Property CopySblScripts() As Boolean
            Get
                Return Me.m_bCopySblScripts
            End Get
            Set(ByVal value As Boolean)
                Me.m_bCopySblScripts = value
            End Set
        End Property
        Public Property CopySamples() As Boolean
            Get
                Return Me.m_bCopySamples
            End Get
            Set(ByVal value As Boolean)
                Me.m_bCopySamples = value
            End Set
        End Property

        Public Property AllowReleaseScripts() As Boolean
            Get
                Return Me.m_bAllowReleaseScripts
            End Get
            Set(ByVal value As Boolean)
                Me.m_bAllowReleaseScripts = value
            End Set
        End Property
        Public Property AllowCopyCustomModules() As Boolean
            Get
                Return Me.m_bAllowCopyCustomModules
            End Get
            Set(ByVal value As Boolean)
                Me.m_bAllowCopyCustomModules = value
            End Set
        End Property

        Public Property RemoteSite() As Boolean
            Get
                Return m_bRemoteSite
            End Get
            Set(ByVal value As Boolean)
                m_bRemoteSite = value
            End Set
        End Property

        Public Property IncrementCounters() As Boolean
            Get
                Return Me.m_bIncrementCounters
            End Get
            Set(ByVal value As Boolean)
                Me.m_bIncrementCounters = value
            End Set
        End Property
        Public Property ClearPubDate() As Boolean
            Get
                Return Me.m_bClearPubDate
            End Get
            Set(ByVal value As Boolean)
                Me.m_bClearPubDate = value
            End Set
        End Property
        Public Property SourceExternalFilesPath() As String
            Get
                Return Me.m_strSrcFiles
            End Get
            Set(ByVal value As String)
                Me.m_strSrcFiles = value
            End Set
        End Property
        Public Property DestExternalFilesPath() As String
            Get
                Return Me.m_strDestFiles
            End Get
            Set(ByVal value As String)
                Me.m_strDestFiles = value
            End Set
        End Property

        ''' <summary>
        ''' A non-empty path gets a trailing backslash, so "C:\Dict" becomes "C:\Dict\", while
        ''' "C:\Dict\" and "" are stored unchanged; Len is used as a Boolean, so any nonzero length
        ''' counts as true.
        ''' </summary>
        Public Property SourceOcrDictionaryPath() As String
            Get
                Return Me.m_strSrcOcrPath
            End Get
            Set(ByVal value As String)
                Me.m_strSrcOcrPath = value
                If Len(Me.m_strSrcOcrPath) Then
                    If Not (Right(Me.m_strSrcOcrPath, 1) = "\") Then
                        Me.m_strSrcOcrPath = Me.m_strSrcOcrPath & "\"
                    End If
                End If
            End Set
        End Property
        ''' <summary>
        ''' Same normalization as the source path: a non-empty value always ends in a backslash,
        ''' e.g. "D:\Ocr" is stored as "D:\Ocr\".
        ''' </summary>
        Public Property DestOcrDictionaryPath() As String
            Get
                Return Me.m_strDestOcrPath
            End Get
            Set(ByVal value As String)
                Me.m_strDestOcrPath = value
                If Len(Me.m_strDestOcrPath) Then
                    If Not (Right(Me.m_strDestOcrPath, 1) = "\") Then
                        Me.m_strDestOcrPath = Me.m_strDestOcrPath & "\"
                    End If
                End If
            End Set
        End Property

        Public Property BatchCache() As BatchStatCache
            Get
                Return Me.m_oBatchCache
            End Get
            Set(ByVal value As BatchStatCache)
                Me.m_oBatchCache = value
            End Set
        End Property
        Public Property BatchCat() As Galtarix.IKdoLib.IKdoDatabase
            Get
                Return Me.m_oBatchCat
            End Get
            Set(ByVal value As Galtarix.IKdoLib.IKdoDatabase)

                ' Assigning a non-Nothing database exits at once; if the value is Nothing, error
                ' handling is switched off and control falls through to L0, and if the assignment
                ' itself raises an error the handler also jumps to L0.
                On Error GoTo L0
                m_oBatchCat = value	'AddRef
                If m_oBatchCat Is Nothing Then
                    On Error GoTo 0
                Else
                    Exit Property
                End If
L0:
                ' From here on this object opens its own database and marks it as created, which
                ' is what makes Dispose release it later.
                m_oBatchCat = New KdoDatabase
                m_bCreatedBatchCat = True
                m_oBatchCat.ActivatePassword = "ACTIVATE_PASSWORD_PLACEHOLDER"
                m_oBatchCat.Open()
            End Set
        End Property
        Public Property BatchDefsModified() As Dictionary(Of Integer, BatchDefModifiedData)
            Get
                Return Me.m_oBatchDefsModified
            End Get
            Set(ByVal value As Dictionary(Of Integer, BatchDefModifiedData))
                Me.m_oBatchDefsModified = value
            End Set
        End Property

        Public Property DocIDs() As List(Of Integer)
            Get
                Return Me.m_oDocIDs
            End Get
            Set(ByVal value As List(Of Integer))
                Me.m_oDocIDs = value
            End Set
        End Property

        Public Property DatabaseType() As DbXmlConverter.KfxAcDatabaseType
            Get
                Return Me.m_eDbType
            End Get
            Set(ByVal value As DbXmlConverter.KfxAcDatabaseType)
                Me.m_eDbType = value
            End Set
        End Property

        Public Property FirstDoc() As Integer
            Get
                Return Me.m_lFirstDoc
            End Get
            Set(ByVal value As Integer)
                Me.m_lFirstDoc = value
            End Set
        End Property

        Public Property LastDoc() As Integer
            Get
                Return Me.m_lLastDoc
            End Get
            Set(ByVal value As Integer)
                Me.m_lLastDoc = value
            End Set
        End Property

        ''' <summary>
        ''' An empty name triggers GetSiteInfo against m_oBatchCat, so BatchCat must be set before
        ''' SiteName or SiteGuid is read; both values are refreshed by that one call.
        ''' </summary>
        Private ReadOnly Property SiteName() As String
            Get
                If Len(Me.m_strSiteName) = 0 Then
                    GetSiteInfo(Me.m_oBatchCat, Me.m_strSiteName, Me.m_strSiteGuid)
                End If
                Return Me.m_strSiteName
            End Get
        End Property

        Private ReadOnly Property SiteGuid() As String
            Get
                If Len(Me.m_strSiteGuid) = 0 Then
                    GetSiteInfo(Me.m_oBatchCat, Me.m_strSiteName, Me.m_strSiteGuid)
                End If
                Return Me.m_strSiteGuid
            End Get
        End Property

        Public ReadOnly Property MapRoots() As System.String() Implements IBaseRoutines.MapRoots
            Get
                ' A bound of 2 gives three slots, 0 to 2, and a new array is built on every read,
                ' so callers can't change the stored roots.
                Dim astrMapRoots(2) As String

                astrMapRoots(0) = c_strSetup
                astrMapRoots(1) = c_strRuntime
                astrMapRoots(2) = c_strRuntimeDocuments
                Return astrMapRoots
            End Get
        End Property

#End Region
        Public Sub New()
        End Sub

#Region " Helper Functions "
        ''' <summary>
        ''' Looks the table map up by name in the engine's collection, which exists only once Engine
        ''' has been set.
        ''' </summary>
        Private Function GetTable(ByRef strTable As String) As TableMap
            Return m_oTableMapCollection.Item(strTable)
        End Function
#End Region

#Region " Default Scripted_Installs Subs "

#Region " Pre- and Post- SQL Scripts "

        ''' <summary>
        ''' Starts from True, so tables other than BatchDef and Processes always return True and add
        ''' nothing to collNames.
        ''' </summary>
        Public Function AddNaturalKeyValue(ByRef collNames As List(Of String), ByRef oTable As IBaseTable) As Boolean Implements IBaseRoutines.AddNaturalKeyValue
            AddNaturalKeyValue = True
            Select Case oTable.TableMap.Name
                Case "BatchDef"
                    ' With release scripts disallowed, a BatchDef whose RelVersion is below 3
                    ' returns False (e.g. "2.5" gives 2.5 < 3); with them allowed, only BatchDefID
                    ' 0 returns False.
                    If m_bAllowReleaseScripts = False Then
                        If CDbl(oTable.Value("RelVersion")) < 3 Then
                            Return False
                        End If
                    Else
                        If CDbl(oTable.Value("BatchDefID")) = 0 Then
                            Return False
                        End If
                    End If
                Case "Processes"
                    ' The error handler covers only reading and adding the Processes natural key,
                    ' and it is switched off again once the name has been added.
                    On Error GoTo CaseEnd
                    collNames.Add(CStr(oTable.Value(oTable.TableMap.NaturalKey)))
                    On Error GoTo 0
            End Select
            Exit Function
CaseEnd:
            ' Error 3265 while reading the key makes the row return False; any other error is
            ' raised again with its original number, source and description.
            If Err.Number = 3265 Then
                Return False
            End If
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Function

        ''' <summary>
        ''' Database version compatibility is decided entirely by the engine.
        ''' </summary>
        Public Function CanConvertDb(ByRef lOldDbVer As Integer, ByRef lNewDbVer As Integer) As Boolean Implements IBaseRoutines.CanConvertDb
            Return m_oEngine.CanConvertDb(lOldDbVer, lNewDbVer)
        End Function

        ''' <summary>
        ''' True only for equal versions, e.g. 5 and 5 give True while 5 and 6 give False;
        ''' ConvertRoutine raises an error on that same mismatch.
        ''' </summary>
        Public Function CanConvertSchema(ByRef lOldSchemaVer As Integer, ByRef lNewSchemaVer As Integer) As Boolean Implements IBaseRoutines.CanConvertSchema
            If lOldSchemaVer = lNewSchemaVer Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' ProcessReplaces is imported only under independent verification or for a non-remote
        ''' site; e.g. RemoteSite True without independent verification gives False. Every other
        ''' table can be imported.
        ''' </summary>
        Public Function CanImportTable(ByRef oTableMap As TableMap) As Boolean Implements IBaseRoutines.CanImportTable
            Select Case oTableMap.Name
                Case "ProcessReplaces"
                    'Workaround for the AdministrationSchema -> XML issue
                    Return Config.IsIndependentVerification OrElse Not Me.RemoteSite
                Case Else
                    Return True
            End Select

        End Function

        Public Function ConvertRoutineMarking(ByRef oChildTable As TableMap, ByRef oOldParent As IBaseTable, _
               ByRef lOldDbVer As Integer, ByRef lOldSchemaVer As Integer) As Boolean Implements IBaseRoutines.ConvertRoutineMarking

            ' Only old database versions below 8 are marked, and only for tables that have a
            ' convert routine; newer versions and tables without one fall through to False.
            If lOldDbVer < 8 And oChildTable.ConvertRoutine Then
                Select Case oChildTable.Name 'these may generate Oid's, so the child tables need to be processed immediately
                    Case "Replaces" 'ConvertProcessReplaces
                        Return True
                    Case "Processes" 'ConvertProcess
                        Return True
                    Case "Functions" 'ConvertFunction
                        Return True
                    Case "QueueProperty" : Return True  'ConvertQueueProperty
                    Case "Queue" 'ConvertQueue
                        Return False
                    Case "BatchDefNameFormat" 'ConvertBatchDefNameFormat
                        Return False
                    Case "RecogOpt"
                        Return False
                    Case Else
                        RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrConvertRoutine, "(" & oChildTable.Name & ")")
                End Select
            End If
            Return False

        End Function

#End Region
#Region " Transfer Optimization "
        ''' <summary>
        ''' bSkipTransfer is cleared first, so it ends up true only if AddMinimalBatchDefRow, which
        ''' is handed the same flag, decides to skip.
        ''' </summary>
        Public Sub InitializeTransfer(ByRef oOldParent As IBaseTable, ByRef oNewParent As IBaseTable, _
            ByVal strRoot As String, ByRef bSkipTransfer As Boolean) Implements IBaseRoutines.InitializeTransfer
            bSkipTransfer = False
            If Not oNewParent.IsExternal Then
                Me.CheckNoTableChanges(oOldParent, oNewParent, strRoot)
            End If
            ' Batch IDs are initialized for a batch database copied between two non-external sides
            ' outside the runtime root, or for a publish database that isn't a move and whose old
            ' version is below 18; e.g. a publish copy from version 17 qualifies and one from 18
            ' does not. VB And/Or don't short-circuit, so IsMove and OldDbVersion are evaluated in
            ' every case.
            If (Me.DatabaseType = DbXmlConverter.KfxAcDatabaseType.KfxAcDbBatch And Not oOldParent.IsExternal And Not oNewParent.IsExternal And
                Not (strRoot = c_strRuntime)) Or (Me.DatabaseType = DbXmlConverter.KfxAcDatabaseType.KfxAcDbPublish _
                And Not IsMove(oOldParent, oNewParent) And Me.m_oEngine.OldDbVersion < 18) Then
                InitDbBatchDefIDForBatch(m_oEngine.Translator.SourceDatabase, m_oEngine.Translator.DestinationDatabase)
            End If
            ' The reset has to come before AddMinimalBatchDefRow, otherwise NewRowRoutine could
            ' reuse a row key left over from an earlier transfer.
            m_lAddedMinimalBatchDefRow = 0
            ' A minimal BatchDef row is prepared only for the setup root, a database destination
            ' and a nonzero source publish batch definition ID.
            If strRoot = c_strSetup And
               Not oNewParent.IsExternal And
               m_oEngine.SrcPubBatchDefID <> 0 Then
                AddMinimalBatchDefRow(oOldParent, oNewParent, bSkipTransfer)
            End If
        End Sub

#End Region


#Region " Row Processing "

        Public Function ConvertRoutine(ByRef oChildTable As TableMap, ByRef oOldParent As IBaseTable, ByRef oNewParent As IBaseTable, _
        ByRef lOldDbVer As Integer, ByRef lNewDbVer As Integer, ByRef lOldSPNum As Integer, ByRef lNewSPNum As Integer, _
        ByRef lOldSchemaVer As Integer, ByRef lNewSchemaVer As Integer) As Boolean Implements IBaseRoutines.ConvertRoutine

            ' Differing schema versions are reported as an error before any conversion is tried.
            If lOldSchemaVer <> lNewSchemaVer Then
                RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrDiffSchemaVer, "(" & lOldSchemaVer & "<>" & lNewSchemaVer & ")")
            End If

            ConvertRoutine = False
            ' Conversion applies when database versions differ, or when a database-to-database
            ' copy targets version 30 with service pack number 10010 or higher, and only for
            ' tables with a convert routine; e.g. 30 to 30 at 10010 converts, while 30 to 30 at
            ' 10005 returns False.
            If (lOldDbVer <> lNewDbVer Or lOldSchemaVer <> lNewSchemaVer _
                    Or (lNewDbVer = 30 And lNewSPNum >= 10010 And IsCopyFromDbToDb(oOldParent, oNewParent))) _
                And oChildTable.ConvertRoutine Then
                Dim DstDbTable As DaoTable
                ' The destination must be a DaoTable here; CType throws InvalidCastException for
                ' any other parent type.
                DstDbTable = CType(oNewParent, DaoTable)
                Select Case oChildTable.Name
                    Case "ProcessReplaces"
                        ' When versions differ, only an old version of 7 is converted, e.g. 7 to
                        ' 30 converts and 9 to 30 returns False; equal versions, reached through
                        ' the service pack rule, also convert.
                        If lOldDbVer <> lNewDbVer And lOldDbVer <> 7 Then
                            Return False
                        End If
                        ConvertProcessReplaces(oOldParent, DstDbTable, lOldDbVer, lNewDbVer)
                        Return True
                    Case "Processes"
                        ConvertProcess(oOldParent, DstDbTable, lOldDbVer, lNewDbVer)
                        Return True
                    Case "Functions"
                        Return True
                    Case "QueueProperty"
                        If lOldDbVer <> lNewDbVer And lOldDbVer <> 7 Then
                            Return False
                        Else
                            Return True
                        End If
                    ' Cases whose version test fails leave the Select without a Return, so the
                    ' function yields the False set above, e.g. Queue from version 18 or later.
                    Case "Queue"
                        If lOldDbVer < 18 Then
                            ConvertQueues(oOldParent, DstDbTable)
                            Return True
                        End If
                    ' BatchQueue is always handled: versions below 18 are rebuilt from the
                    ' procDuplicateQueues stored procedure, and later ones go through
                    ' ConvertBatchQueue.
                    Case "BatchQueue"
                        If lOldDbVer < 18 Then
                            ConvertFromStoredProc(oChildTable, "procDuplicateQueues")
                        Else
                            ConvertBatchQueue(oOldParent, DstDbTable)
                        End If
                        Return True
                    Case "BatchCustomProperty"
                        If lOldDbVer < 18 Then
                            ConvertFromStoredProc(oChildTable, "procDuplicateCustomProperties")
                            Return True
                        End If
                    Case "AutoNumber"
                        Return True
                    Case "RecogOpt"
                        If lOldDbVer < 25 Then
                            ConvertRecogOpt(oChildTable, oOldParent, DstDbTable)
                            Return True
                        End If
                    Case "BatchDefNameFormat"
                        If lOldDbVer < 25 Then
                            ConvertBatchDefNameFormat(DstDbTable)
                            Return True
                        End If

                    ' Image compression options are converted only from versions below 28, only
                    ' when IsConversion holds, and never for the administration database type.
                    Case "ImgCompressOpt"
                        If lOldDbVer < 28 And IsConversion(oOldParent, DstDbTable) And DatabaseType <> DbXmlConverter.KfxAcDatabaseType.KfxAcDbAdmin Then
                            ConvertImgCompressOpt(oChildTable, DstDbTable)
                            Return True
                        End If

                    Case Else
                        RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrConvertRoutine, "(" & oChildTable.ConvertRoutine & ")")
                End Select
            End If

        End Function

        Public Function ExportRoutine(ByRef oChildTable As TableMap, ByRef oOldParent As IBaseTable, ByRef oNewParent As IBaseTable) As Boolean Implements IBaseRoutines.ExportRoutine
            ExportRoutine = False
            ' Runs only when the destination is external and the table has an export routine; the
            ' source must be a DaoTable and the destination an XmlDumpTable, or the casts throw.
            If oNewParent.IsExternal And oChildTable.ExportRoutine Then
                Dim SrcDbTable As DaoTable
                Dim DestXmlDumpTable As XmlDumpTable
                SrcDbTable = CType(oOldParent, DaoTable)
                DestXmlDumpTable = CType(oNewParent, XmlDumpTable)
                ' Defaults to True once entered, so AutoNumber exits below as handled without
                ' writing anything; only BatchDocument and BatchField pass on their helper's own
                ' result.
                ExportRoutine = True
                Select Case oChildTable.Name
                    Case "BatchDocument"
                        ExportRoutine = ExportDocuments(SrcDbTable, DestXmlDumpTable)
                    Case "ReleaseSetup"
                        ' ReleaseSetup and PDFProperty export through the same Import helpers,
                        ' here given the XML dump table as destination.
                        Me.ImportReleaseSetup(CType(SrcDbTable, IBaseTable), DestXmlDumpTable)
                    Case "PDFProperty"
                        Me.ImportPDFProperty(CType(SrcDbTable, IBaseTable), DestXmlDumpTable)
                    Case "AutoNumber"
                        Exit Function
                    Case "BatchField"
                        ExportRoutine = ExportBatchField(SrcDbTable, DestXmlDumpTable)
                    Case "BatchTable"
                        ExportBatchTable(SrcDbTable, DestXmlDumpTable)
                    Case "BatchTableRow"
                        ExportBatchTableRow(SrcDbTable, DestXmlDumpTable)
                    Case "FolderCreationRule"
                        ExportFolderCreationRule(SrcDbTable, DestXmlDumpTable)
                    Case Else
                        RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrExportRoutine, "(" & oChildTable.ExportRoutine & ")")
                End Select
            End If

        End Function

        Public Function ImportRoutine(ByRef oChildTable As TableMap, ByRef oOldTable As IBaseTable, ByRef oNewParent As IBaseTable) As Boolean Implements IBaseRoutines.ImportRoutine
            Dim DstDbTable As DaoTable

            ImportRoutine = False

            ' Runs only for a database destination and a table with an import routine, and returns
            ' True once any listed helper returns.
            If Not oNewParent.IsExternal And oChildTable.ImportRoutine Then
                DstDbTable = CType(oNewParent, DaoTable)
                Select Case oChildTable.Name
                    Case "BatchDocument"
                        ImportDocuments(oOldTable, DstDbTable)
                    Case "BatchFolder"
                        ImportFolders(oOldTable, DstDbTable)
                    Case "ReleaseSetup"
                        ImportReleaseSetup(oOldTable, DstDbTable)
                    Case "ReleaseLink"
                        ImportReleaseLink(oOldTable, DstDbTable)
                    Case "PDFProperty"
                        ImportPDFProperty(oOldTable, DstDbTable)
                    Case cm_strTblDatabaseVars
                        ImportDatabaseVars(oOldTable, DstDbTable)
                    Case "BatchDef"
                        ImportBatchDef(oOldTable, DstDbTable)
                    Case "BatchTotal"
                        ImportBatchTotals(oOldTable, DstDbTable)
                    Case "ReleaseScript"
                        ImportReleaseScripts(oOldTable, DstDbTable)
                    Case "Processes"
                        ImportProcess(oOldTable, DstDbTable)
                    Case "Functions"
                        ImportFunction(oOldTable, DstDbTable)
                    ' Queue and AsnWorkflowAgent share one helper, which is also given the child
                    ' table map.
                    Case "Queue", "AsnWorkflowAgent"
                        ImportQueues(oOldTable, DstDbTable, oChildTable)
                    Case "BatchDef_DocDef"
                        ImportBatchDef_DocDef(oOldTable, DstDbTable)
                    Case "FolderCreationRule"
                        ImportFolderCreationRule(oOldTable, DstDbTable)
                    Case "BatchPage"
                        ImportLoosePages(oOldTable, DstDbTable)
                    Case "DocumentDef"
                        ImportDocumentDef(oOldTable, DstDbTable)
                    Case "FolderDef"
                        ImportFolderDef(oOldTable, DstDbTable)
                    Case "Batch"
                        ImportBatch(oOldTable, DstDbTable)
                    Case "IndexZone"
                        ImportIndexZone(oOldTable, DstDbTable)
                    Case Else
                        RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrImportRoutine, "(" & oChildTable.ImportRoutine & ")")
                End Select

                ImportRoutine = True
            End If

        End Function

        Public Function NewRowRoutine(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable) As Boolean Implements IBaseRoutines.NewRowRoutine
            ' Version numbers come from the engine rather than from arguments, so they are those
            ' of the current transfer.
            Dim lOldDbVer As Integer = Me.m_oEngine.OldDbVersion
            Dim lNewDbVer As Integer = Me.m_oEngine.NewDbVersion
            Dim oOldChildTable As IBaseTable
            Dim oNewChildTable As IBaseTable

            NewRowRoutine = False
            Select Case oOldTable.TableMap.Name
                Case "ReleaseScript"
                    ' An old-format script copied between databases of different versions is
                    ' reported using resource 4006 with its natural key, and the engine is set to
                    ' skip duplicates.
                    If lOldDbVer <> lNewDbVer And IsCopyFromDbToDb(oOldTable, oNewTable) _
                        And CBool(oOldTable.Value("Is20Script")) Then
                        Me.m_oEngine.RaiseWarning(Replace(GetResource(4006), "%1", CStr(oOldTable.Value(oOldTable.TableMap.NaturalKey))))
                        Me.m_oEngine.RowAction = ImportExportEngine.TransferModes.SkipDuplicates
                        Return True
                    Else
                        Return False
                    End If
                Case "ReleaseSetup"
                    NewRowRoutine = False
                    ' Only for database-to-database copies from versions below 9 into a different
                    ' version: the setup's script is looked up, and if it is old-format the setup
                    ' is skipped.
                    If lOldDbVer <> lNewDbVer And lOldDbVer < 9 _
                            And IsCopyFromDbToDb(oOldTable, oNewTable) Then
                        oOldChildTable = oOldTable.OpenChild(GetTable("ReleaseScript"), _
                            "SELECT * FROM ReleaseScript WHERE RelScriptID=" & CStr(Val(oOldTable.Value("RelScriptID"))))
                        Using oOldChildTable
                            If CBool(oOldChildTable.Value("Is20Script")) Then
                                ' The BatchDef name used in the warning is read from the source
                                ' side through oOldTable as well.
                                oNewChildTable = oOldTable.OpenChild(GetTable("BatchDef"), _
                                    "SELECT * FROM BatchDef WHERE BatchDefID=" & CStr(Val(oOldTable.Value("BatchDefID"))))
                                Using oNewChildTable
                                    ' Resource 4007 gets the script name for %1 and the batch
                                    ' definition name for %2; both Using blocks close their tables
                                    ' on the Return.
                                    Me.m_oEngine.RaiseWarning(Replace(Replace(GetResource(4007), "%1", CStr(oOldChildTable.Value("Name"))), "%2", CStr(oNewChildTable.Value("Name"))))
                                    Me.m_oEngine.RowAction = ImportExportEngine.TransferModes.SkipDuplicates
                                    Return True
                                End Using
                            End If
                        End Using
                    End If
                Case "BatchDef"
                    ' Zero means InitializeTransfer added no row beforehand, so the engine handles
                    ' the BatchDef row normally.
                    Select Case m_lAddedMinimalBatchDefRow
                        Case 0 'did not add row before starting to transfer
                            Return False
                        Case Else 'use existing row
                            ' When GetNewRow succeeds on the prepared row the engine treats it as
                            ' new, and otherwise it updates the existing duplicate; either way the
                            ' row status is reported with the source natural key.
                            If oNewTable.GetNewRow(CStr(m_lAddedMinimalBatchDefRow)) Then
                                m_oEngine.RowAction = ImportExportEngine.TransferModes.NoDuplicateFound
                            Else
                                Me.m_oEngine.RowAction = ImportExportEngine.TransferModes.UpdateDuplicates
                            End If
                            Me.m_oEngine.RaiseRowStatus(oNewTable, oOldTable.Value(oOldTable.TableMap.NaturalKey), "")
                            Return True
                    End Select
                Case Else
                    ' Any table map name not handled above raises the NewRowRoutine error with the
                    ' table's external name.
                    RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrNewRowRoutine, "(" & oOldTable.TableMap.ExtName & ")")

            End Select
        End Function


#End Region
#End Region
    End Class

End Namespace
