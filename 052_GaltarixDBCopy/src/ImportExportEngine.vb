Option Compare Text
Imports Galtarix.DBCopy.IO
Imports Galtarix.DBCopy.Schema
Imports System.Xml
Imports Galtarix.RENLETEC.Xml
Imports Galtarix.IKdoLib
Imports Galtarix.ACIS.IDTranslation
Imports Galtarix.DBCopy.CustomRoutines

Partial Friend Class ImportExportEngine
    Implements IDisposable

    ''' <summary>
    ''' Module parameters.
    ''' </summary>
    Private Const c_lUnnamedRecordCount As Integer = 2000
    ''' <summary>
    ''' Table names used for trapping custom storage rows
    ''' </summary>
    ''' <remarks></remarks>
    Private Const c_strFolderDefCSS As String = "FolderDefCSS"
    ''' <summary>
    ''' Custom string storage tables never use the table cache and have PublishedBatchDefID copied
    ''' before their other columns.
    ''' </summary>
    Private Const c_strBatchDefCustomStringStorage As String = "BatchDefCustomStringStorage"
    Private Const c_strDocDefCustomStringStorage As String = "DocDefCustomStringStorage"
    Private Const c_strFieldDefCustomStringStorage As String = "FieldDefCustomStringStorage"
    Private Const c_strFormDefCustomStringStorage As String = "FormDefCustomStringStorage"

    Private Const c_strIdxZonCstStrStg As String = "IdxZonCstStrStg"
    Private Const c_strIndexFieldCSS As String = "IndexFieldCSS"

    ''' <summary>
    ''' NoDuplicateFound is a per-row result held in m_eRowAction and not a user choice of transfer
    ''' mode.
    ''' </summary>
    Public Enum TransferModes
        SkipDuplicates = 0
        RenameDuplicates = 1
        UpdateDuplicates = 2
        NoDuplicateFound = 3
    End Enum
    Public Enum DataDefType
        KfxAcXmlSchema = 1
        KfxAcXmlDtd = 0
        KfxAcHtmlDoc = 2
        KfxAcNone = 3
    End Enum

    Public Enum tagSourceOrDest
        eSourceTable = 0
        eDestTable = 1
    End Enum

    Private m_oTableMapCollection As Schema.TableMapCollection

    Private m_oTranslator As Translator

    Private m_oCallStack As CallStack
    Private m_bCancel As Boolean
    Private m_eTransferMode As TransferModes
    Private m_bCheckConsistency As Boolean
    Private m_oSrcDb As IKdoDatabase
    Private m_oSrcXml As System.Xml.XmlDocument
    Private m_oDestDB As KdoDatabase
    Private m_oMarkedTableCollection As Dictionary(Of String, Dictionary(Of String, String))
    Private m_oRoutines As IBaseRoutines
    ''' <summary>
    ''' Set per row by GetRowToUpdate and read while its columns are copied.
    ''' </summary>
    Private m_eRowAction As TransferModes
    ''' <summary>
    ''' Names of tables already walked in the current marking session.
    ''' </summary>
    Private m_oTableCache As List(Of String)
    Private m_bUseUniversalFormat As Boolean
    Private m_oRegionalConverter As RegionalConverter
    Private m_oLastTranslator As Translator
    Private m_strLastIDs As String
    Private m_strLastRoot As String
    Private m_bCopyPrimaryKeys As Boolean
    Private m_oOldNameMap As Dictionary(Of String, Integer)
    ''' <summary>
    ''' Holds indexed recordssets for each table. Fix for bug 1735.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_oIndexedRecordsetsCache As Dictionary(Of String, Dictionary(Of String, KcRecordset))
    Private m_strExportDataDefinitionFile As String  ' used for export of MDB to XML
    Private m_eDataDefType As ImportExportEngine.DataDefType
    Private m_lOldDbVersion As Integer
    Private m_lNewDbVersion As Integer
    Private m_lOldSPNum As Integer
    Private m_lNewSPNum As Integer
    Private m_lOldSchemaVersion As Integer
    Private m_lNewSchemaVersion As Integer
    Private m_lXMlImportDbVersion As Integer
    Private m_oPrevSchemaVersion As KfxSchemaVersion
    '-----------------------------------------------------
    '- ID of destination batch when in batch XML mode    -
    '-----------------------------------------------------
    Private m_lDestPubBatchDefID As Integer  ' published batch def ID, not primary key
    Private m_lSrcPubBatchDefID As Integer  ' published batch def ID, not primary key If > 0 use as filter when exporting from Db (ticket 769)
    Private m_lSrcBatchID As Integer
    Private m_lDestBatchID As Integer
    Private m_bSaveAcisIdMap As Boolean  ' True means we do not optimize out copy of primary key when dbVersion is the same

    'Public methods and events

    'Events
    Public Event Status(ByRef strMsg As String)
    Public Event Warning(ByRef strWarning As String)
    Private m_bIsConverting As Boolean

#Region "IDisposable Support"
    Private m_bDisposed As Boolean ' To detect redundant calls

    ' IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
        ' A second call does nothing. The indexed recordsets and both recordset caches, current
        ' and parked, are disposed only here or on a fresh start.
        If Not m_bDisposed Then
            If disposing Then
                'Bug 3536
                DisposeIndexedRecordsetsCache(m_oIndexedRecordsetsCache)
                DisposeRecordsetCaches()
                'End Bug 3536
            End If
            m_bDisposed = True
        End If
    End Sub
#End Region

#Region "Dispose Recordset Caches, Bug 3536"
    '''<summary>
    ''' Disposes m_oLastRecordsetCache and m_oRecordsetCache, which contain DaoTable objects. Bug 3536
    ''' </summary>
    Private Sub DisposeRecordsetCaches()
        DisposeRecordsetCache(m_oLastRecordsetCache)

        DisposeRecordsetCache(m_oRecordsetCache)
    End Sub

    ''' <summary>
    ''' Disposes the DaoTable objects held in a recordset cache.
    ''' </summary>
    ''' <param name="oCache">Dictionary cache to dispose of</param>
    Private Sub DisposeRecordsetCache(ByRef oCache As Dictionary(Of String, DaoTable))

        If Not oCache Is Nothing Then
            For Each kv As System.Collections.Generic.KeyValuePair(Of String, DaoTable) In oCache
                If Not kv.Value Is Nothing Then
                    kv.Value.Dispose()
                End If
            Next
            oCache = Nothing
        End If
    End Sub


#End Region
#Region "Dispose Indexed Recordsets Cache"
    ''' <summary>
    ''' Disposes and clears any existing data in the indexed recordsets cache
    ''' </summary>
    ''' <param name="oCache">Dictionary To dispose</param>
    Private Sub DisposeIndexedRecordsetsCache(ByRef oCache As Dictionary(Of String, Dictionary(Of String, KcRecordset)))
        If Not oCache Is Nothing Then
            For Each kv In oCache
                For Each kvr In kv.Value
                    If Not kvr.Value Is Nothing Then
                        kvr.Value.Dispose()
                    End If
                Next
            Next
            oCache = Nothing
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Clears module variables and sets default values
    ''' </summary>

    Public Sub New()
        ClearMembers()
    End Sub
    ''' <summary>
    ''' Clears all variables and sets default values
    ''' </summary>

    Public Sub ClearMembers()
        m_oTableMapCollection = Nothing
        m_oCallStack = Nothing
        m_oMarkedTableCollection = Nothing
        m_oRoutines = Nothing
        m_oTableCache = Nothing
        m_oRegionalConverter = Nothing

        ' Before the references are dropped, the live translator and recordset cache are parked as
        ' "last" so the next InitializeImportExport can reuse them. Engine is cleared so the
        ' parked translator no longer points at this engine.
        If Not m_oTranslator Is Nothing Then
            m_oLastRecordsetCache = m_oRecordsetCache
            m_oLastTranslator = m_oTranslator
            m_oTranslator.Engine = Nothing
        End If

        DisposeIndexedRecordsetsCache(m_oIndexedRecordsetsCache)
        ' The recordset cache is not disposed here. Its tables live on in m_oLastRecordsetCache
        ' until Dispose or a fresh start disposes them.
        m_oRecordsetCache = Nothing
        m_oTranslator = Nothing

        m_oOldNameMap = Nothing

        m_lOldDbVersion = 0
        m_lNewDbVersion = 0
        m_lOldSPNum = 0
        m_lNewSPNum = 0
        m_lOldSchemaVersion = 0
        m_lNewSchemaVersion = 0
        m_lDestPubBatchDefID = 0
        m_lSrcPubBatchDefID = 0
        m_lSrcBatchID = 0
        m_lDestBatchID = 0
        m_strExportDataDefinitionFile = ""
        ' ClearMembers runs at the end of every import and export, so transfer mode, consistency
        ' check, data definition type and universal format must be set again before each run.
        ' Source database or XML, the destination and SaveAcisIdMap are kept.
        m_eDataDefType = DataDefType.KfxAcXmlDtd
        m_eTransferMode = TransferModes.SkipDuplicates
        m_eRowAction = TransferModes.NoDuplicateFound
        m_bCheckConsistency = True
        m_bUseUniversalFormat = False
        m_bCopyPrimaryKeys = False
        m_bIsConverting = False
    End Sub

    Public Property CallStack() As CallStack
        Get
            CallStack = m_oCallStack
        End Get
        Set(vnewValue As CallStack)
            m_oCallStack = vnewValue
        End Set
    End Property

    Public Property TableMapCollection() As Schema.TableMapCollection
        Get
            TableMapCollection = m_oTableMapCollection
        End Get
        Set(vNewValue As Schema.TableMapCollection)
            m_oTableMapCollection = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' A nonzero value limits batch WHERE clauses. It also turns off GaltarixID matching and
    ''' recordset cache reuse.
    ''' </summary>
    Public Property DestPubBatchDefID() As Integer
        Get
            DestPubBatchDefID = m_lDestPubBatchDefID
        End Get
        Set(value As Integer)
            m_lDestPubBatchDefID = value
        End Set
    End Property

    Public Property SrcPubBatchDefID() As Integer
        Get
            SrcPubBatchDefID = m_lSrcPubBatchDefID
        End Get
        Set(value As Integer)
            m_lSrcPubBatchDefID = value
        End Set
    End Property

    Public Property SrcBatchID() As Integer
        Get
            SrcBatchID = m_lSrcBatchID
        End Get
        Set(value As Integer)
            m_lSrcBatchID = value
        End Set
    End Property

    Public Property DestBatchID() As Integer
        Get
            DestBatchID = m_lDestBatchID
        End Get
        Set(value As Integer)
            m_lDestBatchID = value
        End Set
    End Property

    Public Property CheckConsistency() As Boolean
        Get
            CheckConsistency = m_bCheckConsistency
        End Get
        Set(bNewValue As Boolean)
            m_bCheckConsistency = bNewValue
        End Set
    End Property

    Public Property CustomRoutines() As IBaseRoutines
        Get
            CustomRoutines = m_oRoutines
        End Get
        Set(oNewValue As IBaseRoutines)
            m_oRoutines = oNewValue
        End Set
    End Property

    Public WriteOnly Property ExportDataDefinitionFile() As String
        Set(value As String)
            m_strExportDataDefinitionFile = value
        End Set
    End Property

    Public WriteOnly Property DataDefinitionType() As DataDefType
        Set(value As DataDefType)
            ' KfxAcHtmlDoc raises 380 and leaves the current type unchanged.
            Select Case value
                Case DataDefType.KfxAcXmlSchema, DataDefType.KfxAcXmlDtd, DataDefType.KfxAcNone
                    ' OK, keep going
                Case Else
                    Err.Raise(380)
            End Select
            m_eDataDefType = value
        End Set
    End Property
    ''' <summary>
    ''' Private Property
    ''' ValidationType
    ''' Returns the XML validation type for the current data definition type
    ''' </summary>
    ''' <returns>ValidationType</returns>
    Private ReadOnly Property ValidationType() As System.Xml.ValidationType
        Get
            Dim eRet As System.Xml.ValidationType
            ' The setter rejects KfxAcHtmlDoc, so no case is needed for it.
            Select Case m_eDataDefType
                Case DataDefType.KfxAcXmlSchema
                    eRet = System.Xml.ValidationType.Schema
                Case DataDefType.KfxAcXmlDtd
                    eRet = System.Xml.ValidationType.DTD
                Case DataDefType.KfxAcNone
                    eRet = System.Xml.ValidationType.None
            End Select
            ValidationType = eRet
        End Get
    End Property
    ''' <summary>
    ''' Public Property
    ''' </summary>
    Public WriteOnly Property Cancel() As Boolean
        Set(value As Boolean)
            m_bCancel = value

            ' Setting True only raises a message. The work stops at the next DoCancel, which runs
            ' at each Mark call and each child table.
            If m_bCancel Then
                RaiseEvent Status(My.Resources.ResourceManager.GetString("str" & 123))
            End If
        End Set
    End Property

    '''<summary>
    ''' Transfer mode applied to rows that already exist in the destination.
    '''</summary>
    Public Property TransferMode() As TransferModes
        Get
            TransferMode = m_eTransferMode
        End Get
        Set(eMode As TransferModes)
            m_eTransferMode = eMode
        End Set
    End Property
    ''' <summary>
    ''' Read-only property
    ''' "Get the old Database Version"
    ''' </summary>
    Public ReadOnly Property OldDbVersion() As Integer
        Get
            Return m_lOldDbVersion
        End Get
    End Property
    ''' <summary>
    ''' Read-only property
    ''' "Get the new Database Version"
    ''' </summary>
    Public ReadOnly Property NewDbVersion() As Integer
        Get
            Return m_lNewDbVersion
        End Get
    End Property
    ''' <summary>
    ''' Read-only property
    ''' "Get the Database Version number of the XML that is being imported"
    ''' </summary>
    Public ReadOnly Property XMlImportDbVersion() As Integer
        Get
            Return m_lXMlImportDbVersion
        End Get
    End Property
    ''' <summary>
    ''' Read-only property
    ''' "Get the old Service Pack number"
    ''' </summary>
    Public ReadOnly Property OldServicePackNum() As Integer
        Get
            Return m_lOldSPNum
        End Get
    End Property
    ''' <summary>
    ''' Read-only property
    ''' "Get the new Service Pack number"
    ''' </summary>
    Public ReadOnly Property NewServicePackNum() As Integer
        Get
            Return m_lNewSPNum
        End Get
    End Property
    ''' <summary>
    ''' Read-only property
    ''' "Get the old Schema Version number"
    ''' </summary>
    Public ReadOnly Property OldSchemaVersion() As Integer
        Get
            Return m_lOldSchemaVersion
        End Get
    End Property
    ''' <summary>
    ''' Read-only property
    ''' "Get the new Schema Version number"
    ''' </summary>
    Public ReadOnly Property NewSchemaVersion() As Integer
        Get
            Return m_lNewSchemaVersion
        End Get
    End Property
    ''' <summary>
    ''' Internal Property Translator
    ''' " Translator used to update Db"
    ''' </summary>
    ''' <returns></returns>
    Friend ReadOnly Property Translator() As Translator
        Get
            ' Created on demand, without a source, destination or engine.
            If m_oTranslator Is Nothing Then
                m_oTranslator = New Translator
            End If
            Translator = m_oTranslator
        End Get
    End Property
    ''' <summary>
    ''' Fix IKDO Merge Point 3.
    ''' Use IKDO Merge Point 4.
    ''' Gets or sets the source IKDO Database.
    ''' This is Set by consumer or Driver class 
    ''' </summary>
    Public Property SourceMdb() As IKdoDatabase
        Get
            SourceMdb = m_oSrcDb
        End Get
        Set(vNewValue As IKdoDatabase)
            ' A source is set once per engine. An XML source, or a database with another name,
            ' raises 2011. The same name keeps the first object, and vNewValue must not be Nothing
            ' once a source exists.
            If Not m_oSrcXml Is Nothing Then
                Err.Raise(2011, "", My.Resources.ResourceManager.GetString("str" & 2011))
            End If
            If Not m_oSrcDb Is Nothing Then
                If m_oSrcDb.Name <> vNewValue.Name Then
                    Err.Raise(2011, "", My.Resources.ResourceManager.GetString("str" & 2011))
                End If
            Else
                m_oSrcDb = vNewValue
            End If
        End Set
    End Property
    ''' <summary>
    ''' "Write only property"
    ''' "Set the source XML Document "IKDO Merge Point 4
    ''' This is Set by consumer or Driver class 
    ''' </summary>
    Public WriteOnly Property SourceXML() As String
        Set(vNewValue As String)
            If Not m_oSrcDb Is Nothing Then
                Err.Raise(2011, "", My.Resources.ResourceManager.GetString("str" & 2011))
            End If
            ' The file is loaded and validated with the current ValidationType before the
            ' comparison, so DataDefinitionType must be set first. Another BaseURI raises 2011.
            Dim oSrcXml As System.Xml.XmlDocument = LoadXmlFromFile(vNewValue, ValidationType)
            If Not m_oSrcXml Is Nothing Then
                If m_oSrcXml.BaseURI <> oSrcXml.BaseURI Then
                    Err.Raise(2011, "", My.Resources.ResourceManager.GetString("str" & 2011))
                End If
            Else
                m_oSrcXml = oSrcXml
            End If
        End Set
    End Property

    ''' <summary>
    ''' "Read only property"
    ''' "Get the destination Db (used by push methods). 
    ''' </summary>
    Friend ReadOnly Property DestinationMdb() As KdoDatabase
        Get
            DestinationMdb = m_oDestDB
        End Get
    End Property
    ''' <summary>
    ''' Int.Property RowAction
    ''' Gets or Sets the action taken for the current row.
    '''</summary>
    Friend Property RowAction() As ImportExportEngine.TransferModes
        Get
            RowAction = m_eRowAction
        End Get
        Set(eAction As ImportExportEngine.TransferModes)
            m_eRowAction = eAction
        End Set
    End Property

    ''' <summary>
    ''' Int.Property UseUniversalFormat
    ''' "Used when importing from or exporting to XML.
    ''' If set to True, then allow existing Db's to be converted into a universal format. 
    ''' </summary>
    Friend Property UseUniversalFormat() As Boolean
        Get
            UseUniversalFormat = m_bUseUniversalFormat
        End Get
        Set(bNewValue As Boolean)
            m_bUseUniversalFormat = bNewValue
        End Set
    End Property

    Friend Property CopyPrimaryKeys() As Boolean
        Get
            CopyPrimaryKeys = m_bCopyPrimaryKeys
        End Get
        Set(bNewValue As Boolean)
            m_bCopyPrimaryKeys = bNewValue
        End Set
    End Property

    Friend ReadOnly Property MarkedObjects() As Boolean
        Get
            ' True from the first Mark call until ClearMembers.
            MarkedObjects = Not m_oMarkedTableCollection Is Nothing
        End Get
    End Property

    Public Property OldNameMap() As Dictionary(Of String, Integer)
        Get
            Return m_oOldNameMap
        End Get
        Set(value As Dictionary(Of String, Integer))
            m_oOldNameMap = value
        End Set
    End Property
#Region "Indexed Recordset Logic.  Bug 1735"
    Private ReadOnly Property IndexedRecordsets(ByVal strTableName As String) As Dictionary(Of String, KcRecordset)
        Get
            ' Each table gets its dictionary on first access. DisposeIndexedRecordsetsCache drops
            ' them all.
            If m_oIndexedRecordsetsCache Is Nothing Then
                m_oIndexedRecordsetsCache = New Dictionary(Of String, Dictionary(Of String, KcRecordset))
            End If
            Dim oRet As Dictionary(Of String, KcRecordset)
            If m_oIndexedRecordsetsCache.ContainsKey(strTableName) Then
                oRet = m_oIndexedRecordsetsCache(strTableName)
            Else
                oRet = New Dictionary(Of String, KcRecordset)
                m_oIndexedRecordsetsCache.Add(strTableName, oRet)
            End If
            Return oRet
        End Get
    End Property

    Public ReadOnly Property IndexedRecordset(ByVal strTableName As String, ByVal strIndexedParentKey As String) As KcRecordset
        Get
            Dim oIndexCache As Dictionary(Of String, KcRecordset) = IndexedRecordsets(strTableName)
            ' Returns Nothing when no recordset is cached under that parent column.
            If oIndexCache.ContainsKey(strIndexedParentKey) Then
                Return oIndexCache(strIndexedParentKey)
            Else
                Return Nothing
            End If
        End Get
    End Property
#End Region

    ''' <summary>
    ''' True keeps the ACIS ID map, so primary keys are not copied even when the database versions match.
    ''' </summary>
    Public Property SaveAcisIdMap() As Boolean
        Get
            Return m_bSaveAcisIdMap
        End Get
        Set(value As Boolean)
            m_bSaveAcisIdMap = value
        End Set
    End Property

    Public Property IsConverting() As Boolean
        Get
            Return m_bIsConverting
        End Get
        Set(value As Boolean)
            m_bIsConverting = value
        End Set
    End Property

    ''' <summary>Raises a warning message. IKDO Merge Point 5.
    ''' </summary>
    ''' <param Name="strWarning"></param>
    Friend Sub RaiseWarning(ByRef strWarning As String)
        RaiseEvent Warning(strWarning)
    End Sub
    ''' <summary>
    ''' "Progress message during import from XML file"' IKDO Merge Point 5.
    ''' </summary>
    ''' <param Name="strMsg"></param>
    Friend Sub RaiseStatus(ByRef strMsg As String)
        RaiseEvent Status(strMsg)
    End Sub
    '''<summary>
    ''' Private Method of the class "Do Cancel" 
    ''' Raises the status event and an error when the process is aborted.
    ''' </summary>
    Private Sub DoCancel()
        If m_bCancel Then
            ' All state is cleared before error 122 is raised. m_bCancel stays set until
            ' InitializeImportExport resets it.
            ClearMembers()

            RaiseEvent Status(My.Resources.ResourceManager.GetString("str" & 122))
            Err.Raise(122, "", My.Resources.ResourceManager.GetString("str" & 122))
        End If
    End Sub
    '''<summary>
    ''' Private Method 
    ''' Initializes variables and caches before the import-export process begins 
    ''' </summary>
    ''' <param Name="dbSrc">Param - "source Db "</param>
    ''' <param Name="dbDest">Param - "destination Db"</param>
    ''' <param Name="strRoot">Param - Root node of the table. used for translation</param>
    ''' <remarks></remarks>
    Private Sub InitializeImportExport(ByRef dbSrc As KdoDatabase, ByRef dbDest As KdoDatabase, ByRef strRoot As String)
        m_lOldDbVersion = 0
        m_lNewDbVersion = 0
        m_lOldSchemaVersion = 0
        m_lNewSchemaVersion = 0
        ' Only the service pack numbers are known here. Database and schema versions stay 0 until
        ' the root row is copied or ReadVersions runs.
        m_lOldSPNum = dbSrc.DatabaseServicePackNum
        m_lNewSPNum = dbDest.DatabaseServicePackNum

        m_bCancel = False
        ' A source without a readable schema version leaves m_oPrevSchemaVersion as Nothing, which
        ' turns off the BatchClassFilter version check in CopyAutomaticTable.
        Try
            m_oPrevSchemaVersion = dbSrc.ReadSchemaVersion
        Catch ex As Exception
            m_oPrevSchemaVersion = Nothing
        End Try

        ' True from CanUseCache means start fresh: old caches are disposed, and a new Translator
        ' is bound to both databases. The IDs and root are stored so the next run can compare
        ' against them.
        If CanUseCache(dbSrc, dbDest, strRoot) Then
            DisposeRecordsetCaches()
            m_oLastTranslator = Nothing
            m_oTranslator = Nothing
            m_oTranslator = New Translator
            m_oTranslator.SourceDatabase = dbSrc
            m_oTranslator.DestinationDatabase = dbDest
            m_oTranslator.TableMapCollection = m_oTableMapCollection

            m_strLastIDs = DestPubBatchDefID & ";" & SrcBatchID & ";" & DestBatchID
            m_strLastRoot = strRoot
        Else
            '' Move Translator from last cache
            m_oRecordsetCache = m_oLastRecordsetCache
            m_oLastRecordsetCache = Nothing
            m_oTranslator = m_oLastTranslator
            m_oLastTranslator = Nothing
            For Each o As DaoTable In m_oRecordsetCache.Values
                o.MoveFirst()
            Next
        End If
        ' The translator is bound to this engine on both paths. ClearMembers unbinds it.
        m_oTranslator.Engine = Me
        m_oDestDB = dbDest
        m_oOldNameMap = Nothing
        ' Indexed recordsets are never carried from one run to the next.
        DisposeIndexedRecordsetsCache(m_oIndexedRecordsetsCache)
    End Sub
    ''' <summary>
    ''' Private method CanUseCache...
    ''' </summary>
    ''' <param name="dbSrc"></param>
    ''' <param name="dbDest"></param>
    ''' <param name="strRoot"></param>
    Private Function CanUseCache(ByRef dbSrc As KdoDatabase, ByRef dbDest As KdoDatabase, ByRef strRoot As String) As Boolean
        ' Returns False only when the previous run's recordset cache and translator can be reused.
        ' That needs both to exist, DestPubBatchDefID to be 0, the IDs to match, both database
        ' names to match, and neither root to be AscentCaptureAdministrativeCatalog. True means
        ' start fresh.
        Dim bRetVal As Boolean = True

        If Not m_oLastRecordsetCache Is Nothing And Not m_oLastTranslator Is Nothing Then
            ' The IDs string looks like "0;5;7" for DestPubBatchDefID 0, SrcBatchID 5 and
            ' DestBatchID 7. Reuse requires the same string as the last run.
            If DestPubBatchDefID = 0 And m_strLastIDs = DestPubBatchDefID & ";" & SrcBatchID & ";" & DestBatchID Then
                If m_oLastTranslator.SourceDatabase.Name = dbSrc.Name And m_oLastTranslator.DestinationDatabase.Name = dbDest.Name Then
                    If Not (m_strLastRoot = "AscentCaptureAdministrativeCatalog" Or strRoot = "AscentCaptureAdministrativeCatalog") Then
                        bRetVal = False
                    End If
                End If
            End If
        End If
        Return bRetVal
    End Function
    '''<summary> 
    ''' Fix IKDO Merge Point 5
    ''' Use IKDO Merge Point 6.
    ''' Marks a named object in the source XML file for transfer.
    '''</summary>
    ''' <param Name="strXmlFile">Param - "XML file to read records from."</param>
    ''' <param Name="strRoot">Param - "Root table of records."</param>
    Public Sub MarkXmlObject(ByRef strXmlFile As String, ByRef strRoot As String, ByRef strTable As String, ByRef strName As String)
        DoCancel()
        m_oCallStack.EnterTable("MarkXmlObject")
        ' Assigning SourceXML loads the file. A different file in a later call raises 2011.
        SourceXML = strXmlFile  ' IKDO Merge Point 6.

        Dim otblMap As TableMap = m_oTableMapCollection.Item(strTable)
        RaiseEvent Status(My.Resources.ResourceManager.GetString("str" & 3005) & otblMap.ExtName & " " & strName)

        If m_oTranslator Is Nothing Then
            m_oTranslator = New Translator
            m_oTranslator.Engine = Me
            m_oTranslator.TableMapCollection = m_oTableMapCollection
        End If

        ' Nothing marks the source as XML. ImportMarkedObjects and ExportMarkedObjects test this
        ' to choose the reader.
        m_oTranslator.SourceDatabase = Nothing

        ' Marks are looked up by natural key, so only tables locatable by it can be marked.
        If Not otblMap.LocatableByNaturalKey Then
            Err.Raise(2009, "", My.Resources.ResourceManager.GetString("str" & 2009) & "(" & strTable & ")")
        End If

        If m_oMarkedTableCollection Is Nothing Then
            m_oMarkedTableCollection = New Dictionary(Of String, Dictionary(Of String, String))
            m_oTableCache = New List(Of String)
        End If


        Using oXmlReadTable As New XmlReadTable
            oXmlReadTable.Document = m_oSrcXml
            Using oTable As IBaseTable = oXmlReadTable.OpenChild(GetTable(strRoot))
                ' The versions read here let marking and copying skip tables newer than the
                ' source.
                ReadVersions(oTable)
            End Using
        End Using
        ' XML marks hold the natural-key value, which BuildQuery matches by natural key.
        MarkRowForTransfer(otblMap.Name, strName)

        m_oCallStack.ExitTable()
    End Sub
    '''<summary>
    '''Marks the Galtarix Db objects in the source Db 
    ''' Fix IKDO Merge Point 5
    ''' Use IKDO Merge Point 6.
    '''</summary>
    ''' <param Name="db">Param - "source Db"</param>
    ''' <param Name="strTable">Param - Name of record group.</param>
    ''' <param Name="strName">Param - Value of record's Name field</param>
    Public Sub MarkMdbObject(db As KdoDatabase, ByRef strRoot As String, ByRef strTable As String, ByRef strName As String)
        DoCancel()
        Dim bOldResourceFlag As Boolean
        m_oCallStack.EnterTable("MarkMdbObject")

        Dim otblMap As TableMap = m_oTableMapCollection.Item(strTable)
        RaiseEvent Status(My.Resources.ResourceManager.GetString("str" & 3005) & otblMap.ExtName & " " & strName)

        bOldResourceFlag = False
        Try
            ' The flag is saved and restored in Finally, so changes made to it during marking are
            ' undone.
            bOldResourceFlag = db.DisabledResourceLookup

            If m_oTranslator Is Nothing Then
                m_oTranslator = New Translator
                m_oTranslator.Engine = Me
                m_oTranslator.TableMapCollection = m_oTableMapCollection
            End If

            m_oTranslator.SourceDatabase = db
            SourceMdb = db

            If Not otblMap.LocatableByNaturalKey Then
                Err.Raise(2009, "", My.Resources.ResourceManager.GetString("str" & 2009) & " (" & otblMap.ExtName & ")")
            End If

            If m_oMarkedTableCollection Is Nothing Then
                m_oMarkedTableCollection = New Dictionary(Of String, Dictionary(Of String, String))
                m_oTableCache = New List(Of String)
            End If

            Using oDaoTable As New DaoTable
                oDaoTable.Database = db
                oDaoTable.Engine = Me
                Using oRootTable As IBaseTable = oDaoTable.OpenChild(GetTable(strRoot))
                    ReadVersions(oRootTable)
                End Using

                ' The row is found by natural key but marked by primary key, which BuildQuery puts
                ' in an IN list.
                Using oTable As IBaseTable = oDaoTable.OpenChild(otblMap, String.Empty, Nothing, otblMap.NaturalKey, strName)
                    MarkRowForTransfer(otblMap.Name, oTable.Value(otblMap.PrimaryKey))
                End Using
            End Using
        Finally
            db.DisabledResourceLookup = bOldResourceFlag
        End Try
        m_oCallStack.ExitTable()
    End Sub
    '''<summary>
    ''' Fix IKDO Merge Point 3.
    ''' Use IKDO Merge Point 4.
    ''' ImportMarkedObjects...
    ''' "Imports only records previously marked for export from the source Db or XML file."
    ''' </summary>
    ''' <param Name="db">The destination Db</param>
    ''' <param Name="strRoot">The root table</param>
    Public Sub ImportMarkedObjects(ByRef db As KdoDatabase, ByRef strRoot As String)
        ' Must follow MarkXmlObject or MarkMdbObject, which create the translator and set the
        ' source. Versions come from ReadVersions during marking, not from InitializeImportExport.
        Dim bOldResourceFlag = False

        Try
            bOldResourceFlag = db.DisabledResourceLookup  ' no need to return default values
            m_oTranslator.DestinationDatabase = db
            m_oDestDB = db
            m_oCallStack.EnterTable("ImportMarkedObjects")
            Using oDaoTable As New DaoTable
                oDaoTable.Engine = Me
                oDaoTable.Database = db
                oDaoTable.UseWriteOnlyTableQueries = True  ' ticket 428

                Dim bSrcIsXml As Boolean
                Dim oXmlReadTable As XmlReadTable = New XmlReadTable
                oXmlReadTable.ImportExportEngine = Me
                Dim oSourceTable As IBaseTable
                ' The source kind follows the translator: a database when marking set
                ' SourceDatabase, XML otherwise.
                If Not (m_oTranslator.SourceDatabase Is Nothing) Then
                    bSrcIsXml = False
                    Dim oDaoReadTable As New DaoTable
                    oDaoReadTable.Engine = Me
                    oDaoReadTable.Database = m_oTranslator.SourceDatabase
                    oSourceTable = oDaoReadTable
                Else
                    bSrcIsXml = True
                    oXmlReadTable.Document = m_oSrcXml
                    oSourceTable = oXmlReadTable
                End If

                Using oSourceTable
                    ' Ticket 745 - Turn off cacheing when importing marked objects.
                    '   newtable statements used in this method are forcing unecessary
                    '   inserts leading to resouce key errors.
                    ' Ticket 715 - Cached EXTERNAL entires are done after OBJ data entered
                    '   keeping this method as is.
                    MarkAutomaticTable(oSourceTable, strRoot)
                    CopyAutomaticTable(oSourceTable, oDaoTable, strRoot)
                End Using

                If UseUniversalFormat Then
                    If strRoot = "AscentCaptureSetup" Then
                        Dim oBatchDefs As Dictionary(Of String, String)
                        Dim oDocDefs As Dictionary(Of String, String)
                        Dim oFieldDefs As Dictionary(Of String, String)
                        Dim oFolderDefs As Dictionary(Of String, String)

                        ' For the regional conversion, XML sources supply translated values and
                        ' database sources supply IDs.
                        If bSrcIsXml Then
                            oBatchDefs = Translator.GetValuesColumnCollection("BatchDef")
                            oFolderDefs = Translator.GetValuesColumnCollection("FolderDef")
                            oDocDefs = Translator.GetValuesColumnCollection("DocumentDef")
                            oFieldDefs = Translator.GetValuesColumnCollection("FieldDef")
                        Else
                            oBatchDefs = Translator.GetIdsColumnCollection("BatchDef")
                            oFolderDefs = Translator.GetIdsColumnCollection("FolderDef")
                            oDocDefs = Translator.GetIdsColumnCollection("DocumentDef")
                            oFieldDefs = Translator.GetIdsColumnCollection("FieldDef")
                        End If

                        GetRegionalConverter().SetupDbToLocal(oDaoTable.Database, oBatchDefs, oFolderDefs, oDocDefs, oFieldDefs)
                    ElseIf strRoot = "AscentCaptureRuntime" Then
                        GetRegionalConverter().RuntimeDbToLocal(oDaoTable.Database)
                    End If
                End If
            End Using
        Finally
            db.DisabledResourceLookup = bOldResourceFlag
        End Try
        m_oCallStack.ExitTable()

        ' The marks are dropped here, so another marked transfer needs new Mark calls.
        ClearMembers() ' cache objects must be cleared
    End Sub

    '''<summary>
    ''' Fix IKDO Merge Point 5
    ''' Use IKDO Merge Point 6.
    '''Export only marked records to XML. 
    '''</summary>
    ''' <param name="strXmlFile">Xml file to dump records to</param>
    ''' <param name="strRoot">The root table of records</param>
    Public Sub ExportMarkedObjects(ByRef strXmlFile As String, ByRef strRoot As String)
        m_oCallStack.EnterTable("ExportMarkedObjects")
        m_oTranslator.DestinationDatabase = Nothing
        m_oDestDB = Nothing

        Dim oXmlDump As New IO.XmlDump
        Dim strDataDefFile As String = String.Empty
        Dim strRootName As String = String.Empty
        ' A DTD reference is written only when a file is set and the type is DTD. The root element
        ' uses the root table's external name, or its name when that is empty.
        If Len(m_strExportDataDefinitionFile) > 0 And m_eDataDefType = DataDefType.KfxAcXmlDtd Then
            strDataDefFile = m_strExportDataDefinitionFile
            strRootName = GetTable(strRoot).ExtName
            If Len(strRootName) = 0 Then
                strRootName = GetTable(strRoot).Name
            End If
        End If
        oXmlDump.OpenXml(strXmlFile, strRootName, strDataDefFile)
        Using oXmlDumpTable As New XmlDumpTable
            oXmlDumpTable.XmlDump = oXmlDump
            Dim oSourceTable As IBaseTable
            Dim oXmlReadTable As New XmlReadTable
            If Not (m_oTranslator.SourceDatabase Is Nothing) Then
                Dim oDaoReadTable As New DaoTable
                oDaoReadTable.Engine = Me
                oDaoReadTable.Database = m_oTranslator.SourceDatabase
                oSourceTable = oDaoReadTable
            Else
                oXmlReadTable.Document = m_oSrcXml
                oSourceTable = oXmlReadTable
            End If

            Using oSourceTable
                ' Ticket 745 - Turn off cacheing when importing marked objects.
                '   newtable statements used in this method are forcing unecessary
                '   inserts leading to resouce key errors.
                ' Ticket 715 - Cached EXTERNAL entires are done after OBJ data entered
                '   keeping this method as is.
                MarkAutomaticTable(oSourceTable, strRoot)
                CopyAutomaticTable(oSourceTable, oXmlDumpTable, strRoot)
            End Using
        End Using

        If UseUniversalFormat And strRoot = "AscentCaptureSetup" Then
            ' m_oRoutines must be a BatchRoutines object here.
            Dim oBatchRoutines As BatchRoutines = m_oRoutines
            Select Case oBatchRoutines.DatabaseType
                Case DbXmlConverter.KfxAcDatabaseType.KfxAcDbPublish
                    ' The dump is saved before being reloaded. Publish databases get a converted
                    ' copy in which every ".xml" in the path becomes ".unv", so setup.xml gives
                    ' setup.unv. Admin files are converted in place.
                    oXmlDump.Save()
                    Dim oDataElement As New DataElement
                    oDataElement.LoadFromFile(strXmlFile, ValidationType)
                    GetRegionalConverter().SetupXMLToUniversal(oDataElement)
                    oDataElement.Save(Replace(strXmlFile, ".xml", ".unv"))
                Case DbXmlConverter.KfxAcDatabaseType.KfxAcDbAdmin
                    oXmlDump.Save()
                    Dim oDataElement As New DataElement
                    oDataElement.LoadFromFile(strXmlFile, ValidationType)
                    GetRegionalConverter().SetupXMLToUniversal(oDataElement)
                    oDataElement.Save(strXmlFile)
                Case DbXmlConverter.KfxAcDatabaseType.KfxAcDbBatch
                    ' job XML is saved as it is, not converted, for now
                    oXmlDump.Save()
            End Select
        Else
            oXmlDump.Save()
        End If

        m_oCallStack.ExitTable()
        ClearMembers()
    End Sub
    '''<summary>
    ''' Recursive proc.
    ''' PRIVATE Method 
    ''' ''Check children tables only if the parent was marked for transfer '''' 
    '''</summary>
    ''' <param Name="oParent">The parent table. Should be already be marked for transfer.</param>
    ''' <param Name="strTable">The table Name for the parent table.</param>
    Private Sub MarkAutomaticTable(ByRef oParent As IBaseTable, ByRef strTable As String)
        Dim oColl As List(Of String) = m_oTableMapCollection(strTable).Children
        Dim l As Integer = oColl.Count
        Dim strChildTable As String
        If l > 0 Then
            ' Children are visited from last to first.
            For i = l - 1 To 0 Step -1
                strChildTable = oColl.Item(i)
                MarkAutomaticChild(oParent, GetTable(strChildTable))
            Next
        End If
    End Sub
    '''<summary>
    ''' Recursive proc.
    ''' PRIVATE Method 
    ''' Mark the interdependent tables that have to be transferred '''' 
    '''</summary>
    ''' <param Name="oParent">The parent whose children have to be checked.</param>
    ''' <param Name="oChildTable">The child table to check.</param>
    Private Sub MarkAutomaticChild(ByRef oParent As IBaseTable, ByRef oChildTable As TableMap)
        Dim strTable As String = oChildTable.Name

        ' Check to see if we have already processed this table.
        If IsTableCached(strTable) Then
            Exit Sub
        End If
        ' The table is added before any recursion, so cycles in the table map end.
        m_oTableCache.Add(strTable)

        ' A custom routine can take over marking for this table. True skips the default walk.
        If m_oRoutines.ConvertRoutineMarking(oChildTable, oParent, m_lOldDbVersion, m_lOldSchemaVersion) Then
            Exit Sub
        End If
        If oChildTable.DBVersion > m_lOldDbVersion Then
            Exit Sub
        End If

        Using oChild As IBaseTable = oParent.OpenChild(oChildTable)
            ' XML rows are checked by natural key, and a marked row pulls in the translate targets
            ' of itself and all descendants. Database rows mark themselves from marked parents,
            ' then their translates, then recurse.
            If oChild.IsExternal Then
                While Not oChild.IsEOF
                    If IsRowMarked(oChildTable.Name, oChild.Value(oChildTable.NaturalKey)) = True Then
                        MarkAllTranslates(oChild)
                        MarkAllChildTranslates(oChild)
                    End If
                    oChild.MoveNext()
                End While
            Else
                While Not oChild.IsEOF
                    MarkChildrenOfMarkedParents(oChild)
                    MarkTranslates(oChild)
                    ' The child's name is passed, so grandchildren are walked under this row.
                    MarkAutomaticTable(oChild, strTable)
                    oChild.MoveNext()
                End While
            End If
        End Using

    End Sub
    '''<summary>
    ''' Mark all cTranslate columns in all children.
    '''</summary>
    '''<remarks>
    ''' 'oParent is the parent table to be checked for all children.
    '''</remarks>
    Private Sub MarkAllChildTranslates(ByRef oParent As IBaseTable)
        Dim oChildColl As List(Of String) = oParent.TableMap.Children
        Dim l As Integer = oChildColl.Count
        If l > 0 Then
            For i = l - 1 To 0 Step -1
                Using oChild As IBaseTable = oParent.OpenChild(GetTable(oChildColl.Item(i)))
                    While Not oChild.IsEOF
                        MarkAllTranslates(oChild)
                        MarkAllChildTranslates(oChild)
                        oChild.MoveNext()
                    End While
                End Using
            Next
        End If
    End Sub
    '''<summary>
    ''' If a parent table is included in a child's query, then that row must be marked so the parent will be copied 
    ''' First check all parent keys in the child to see if they are in a parent table.
    ''' Since these child rows are not marked for transfer, they will also be copied. 
    '''</summary>
    Private Sub MarkChildrenOfMarkedParents(ByRef oChild As IBaseTable)
        ' Key value is column in QUERY table, Value is the actual parent value pointed to by the parent key.
        ' Format: parent_ID = parent value, e.g. IDOpt_1_ID = 1
        Dim oTableMap As TableMap = oChild.TableMap
        Dim strRowKey As String
        ' External rows are identified by natural key and database rows by primary key. A table
        ' without that key is skipped.
        If oChild.IsExternal Then
            strRowKey = oTableMap.NaturalKey
        Else
            strRowKey = oTableMap.PrimaryKey
        End If
        If Len(strRowKey) = 0 Then
            Exit Sub
        End If

        Dim oParentColumn As ColumnMap
        For Each oParentColumn In oTableMap.ParentQueryColumns
            ' One marked parent among the query columns is enough to mark the row.
            If IsRowMarked(oParentColumn.ParentKeyTable, oChild.ColumnValue(oParentColumn)) Then
                MarkRowForTransfer(oTableMap.Name, oChild.Value(strRowKey))
            End If
        Next
    End Sub
    '''<summary>
    '''PRIVATE Method 
    ''' Mark cTranslate, cReadOnlyTable, and ReadOnlyColumn columns for currently marked rows.
    '''</summary>
    Private Sub MarkTranslates(ByRef oChild As IBaseTable)
        Dim oTableMap As TableMap = oChild.TableMap

        Dim strRowKey As String
        If oChild.IsExternal Then
            strRowKey = oTableMap.NaturalKey
        Else
            strRowKey = oTableMap.PrimaryKey
        End If

        ' Handle special cases first.
        Dim strRelatedTable As String = oTableMap.Name
        ' These special cases run even when the row key is empty.
        If strRelatedTable = "AutoFormIDOpt" Then
            If IsRowMarked("AutoDocSep_IDOpt", oChild.Value("AutoDocSep_IDOptID")) Then
                MarkRowForTransfer("RecogOpt", oChild.Value("PageRecogOptID"))
                MarkRowForTransfer("RecogOpt", oChild.Value("ZoneRecogOptID"))
            End If
        ElseIf strRelatedTable = "AutoDocSepOpt" Then
            If IsRowMarked("AutoDocSep_IDOpt", oChild.Value("AutoDocSep_IDOptID")) Then
                MarkRowForTransfer("RecogOpt", oChild.Value("SepSheetRecogOptID"))
                MarkRowForTransfer("RecogOpt", oChild.Value("StdRecogOptID"))
            End If
        ElseIf strRelatedTable = "BatchDef_DocDef" Then
            If IsRowMarked("BatchDef", oChild.Value("BatchDefID")) Then
                MarkRowForTransfer("DocumentDef", oChild.Value("DocDefID"))
            End If
        End If

        ' Check to see if this entry requires a row key.
        If Len(strRowKey) = 0 Then
            Exit Sub
        End If

        ' if Not already marked, then check to see if we need to mark it.
        If oChild.IsExternal = False Then
            ' Skip if we don't need to mark this entry.
            If IsRowMarked(oTableMap.Name, oChild.Value(strRowKey)) = False Then
                Exit Sub
            End If
        End If
        MarkAllTranslates(oChild)
    End Sub
    '''<summary>
    '''PRIVATE Method 
    ''' Mark cTranslate, cReadOnlyTable, and ReadOnlyColumn columns for currently marked rows
    '''</summary>
    ''' <param Name="oTable">Marks all translate entries for a table</param>
    Private Sub MarkAllTranslates(ByRef oTable As IBaseTable)
        ' Process all other special translate attributes.
        Dim oColMap As ColumnMap
        For Each oColMap In oTable.TableMap.Columns
            If Len(oColMap.TranslateTable) > 0 Then
                MarkRowForTransfer(oColMap.TranslateTable, oTable.ColumnValue(oColMap))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Check to see if the table has already been processed.
    ''' </summary>
    ''' <param Name="strTable">Param - "Table to check."</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsTableCached(ByRef strTable As String) As Boolean
        Return m_oTableCache.Contains(strTable)
    End Function
    '''<summary>
    ''' Marks a row for transfer.
    ''' If this is the first time a row of this type has been marked, the collection of marked keys for this table is created.
    '''</summary>
    ''' <param Name="strTable">Table type of key being marked</param>
    ''' <param Name="strKey">Key value to mark for export</param>
    Private Sub MarkRowForTransfer(ByVal strTable As String, ByVal strKey As String)
        ' Empty keys are ignored. Re-marking replaces the entry, so each key appears once and its
        ' value equals the key.
        If strKey = "" Then
            Exit Sub
        End If

        ' Get the collection of primary keys for the table
        Dim oKeyCollection As Dictionary(Of String, String) = m_oTranslator.GetColumnCollection(m_oMarkedTableCollection, strTable)

        ' if the key is already marked, replace it.
        If oKeyCollection.ContainsKey(strKey) Then
            oKeyCollection.Remove(strKey)
        End If

        oKeyCollection.Add(strKey, strKey)
    End Sub
    '''<summary>
    ''' Check if a row is already marked.
    '''</summary>
    ''' <param Name="strTable">Table Type of row to check</param>
    ''' <param Name="strKey">Value of row to check</param>
    Private Function IsRowMarked(ByVal strTable As String, ByVal strKey As String) As Boolean
        Dim bMarked As Boolean = False
        Dim oTable As Dictionary(Of String, String) = m_oTranslator.GetColumnCollection(m_oMarkedTableCollection, strTable)
        If oTable.ContainsKey(strKey) Then
            bMarked = True
        End If
        Return bMarked
    End Function
    '''<summary>
    ''' Fix IKDO Merge Point 3.
    ''' Use IKDO Merge Point 4.
    ''' Imports db records from XML.
    '''</summary>
    ''' <remarks>Fix IKDO Merge Point 4.
    '''Use IKDO Merge Point 5.
    '''</remarks>
    ''' <param Name="db">DB to import records to</param>
    ''' <param Name="strXmlFile">XML file to import records from</param>
    ''' <param Name="strRoot">Root table to import</param>
    Public Sub ImportFromXml(db As KdoDatabase, ByVal strXmlFile As String, ByVal strRoot As String, Optional ByRef lDestPubBatchDefID As Integer = 0)
        ' IKDO Merge Point 4: Clear cache so new procs are refreshed.
        db.ReInitCustomProcCache()
        Dim bOldResourceFlag As Boolean = False

        Try
            bOldResourceFlag = db.DisabledResourceLookup
            ' Resource lookup is off for the run and restored in Finally, even after an error.
            db.DisabledResourceLookup = True
            InitializeImportExport(db, db, strRoot)
            m_oCallStack.EnterTable("Import From XML")
            Dim oXmlDocument1 As System.Xml.XmlDocument = LoadXmlFromFile(strXmlFile, ValidationType)

            Using oXmlReadTable As New XmlReadTable
                oXmlReadTable.Document = oXmlDocument1
                Using oDb As New DaoTable
                    oDb.Engine = Me
                    oDb.Database = db
                    oDb.UseWriteOnlyTableQueries = True  ' ticket 428
                    ' A CaptureUserProfiles document must carry a numeric DatabaseVersion
                    ' attribute, which is converted to Integer here.
                    If oXmlDocument1.DocumentElement.Name = "CaptureUserProfiles" Then
                        m_lXMlImportDbVersion = oXmlDocument1.DocumentElement.Attributes.ItemOf("DatabaseVersion").Value.ToString()
                    End If
                    CopyAutomaticTable(oXmlReadTable, oDb, strRoot)
                    ' This must come before ClearMembers, which zeroes m_lDestPubBatchDefID.
                    lDestPubBatchDefID = m_lDestPubBatchDefID  ' we are done so it is safe to update the ref parm
                    m_oCallStack.ExitTable()

                    ' Convert the settings here instead of relying on the client because
                    ' the XML can be imported for runtime or design time process.
                    If UseUniversalFormat Then
                        If strRoot = "AscentCaptureSetup" Then
                            GetRegionalConverter().SetupDbToLocal(oDb.Database, Nothing, Nothing, Nothing, Nothing)
                        ElseIf strRoot = "AscentCaptureRuntime" Then
                            GetRegionalConverter().RuntimeDbToLocal(oDb.Database)
                        End If
                    End If
                    ClearMembers() ' cache objects must be cleared
                End Using
            End Using
        Finally
            db.DisabledResourceLookup = bOldResourceFlag
        End Try
    End Sub

    '''<summary>
    ''' Fix IKDO Merge Point 3.
    ''' Use IKDO Merge Point 4.
    ''' Exports db records to XML.
    '''</summary>
    ''' <param Name="db">DB to export records from</param>
    ''' <param Name="strXmlFile">XML file to export records to</param>
    ''' <param Name="strRoot">Table to export</param>
    Public Sub ExportToXml(db As KdoDatabase, ByRef strXmlFile As String, ByVal strRoot As String)
        Dim bOldResourceFlag As Boolean = False

        Try
            bOldResourceFlag = db.DisabledResourceLookup  ' no need to retrn default values
            db.DisabledResourceLookup = True
            InitializeImportExport(db, db, strRoot)
            m_oCallStack.EnterTable("Export")
            Using oDaoTable As New DaoTable
                oDaoTable.Engine = Me
                oDaoTable.Database = db

                Dim oXmlDump As New IO.XmlDump
                Dim strDataDefFile As String = String.Empty
                Dim strRootName As String = String.Empty
                If Len(m_strExportDataDefinitionFile) > 0 And m_eDataDefType = DataDefType.KfxAcXmlDtd Then
                    strDataDefFile = m_strExportDataDefinitionFile
                    strRootName = GetTable(strRoot).ExtName
                    If Len(strRootName) = 0 Then
                        strRootName = GetTable(strRoot).Name
                    End If
                End If
                Dim oXmlDocument As System.Xml.XmlDocument = oXmlDump.OpenXml(strXmlFile, strRootName, strDataDefFile)
                Using oXmlDumpTable As New XmlDumpTable
                    oXmlDumpTable.XmlDump = oXmlDump
                    CopyAutomaticTable(oDaoTable, oXmlDumpTable, strRoot)
                End Using
                oXmlDump.Save()

                If UseUniversalFormat AndAlso strRoot = "AscentCaptureSetup" Then
                    Dim oDataElement As New DataElement
                    oDataElement.LoadFromFile(strXmlFile, ValidationType)
                    ' The file is saved, reloaded, and saved again only when SetupXMLToUniversal
                    ' returns True.
                    If GetRegionalConverter().SetupXMLToUniversal(oDataElement) Then
                        oDataElement.Save(strXmlFile)
                    End If
                End If
            End Using

            m_oCallStack.ExitTable()
            ClearMembers() ' cache objects must be cleared
        Finally
            db.DisabledResourceLookup = bOldResourceFlag
        End Try
    End Sub
    '''<summary>
    ''' Fix IKDO Merge Point 3.
    ''' Use IKDO Merge Point 4.
    ''' Push Method
    ''' Copy the source Db records to the target Db. 
    ''' One of the source or target mdbs will be the current Db. 
    ''' The DatabaseServicePackNum property of the Db is used to determine the compatibility of the two DBs.
    '''</summary>
    ''' <param Name="dbSrc">Source Db</param>
    ''' <param Name="dbDest">Destination Db</param>
    ''' <param Name="strRoot">Root table to be imported</param>
    Public Sub ImportFromDb(dbSrc As KdoDatabase,
                            dbDest As KdoDatabase,
                            strRoot As String,
                            Optional lSrcPubBatchDefID As Integer = -1,
                            Optional ByRef lDestPubBatchDefID As Integer = -1)
        ' If lSrcPubBatchDefID and lDestPubBatchDefID are > 0  one or both of them will be 
        '   the published batch id when importing from or exporting to a publish database, if not the id is 0
        '   Use lSrcPubBatchDefID for filtering
        ' If lDestPubBatchDefID is 0 on entry or it is a publish database we get the destination id

        If lSrcPubBatchDefID >= 0 Then
            SrcPubBatchDefID = lSrcPubBatchDefID
        End If
        If lDestPubBatchDefID >= 0 Then
            DestPubBatchDefID = lDestPubBatchDefID
        End If
        Dim bOldSrcResourceFlag As Boolean = False
        Dim bOldDestResourceFlag As Boolean = False

        Try
            bOldSrcResourceFlag = dbSrc.DisabledResourceLookup  ' no need to retrn default values
            bOldDestResourceFlag = dbDest.DisabledResourceLookup
            ' Both flags are turned off and restored separately in Finally.
            dbSrc.DisabledResourceLookup = True  ' Caution, fix imports will have an problem here.
            dbDest.DisabledResourceLookup = True

            InitializeImportExport(dbSrc, dbDest, strRoot)
            m_oCallStack.EnterTable("ImportDb")
            Using oDaoSrcTable As New DaoTable
                oDaoSrcTable.Engine = Me
                oDaoSrcTable.Database = dbSrc
                Using oDaoDestTable As New DaoTable
                    oDaoDestTable.Engine = Me
                    oDaoDestTable.Database = dbDest
                    oDaoDestTable.UseWriteOnlyTableQueries = True  ' ticket 428

                    CopyAutomaticTable(oDaoSrcTable, oDaoDestTable, strRoot)
                End Using
            End Using

            ' Copied back before ClearMembers zeroes it. After an error the ByRef argument keeps
            ' its entry value.
            lDestPubBatchDefID = DestPubBatchDefID
            m_oCallStack.ExitTable()

            ' Convert the settings here instead of relying on the client because
            ' the DB can be imported for runtime or design time process.
            If UseUniversalFormat Then
                If strRoot = "AscentCaptureSetup" Then
                    GetRegionalConverter().SetupDbToLocal(dbDest, Translator.GetIdsColumnCollection("BatchDef"), Translator.GetIdsColumnCollection("FolderDef"), Translator.GetIdsColumnCollection("DocumentDef"), Translator.GetIdsColumnCollection("FieldDef"))
                ElseIf strRoot = "AscentCaptureRuntime" Then
                    GetRegionalConverter().RuntimeDbToLocal(dbDest)
                End If
            End If
            ClearMembers() ' cache objects must be cleared
        Finally
            dbSrc.DisabledResourceLookup = bOldSrcResourceFlag  ' restore
            dbDest.DisabledResourceLookup = bOldDestResourceFlag
        End Try
    End Sub

    Friend Sub CopyAutomaticTable(ByRef oOldParent As IBaseTable, ByRef oNewParent As IBaseTable, ByVal strTable As String)
        '--------------------------------------------------------------------------------------
        '- Name: CopyAutomaticTable
        '- Inputs:  oOldParent - A parent table in a source database.  Its record pointer is set to the record
        '-                       to be copied.
        '-          oNewParent - A copy of oOldParent in the destination database.
        '-          strTable - The name of the table whose records are copied.
        '- Outputs: None.
        '- Abstract:  This routine copies the child records of oOldParent in the specified table.
        '--------------------------------------------------------------------------------------
        Dim bUseQuery As Boolean
        Dim oTblMap As TableMap = m_oTableMapCollection.Item(strTable)
        ' Tables newer than the source database version are skipped without a call-stack entry.
        If oTblMap.DBVersion > m_lOldDbVersion Then
            Return
        End If
        ' case 14163 Begin
        ' remove the entry for the BatchClassFilter table for special cases
        ' Schema version numbers are not used in BatchClassFilter table and
        ' ProjID will The value of either 274, 276, 278, 279, and 358.
        ' case 14163 End, ticket 1069
        If oTblMap.Name = "BatchClassFilter" Then
            ' BatchClassFilter is skipped when its schema version is newer than the source's. If
            ' either version is missing, the table is copied.
            If Not oTblMap.SchemaVersion Is Nothing And Not m_oPrevSchemaVersion Is Nothing Then
                If oTblMap.SchemaVersion.Compare(m_oPrevSchemaVersion) > 0 Then
                    Exit Sub
                End If
            End If
        End If

        ' Fix for issue #722. Set in TableMap class for all important indexed tables.
        Dim oIndexedParentKey As New IndexedParentKeyData
        Dim strSrcSelect As String = BuildQuery(oTblMap, oOldParent, bUseQuery, oIndexedParentKey)
        ' A key that BuildQuery left invalid is dropped so that OpenChild receives Nothing.
        If Not oIndexedParentKey.IsValid Then oIndexedParentKey = Nothing
        ' bUseQuery False means nothing is opened, deleted or copied for this table.
        If Not bUseQuery Then
            oIndexedParentKey = Nothing
        Else
            ' The table cache holds one recordset of all rows per table, reused across parents. It
            ' is used only when custom routines allow it and the parent is a database table. It
            ' also needs: not a root, equal and nonzero database versions, no index key, a parent
            ' that supports joins, and not one of the listed folder or custom string storage
            ' tables.
            Dim bUseTableCache As Boolean = Me.CustomRoutines.CanUseCacheTable And Not oOldParent.IsExternal
            If bUseTableCache Then
                If oTblMap.Root Then
                    bUseTableCache = False
                ElseIf (m_lOldDbVersion <> m_lNewDbVersion) Or (m_lOldDbVersion = 0) Then
                    bUseTableCache = False
                ElseIf Not (oIndexedParentKey Is Nothing) Then
                    bUseTableCache = False
                ElseIf Not (oOldParent.SupportsJoins) Then
                    bUseTableCache = False
                ElseIf oTblMap.Name = "BatchDef_FolderDef" Or oTblMap.Name = "FolderCreationRule" Then
                    bUseTableCache = False
                ElseIf (oTblMap.Name = c_strFolderDefCSS) _
                    Or (oTblMap.Name = c_strBatchDefCustomStringStorage) _
                    Or (oTblMap.Name = c_strDocDefCustomStringStorage) _
                    Or (oTblMap.Name = c_strFieldDefCustomStringStorage) _
                    Or (oTblMap.Name = c_strFormDefCustomStringStorage) _
                    Or (oTblMap.Name = c_strIdxZonCstStrStg) _
                    Or (oTblMap.Name = c_strIndexFieldCSS) Then
                    bUseTableCache = False
                End If
            End If

            m_oCallStack.EnterTable(oTblMap.ExtName)
            Dim oTable As IBaseTable
            If bUseTableCache Then
                oTable = OpenCachedChild(oTblMap, oOldParent)
            Else
                oTable = oOldParent.OpenChild(oTblMap, strSrcSelect, oIndexedParentKey)
            End If

            Try
                oIndexedParentKey = Nothing
                Using oNewTable As IBaseTable = oNewParent.OpenChild(oTblMap)
                    ' Delete all records in new database if replace mode
                    DeleteExistingRecords(oTable, oNewTable)
                    ' Copy rows to new database
                    CopyAutomaticRows(oTable, oNewTable)
                End Using
            Finally
                ' Cached tables belong to m_oRecordsetCache and are disposed with it. Only a table
                ' opened here is disposed here.
                If (Not bUseTableCache) Then
                    oTable.Dispose()
                End If
            End Try

            ' Runs after CopyAutomaticRows returns, which is after every row of this table and all
            ' their descendants have been copied.
            m_oTranslator.ClearOldPrimaryKeys(oTblMap)
            m_oCallStack.ExitTable()
        End If
    End Sub
    ''' <summary>
    ''' One DaoTable per table name, opened once with OpenAllChildren and kept for the whole run,
    ''' then parked by ClearMembers. Callers must not dispose the result.
    ''' </summary>
    Private Function OpenCachedChild(ByRef oTableMap As TableMap, ByRef oOldParent As IBaseTable) As DaoTable
        If m_oRecordsetCache Is Nothing Then
            m_oRecordsetCache = New Dictionary(Of String, DaoTable)
        End If
        Dim oTable As DaoTable = Nothing

        If m_oRecordsetCache.ContainsKey(oTableMap.Name) Then
            oTable = m_oRecordsetCache.Item(oTableMap.Name)
        End If
        If oTable Is Nothing Then
            oTable = DirectCast(oOldParent, DaoTable).OpenAllChildren(oTableMap, m_oTranslator)
            m_oRecordsetCache.Add(oTableMap.Name, oTable)
        End If
        Return oTable
    End Function
    '''<summary>
    ''' Opens the child table with a SQL statement and copies its records.
    ''' The Query will only return records for this parent, pre-filtered at the DB level.
    '''</summary>
    '''<param name="strSQL">SQL statement to open table with</param>
    Public Sub ExportBySql(ByRef oChildTable As TableMap, ByRef oOldParent As IBaseTable, ByRef oNewParent As IBaseTable, ByRef strSQL As String)
        m_oCallStack.EnterTable(oChildTable.Name)

        Using oOldTable As IBaseTable = oOldParent.OpenChild(oChildTable, strSQL)
            Using oNewTable As IBaseTable = oNewParent.OpenChild(oChildTable)
                CopyAutomaticRows(oOldTable, oNewTable)
            End Using
        End Using

        Translator.ClearOldPrimaryKeys(oChildTable)
        m_oCallStack.ExitTable()
    End Sub

    Public Function ExportWithRecordset(ByVal rs As KdoRecordset,
                                        ByRef oOldParent As IBaseTable,
                                        ByRef oNewParent As IBaseTable,
                                        ByRef oTableMap As TableMap) As Boolean
        m_oCallStack.EnterTable(oTableMap.ExtName)

        Using oRsTable As New DaoTable
            ' Set Recordset for DaoTable.
            oRsTable.RecordSet = rs
            oRsTable.TableMap = oTableMap
            ' The recordset table is bound to the destination database.
            oRsTable.Database = DestinationMdb
            oRsTable.Engine = Me

            Using oNewTable As IBaseTable = oNewParent.OpenChild(oTableMap)
                CopyAutomaticRows(oRsTable, oNewTable)
            End Using
        End Using

        Translator.ClearOldPrimaryKeys(oTableMap)
        m_oCallStack.ExitTable()
        ' Always returns True.
        Return True
    End Function
    '''<summary>
    ''' Build query to open old table with.
    '''</summary>
    ''' <param name="oTableMap">The table whose records you want to open.</param>
    ''' <param name="oParentTable">The parent whose children you want to open.</param>
    ''' <param name="bUseQuery">Flag that lets you know if you should open the returned query or use the existing child records in the recordset cache.</param>
    ''' <param name="oIndexedParentKey">The value of the parent key if the table is indexed.</param>
    ''' <returns>Query string</returns>
    ''' <remarks></remarks>
    Friend Function BuildQuery(ByRef oTableMap As TableMap,
                               ByRef oParentTable As IBaseTable,
                               ByRef bUseQuery As Boolean,
                               Optional ByRef oIndexedParentKey As IndexedParentKeyData = Nothing) As String
        Dim bExistingWhere As Boolean
        Dim bUseParentKeyTable As Boolean
        Dim bUseIndexing As Boolean
        Dim oColumn As ColumnMap
        Dim oParentColMap As ColumnMap
        Dim rsChild As KcRecordset
        Dim rsIndex As Dictionary(Of String, KcRecordset)
        Dim oOrderByColumns As ColumnMapCollection
        Dim dIdxOpts As Dictionary(Of String, String)
        Dim strKey As String
        Dim strOrderBy As String
        Dim strBaseKey As String
        Dim strWhere As String
        Dim oRs As KdoRecordset
        Dim strBuildQuery As String = ""
        ' bUseQuery starts True. Only the CheckQuery step can turn it off, so every path that
        ' jumps to CheckQuery must leave strBuildQuery and the index key in their final state.
        bUseQuery = True
        Dim strTable As String = oTableMap.Name
        ' Fix for issue #722.
        If Not oIndexedParentKey Is Nothing Then
            ' Any key left from an earlier call is invalidated first. Only the SetChildIndex step
            ' assigns it again.
            oIndexedParentKey.Invalidate()
        End If
        ' Root tables return an empty query with bUseQuery still True, and CopyAutomaticTable
        ' never uses the table cache for them.
        If oTableMap.Root Then
            'No SQL since root tables don't have records
            Return String.Empty
        End If

        ' Marked-object path: it applies only when the table has no parent query columns, a mark
        ' collection exists and the table has a primary key.
        If oTableMap.ParentQueryColumns.Count = 0 _
            And Not m_oMarkedTableCollection Is Nothing _
            And Len(oTableMap.PrimaryKey) > 0 Then
            '- The child table has no parent, but marked objects exist.  Therefore, get the primary key values of the marked rows and
            '- use these to generate a where clause for select of this child table.
            dIdxOpts = GetMarkedRows(oTableMap)
            ' An empty mark set leaves strBuildQuery empty. CheckQuery can then clear bUseQuery,
            ' so no rows of this table are copied.
            If dIdxOpts.Count > 0 Then
                If oParentTable.IsExternal Then
                    '- Import from XML: select the marked rows by natural key.
                    For Each strPrimaryKey As String In dIdxOpts.Values
                        If Len(strBuildQuery) > 0 Then
                            strBuildQuery = strBuildQuery & " or "
                        End If
                        ' Fix for Ticket 1715.  Some values have to be translated.
                        strPrimaryKey = FormatXslToken(Trim(strPrimaryKey))
                        ' Builds an XPath predicate on the natural-key attribute. For example,
                        ' marks A and B on column Name give //ExtName[@Name=A or @Name=B].
                        strBuildQuery = strBuildQuery & "@" _
                                & oTableMap.Columns(oTableMap.NaturalKey).ExtName _
                                & "=" & strPrimaryKey
                    Next
                    strBuildQuery = "//" & oTableMap.ExtName _
                                    & "[" & strBuildQuery & "]"
                Else
                    '- export from a Db. Primary key is an integer.
                    For Each strPrimaryKey As String In dIdxOpts.Values
                        ' Marked values are joined unquoted into an IN list. For example, marks 4
                        ' and 9 give "SELECT * FROM T WHERE PK in (4,9)", then the batch filter
                        ' and ORDER BY PK.
                        If Len(strBuildQuery) > 0 Then
                            strBuildQuery = strBuildQuery & ","
                        End If
                        strBuildQuery = strBuildQuery & strPrimaryKey
                    Next

                    strBuildQuery = "SELECT * FROM " & strTable & _
                                    " WHERE " & oTableMap.PrimaryKey & _
                                    " in (" & strBuildQuery & ")"
                    ' True tells AddBatchWhere that a WHERE clause already exists, so its
                    ' condition is appended to it.
                    bExistingWhere = True
                    strBuildQuery = strBuildQuery & _
                                    AddBatchWhere(bExistingWhere, oTableMap, tagSourceOrDest.eSourceTable)
                    strBuildQuery = strBuildQuery & _
                                    " ORDER BY " & oTableMap.PrimaryKey
                End If
            End If
            ' The marked-row query is final. Both the indexed and the parent-key steps are
            ' skipped.
            GoTo CheckQuery
        End If

        '- Get the child table's where and order by clauses.
        ' (Fix for ticket 1715)
        If Not oParentTable.IsExternal Then
            strOrderBy = ""
            ' Indexed path: one recordset per table and parent column is opened once and cached in
            ' IndexedRecordsets. Later parents reuse it, and only the parent key value changes.
            If oTableMap.IsIndexed And Not oIndexedParentKey Is Nothing Then
                rsIndex = IndexedRecordsets(strTable)
                ' Fix for issue #722
                oParentColMap = oTableMap(oParentTable.TableMap.Name)
                strKey = oParentColMap.Name
                oIndexedParentKey.Name = strKey
                rsChild = IndexedRecordset(strTable, strKey)
                ' No cached recordset yet: the whole table is selected, limited only by the batch
                ' filter and sorted by OrderByColumns, then opened and indexed below.
                If rsChild Is Nothing Then
                    strWhere = AddBatchWhere(bExistingWhere, oTableMap, tagSourceOrDest.eSourceTable)
                    oOrderByColumns = oTableMap.OrderByColumns
                    If oOrderByColumns.Count > 0 Then
                        For Each oColumn In oOrderByColumns
                            If strOrderBy = "" Then
                                strOrderBy = " Order By "
                            Else
                                strOrderBy = strOrderBy & ", "
                            End If
                            strOrderBy = strOrderBy & oColumn.Name
                        Next
                    End If
                    strBuildQuery = "SELECT * FROM " & strTable & strWhere & strOrderBy
                    bUseParentKeyTable = False
                Else
                    ' Recordset already cached: opening is skipped and only this parent's key
                    ' value is computed.
                    GoTo SetChildIndex
                End If
            Else
                GoTo SetParentKey
            End If
        Else
            ' External parents get no query here. CheckQuery decides with an empty string.
            GoTo CheckQuery
        End If

OpenIndexedRecordset:
        ' From here on, any error jumps to UseOldName. The handler stays armed through
        ' SetChildIndex and CheckQuery as well, not only for the OpenRecordset call.
        On Error GoTo UseOldName
        oRs = m_oTranslator.SourceDatabase.OpenRecordset(strBuildQuery)
        rsChild = New KcRecordset(oRs)
        If bUseParentKeyTable Then
            rsChild.Table = oTableMap.Name
        End If
        ' The recordset is indexed on the parent column and cached under that column name.
        ' IndexedRecordset later looks it up with the same name.
        rsChild.Index("", strKey, "")
        rsIndex.Add(strKey, rsChild)

SetChildIndex:
        ' Fix for issue #722
        ' Check for an existing index value. This key is for DOC_DAT, PAGES_DAT, et al.
        If oParentColMap.ParentKeyTable = oParentTable.TableMap.Name Then
            strBaseKey = m_oTranslator.GetOldParentKey(oParentColMap)
            If Len(strBaseKey) > 0 Then
                ' The old parent key must be numeric. For example "12" becomes 12, while an empty
                ' key sets null instead.
                oIndexedParentKey.Value = CInt(strBaseKey)
            Else
                oIndexedParentKey.SetNull()
            End If
        Else
            oIndexedParentKey.SetNull()
        End If
        ' For the first parent, the full SELECT is returned. For later parents the string stays
        ' empty, and the index key does the filtering.
        GoTo CheckQuery

SetParentKey:
        'Fix for issue 1715: Tables that have no matching parent row get referenced to 1 
        'Missing column test is done in the custom routine PreImportCheck function (bug 3720)
        strWhere = m_oTranslator.BuildParentWhereClause(oTableMap.ParentQueryColumns, True)
        ' An empty parent clause means no parent restriction, so only the batch filter and
        ' ordering apply.
        If Len(strWhere) > 0 Then
            strWhere = " where " & strWhere
            bExistingWhere = True
        End If

        strWhere = strWhere & AddBatchWhere(bExistingWhere, oTableMap, tagSourceOrDest.eSourceTable)

        'case 93857
        'add OrderBy column if not null
        oOrderByColumns = oTableMap.OrderByColumns
        If oOrderByColumns.Count > 0 Then
            ' For example, order columns A and B give " Order By A, B".
            For Each oColumn In oOrderByColumns
                If strOrderBy = "" Then
                    strOrderBy = " Order By "
                Else
                    strOrderBy = strOrderBy & ", "
                End If
                strOrderBy = strOrderBy & oColumn.Name
            Next
        End If
        ' With neither a filter nor an ordering, strBuildQuery stays empty and the caller passes
        ' an empty select to OpenChild.
        If Len(strWhere) > 0 Or Len(strOrderBy) > 0 Then
            strBuildQuery = "SELECT * FROM " & strTable & strWhere & strOrderBy
        End If

CheckQuery:
        '- bUseQuery is false if there is a cache to use or no parent key
        BuildQuery = strBuildQuery

        bUseIndexing = False
        If Not oIndexedParentKey Is Nothing Then
            If oIndexedParentKey.IsValid Then
                bUseIndexing = True
            End If
        End If
        ' bUseQuery is cleared only when marked objects exist, no query was built and no index key
        ' applies. For an external parent, the parent must also be the root. CopyAutomaticTable
        ' then opens and copies nothing for this table.
        If Not m_oMarkedTableCollection Is Nothing And strBuildQuery = "" And Not bUseIndexing And (Not oParentTable.IsExternal Or (oParentTable.IsExternal And oParentTable.TableMap.Root)) Then
            bUseQuery = False
        End If
        Exit Function

UseOldName:
        ' If it can't find the table because of a possible schema conflict (Bug 3350), use the old name.
        If Not String.IsNullOrEmpty(oTableMap.OldName) And strTable <> oTableMap.OldName Then
            strTable = oTableMap.OldName
            If Not String.IsNullOrEmpty(strBuildQuery) Then
                strBuildQuery = ReplaceWholeWord(strBuildQuery, oTableMap.Name, oTableMap.OldName, 1, -1)
            End If
            ' With the old name in use, the recordset is tagged with the current table name so
            ' later code sees the name the schema expects.
            bUseParentKeyTable = True
            ' Resume goes back to OpenIndexedRecordset, which only the indexed path reaches, so
            ' the retry applies to indexed tables only.
            Resume OpenIndexedRecordset
        End If
        ' If we can't find it by the old name either, pass the error back.
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function
    '''<summary>
    '''Provides the marked keys of a table
    '''</summary>
    '''<param Name="oTableMap">Table map for which the records will be checked.</param>
    '''<returns>A dictionary of the marked keys of the table.</returns>
    Friend Function GetMarkedRows(ByRef oTableMap As TableMap) As Dictionary(Of String, String)
        Return m_oTranslator.GetColumnCollection(m_oMarkedTableCollection, oTableMap.Name)
    End Function
    '''<summary>
    '''Delete the appropriate records from the new database according to the values of the ReplaceRecords property in the schema.
    ''' Never delete root table or External table records.
    ''' ReplaceAll deletes all records of the table (within the batch).
    ''' Otherwise records of the current parent are deleted unless the table preserves its key.
    '''</summary>
    Friend Sub DeleteExistingRecords(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable)
        Dim strSQL As String
        Dim strWhere As String
        Dim otblMap As TableMap = oNewTable.TableMap

        'Actions if the current table in destination Db is a Root table or if it is an External pointer
        If otblMap.Root Or oNewTable.IsExternal Then
            'Must Not delete anything when table is a root table (1341)
            Exit Sub
        End If
        If otblMap.ReplaceAll Then
            ' Rows are counted first so that DELETE runs only when rows exist. Both statements are
            ' limited by the destination batch filter.
            Dim oRs As KcRecordset = New KcRecordset(m_oDestDB.OpenRecordset("SELECT COUNT(*) AS RecordCount FROM " & otblMap.Name & AddBatchWhere(False, otblMap, tagSourceOrDest.eDestTable)))
            Try

                If oRs.FieldValueLong("RecordCount") <> 0 Then
                    m_oDestDB.Execute("DELETE FROM " & otblMap.Name & AddBatchWhere(False, otblMap, tagSourceOrDest.eDestTable), True)
                End If
            Finally
                If oRs IsNot Nothing Then
                    oRs.Dispose()
                End If
            End Try
        ElseIf Len(otblMap.NaturalKey) = 0 And (Len(otblMap.NaturalKeyLink) = 0 Or Not oOldTable.IsExternal) Then
            '- Compose LHS of replace WHERE clause
            strWhere = m_oTranslator.BuildParentWhereClause(otblMap.ParentQueryColumns, False)
            ' An empty parent clause deletes nothing, which keeps an unfiltered DELETE from
            ' running.
            If Len(strWhere) = 0 Then
                Exit Sub
            End If
            strSQL = "DELETE FROM " & otblMap.Name & _
                     " WHERE " & strWhere
            'Delete the records of the current table only if otblMap.PreserveKey is False
            If Not otblMap.PreserveKey Then
                ' PreserveKey rows are matched and updated by GetRowToUpdate, so they are kept
                ' here.
                m_oDestDB.Execute(strSQL & AddBatchWhere(True, otblMap, tagSourceOrDest.eDestTable), True)
            End If
        End If
    End Sub
    '''<summary>
    '''Copy records by looping thru recordset and copying each row GetRowToUpdate allows,
    ''' then copying its child tables.
    '''</summary>
    Friend Sub CopyAutomaticRows(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable)
        Dim l As Integer = 1
        While Not oOldTable.IsEOF
            ' Row numbers start at 1 and are only used for the call stack.
            m_oCallStack.Row = l

            '- Ask for permission to copy this row.
            If GetRowToUpdate(oOldTable, oNewTable) Then
                If oOldTable.TableMap.Root Then
                    ' A False return from the root row ends the whole loop, leaving the rest
                    ' unread.
                    If CopyRootColumns(oOldTable, oNewTable) = False Then
                        Exit Sub
                    End If
                Else
                    CopyAutomaticColumns(oOldTable, oNewTable)
                End If
                ' The row is written after its columns and before its children, so it exists in
                ' the destination before any child row is copied.
                oNewTable.Update()
                CopyAutomaticChildren(oOldTable, oNewTable)
            End If

            '- Loop back to get (and copy) next record.
            oOldTable.MoveNext()
            l = l + 1

        End While
    End Sub
    ''' <summary>
    ''' Copies the root column and performs some house keeping operations
    ''' </summary>
    ''' <param name="oOldTable">Source table map that holds the root column</param>
    ''' <param name="oNewTable">Destination table map</param>
    Private Function CopyRootColumns(ByRef oOldTable As IBaseTable,
                                     ByRef oNewTable As IBaseTable) As Boolean
        ' Initialize Db and schema versions
        GetVersionsFromRootTable(oOldTable, m_lOldDbVersion, m_lOldSchemaVersion)
        ' When writing to XML, the new versions are the source database version and the schema's
        ' default data definition version, written as root attributes. For a database destination
        ' they are read from its root.
        If oNewTable.IsExternal Then
            m_lNewDbVersion = m_lOldDbVersion
            m_lNewSchemaVersion = CInt(oOldTable.TableMap.Columns.Item("DataDefinitionVersion").DefaultValue)
            oNewTable.Value("DatabaseVersion") = m_lNewDbVersion
            oNewTable.Value("DataDefinitionVersion") = m_lNewSchemaVersion

            If Len(m_strExportDataDefinitionFile) > 0 Then
                Select Case m_eDataDefType
                    Case DataDefType.KfxAcXmlDtd
                        ' Ignore DTD for now
                    Case DataDefType.KfxAcXmlSchema,
                            DataDefType.KfxAcNone
                        ' For example, a file Def.xsd gives xmlns="x-schema:Def.xsd". With the DTD
                        ' type, the reference was already given to OpenXml instead.
                        oNewTable.Value("xmlns") = "x-schema:" & m_strExportDataDefinitionFile
                End Select
            End If
        Else
            GetVersionsFromRootTable(oNewTable, m_lNewDbVersion, m_lNewSchemaVersion)
        End If
        ' Custom routines must allow both conversions, or the copy fails with 2001. The message
        ' shows the pair, for example "(12<>32)".
        If Not m_oRoutines.CanConvertDb(m_lOldDbVersion, m_lNewDbVersion) Then
            Err.Raise(2001, "", My.Resources.ResourceManager.GetString("str" & 2001) & "(" & m_lOldDbVersion & "<>" & m_lNewDbVersion & ")")
        End If
        If Not m_oRoutines.CanConvertSchema(m_lOldSchemaVersion, m_lNewSchemaVersion) Then
            Err.Raise(2001, "", My.Resources.ResourceManager.GetString("str" & 2001) & "(" & m_lOldSchemaVersion & "<>" & m_lNewSchemaVersion & ")")
        End If

        ' Keys are copied as they are only for database-to-database copies with equal versions
        ' above 7 and no ACIS ID map. The flag stays set until ClearMembers.
        If IsCopyFromDbToDb(oOldTable, oNewTable) And OldDbVersion > 7 And OldDbVersion = NewDbVersion And Not SaveAcisIdMap Then
            'We can optimize by copying the primary key
            CopyPrimaryKeys = True
        End If

        Dim bCopyStructure As Boolean
        m_oRoutines.InitializeTransfer(oOldTable, oNewTable, oOldTable.TableMap.Name, bCopyStructure)
        ' bCopyStructure True returns False, and CopyAutomaticRows then stops before Update and
        ' before any child is copied.
        Return Not bCopyStructure
    End Function
    ''' <summary>
    ''' Read Db and schema versions from a root table
    ''' </summary>
    ''' <param name="oRootTable">Table to read version from</param>
    ''' <param name="lDBVersion">Db version output</param>
    ''' <param name="lSchemaVersion">Schema version output</param>
    ''' <remarks></remarks>
    Private Sub GetVersionsFromRootTable(ByRef oRootTable As IBaseTable,
                                         ByRef lDBVersion As Integer,
                                         ByRef lSchemaVersion As Integer)
        lDBVersion = 0
        lSchemaVersion = 0
        If (oRootTable.IsExternal) Then
            lDBVersion = oRootTable.Value("DatabaseVersion")
            lSchemaVersion = oRootTable.Value("DataDefinitionVersion")
        Else
            ' Bug 7824 explicitly initialize db version only from root table.
            lDBVersion = oRootTable.DBVersion
            ' Database roots take the version from the table and the schema version from the
            ' schema default.
            lSchemaVersion = CInt(oRootTable.TableMap.Columns.Item("DataDefinitionVersion").DefaultValue)
        End If
    End Sub
    Public Sub ReadVersions(ByRef oRootTable As IBaseTable)
        ' Bug 7824 explicitly initialize (only) versions in the root table.
        GetVersionsFromRootTable(oRootTable, m_lOldDbVersion, m_lOldSchemaVersion)
        ' Marking has no destination, so the new versions are the schema defaults.
        m_lNewDbVersion = oRootTable.TableMap.Columns.Item("DatabaseVersion").DefaultValue
        m_lNewSchemaVersion = oRootTable.TableMap.Columns.Item("DataDefinitionVersion").DefaultValue
    End Sub

    ''' <summary>
    ''' Process all child tables of the parent table.
    ''' When consistency is checked, read only child tables are not copied from an external source into a database (Bug 1373).
    ''' Tables the custom routines do not allow are skipped.
    '''</summary>
    Friend Sub CopyAutomaticChildren(ByRef oOldParent As IBaseTable, ByRef oNewParent As IBaseTable)
        Dim bTableOK As Boolean
        Dim oColOfChildren As List(Of String) = oNewParent.TableMap.Children
        If oColOfChildren.Count > 0 Then

            Dim oChildTable As TableMap
            Dim strChildTable As String
            ' if old Db is external and new Db is a database and cReadOnlyTable is True then the records are not copied.
            For Each strChildTable In oColOfChildren
                oChildTable = m_oTableMapCollection.Item(strChildTable)
                bTableOK = True

                If CheckConsistency Then
                    ' The child list comes from the destination parent's table map.
                    If oOldParent.IsExternal And Not oNewParent.IsExternal And oChildTable.ReadOnlyTable Then
                        ' Can only copy if the record is not read only (no duplicates)
                        bTableOK = False
                    End If
                End If
                ' The consistency rule is checked first, but a table the custom routines reject is
                ' skipped either way.
                If Not m_oRoutines.CanImportTable(oChildTable) Then
                    bTableOK = False
                End If
                If bTableOK Then
                    CopyAutomaticChild(oChildTable, oOldParent, oNewParent)
                End If
            Next strChildTable
        End If
    End Sub
    '''<summary>
    ''' Process Child Tables with automatic column transfer.
    ''' 'Recursive function to handle tables with automatic column transfer.'
    '''</summary>
    Private Sub CopyAutomaticChild(ByRef oChildTable As TableMap, ByRef oOldParent As IBaseTable, ByRef oNewParent As IBaseTable)

        DoCancel()
        ' Must come before others as cConvert routine may cancel cCopy routine.
        If m_oRoutines.ConvertRoutine(oChildTable, oOldParent, oNewParent,
                                               m_lOldDbVersion, m_lNewDbVersion,
                                               m_lOldSPNum, m_lNewSPNum,
                                               m_lOldSchemaVersion, m_lNewSchemaVersion) Then
            Exit Sub
        End If
        ' Export Routine is checked after import so that we don't have to over-ride both. But if export is called only tables that will be exported will be processed.
        If m_oRoutines.ExportRoutine(oChildTable, oOldParent, oNewParent) Then
            Exit Sub
        End If
        If m_oRoutines.ImportRoutine(oChildTable, oOldParent, oNewParent) Then
            ' Import Routine is checked right before subsumption so that we don't have to over-write both
            Exit Sub
        End If
        CopyAutomaticTable(oOldParent, oNewParent, oChildTable.Name)
    End Sub

    ''' <summary>
    ''' Copy Automatic Columns routine for all columns of the old table in the old database.
    ''' The primary key is copied first, then all other columns.
    '''</summary>
    Friend Sub CopyAutomaticColumns(ByVal oOldTable As IBaseTable, ByVal oNewTable As IBaseTable)

        Dim bCopy As Boolean

        Dim oTblMap As TableMap = oOldTable.TableMap
        Dim oColMapColl As ColumnMapCollection = oTblMap.Columns

        ' Search by primary key
        Dim oColMap As ColumnMap
        ' The primary key goes first so that its value and translator mapping exist before other
        ' columns. The rename path in CopyNormalColumn reads the new row's primary key.
        If oTblMap.PrimaryKey <> "" Then
            CopyAutomaticColumn(oOldTable, oNewTable, oColMapColl(oTblMap.PrimaryKey))
        End If

        ' Handle folder default custom string storage tables. Copy PublishedBatchDefID because it is part of the unique ID.
        ' Also copy the key value to child table in parent copy process.
        Dim bCopyPubBatchDefID As Boolean = False
        If (oTblMap.Name = c_strFolderDefCSS) _
            Or (oTblMap.Name = c_strBatchDefCustomStringStorage) _
            Or (oTblMap.Name = c_strDocDefCustomStringStorage) _
            Or (oTblMap.Name = c_strFieldDefCustomStringStorage) _
            Or (oTblMap.Name = c_strFormDefCustomStringStorage) _
            Or (oTblMap.Name = c_strIdxZonCstStrStg) _
            Or (oTblMap.Name = c_strIndexFieldCSS) Then
            ' PublishedBatchDefID is copied early for these tables and skipped in the loop. For
            ' them the not-updatable check below never applies.
            CopyAutomaticColumn(oOldTable, oNewTable, oColMapColl.Item("PublishedBatchDefID"))
            bCopyPubBatchDefID = True
        End If

        ' Now process all the columns.
        For Each oColMap In oColMapColl.Values
            bCopy = True
            'The primary key has already been copied.
            If oColMap.PrimaryKey Then
                bCopy = False
            ElseIf bCopyPubBatchDefID Then
                If oColMap.Name = "PublishedBatchDefID" Then
                    bCopy = False
                End If
            ElseIf CheckConsistency Then
                ' When an XML row updates an existing database row under consistency checking,
                ' not-updatable columns keep their destination values.
                If oOldTable.IsExternal And Not oNewTable.IsExternal And oColMap.NotUpdatable And m_eRowAction = TransferModes.UpdateDuplicates Then
                    bCopy = False
                End If
            End If
            If bCopy = True Then
                CopyAutomaticColumn(oOldTable, oNewTable, oColMap)
            End If
        Next

        ' Ticket 1315 - Pass context tables in to get correct version of translator in case table map names changed
        ' Handle translate.
        If oTblMap.UsedForTranslate And (oTblMap.PrimaryKey <> "" And oTblMap.DBVersion <= m_lOldDbVersion) Then
            Translator.CacheTranslation(oTblMap, oOldTable, oNewTable)
        End If
    End Sub
    '''<summary>
    ''' Single Column Copy routine for all columns of the old table in the old Db. 
    ''' 'columns must be special columns marked FilterRoutine, NewRowRoutine, '
    ''' 'PreserveKey, OldPrimaryKey, GaltarixID, or NewParentKey.'
    '''</summary>
    ''' <param Name="oOldTable">Table in old database to read column from</param>
    ''' <param Name="oNewTable">Table in new database to set column</param>
    ''' <param Name="oColumn">Column Map to use for copy operation</param>
    Friend Sub CopyAutomaticColumn(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As ColumnMap)
        ' The checks run in a fixed order: filter routine, ignored, order number, primary key,
        ' parent key, then plain columns. The first match ends the method.
        If oColumn.FilterRoutine = True Then
            m_oRoutines.FilterRoutine(oOldTable, oNewTable, oColumn)
            Exit Sub
        End If
        If oColumn.Ignore Then
            'No secondary translate so we don't do anything here
            Exit Sub
        End If
        If oColumn.HasOrderNumber Then
            If oNewTable.IsExternal Then
                ' Order numbers are ignored when importing from XML files, case 3751 ticket 1077
            Else
                ' Reserved column - read next column from database
                oNewTable.ColumnValue(oColumn) = oNewTable.OrderNumber + oColumn.OrderNumber - 1
            End If
            Exit Sub
        End If
        If oColumn.PrimaryKey Then
            'Primary keys are copied when versions are same and no acis IDs needed, ticket 1078
            If CopyPrimaryKeys Then
                oNewTable.ColumnValue(oColumn) = oOldTable.ColumnValue(oColumn)
            End If

            If Not oOldTable.IsExternal Then
                '- Establish the mapping between the primary key of the old table, and the correct primary key in the new database.
                m_oTranslator.SaveOldPrimaryKey(oNewTable.TableMap, oColumn,
                    oOldTable.ColumnValue(oColumn))
            End If
            If Not oNewTable.IsExternal Then
                m_oTranslator.SaveNewPrimaryKey(oNewTable.TableMap, oColumn,
                    oNewTable.ColumnValue(oColumn), oOldTable.ColumnValue(oColumn))
            End If
        ElseIf oColumn.HasParentKey Then
            ''- in case of xml, no action on parent column
            If oNewTable.IsExternal Then
                'ticket 1077
                'Do nothing. We don't want to write to a "read-only" property
            Else
                oNewTable.ColumnValue(oColumn) = m_oTranslator.GetNewParentKey(oColumn)
            End If
        Else
            ' Read-only flag columns coming from XML are written False unless the row updates a
            ' duplicate.
            If oOldTable.IsExternal And Not oNewTable.IsExternal And oColumn.IsReadOnly And m_eRowAction <> TransferModes.UpdateDuplicates Then
                oNewTable.ColumnValue(oColumn) = False
            Else
                'Blob columns are only transferred from an external source.
                If oColumn.ColumnType = KfxDataType.KfxAcColTypeBLOB Then
                    If oNewTable.IsExternal Then
                        'ticket 1077
                        'Do nothing. We don't want to write to a "read-only" property
                    ElseIf oOldTable.IsExternal Then
                        Dim BlobValueVariant As String = oOldTable.ColumnValue(oColumn)
                        'Added for Bug 2202
                        'Avoid zero length blobs in BatchClass 

                        If (Len(BlobValueVariant) <> 0) Then
                            oNewTable.ColumnValue(oColumn) = BlobValueVariant
                        End If
                    End If
                Else
                    CopyNormalColumn(oOldTable, oNewTable, oColumn)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Copy normal column value. Translate value if necessary.
    ''' Translate external value at the column level instead of the translate table level
    ''' and add a record to the translate table when importing from XML
    ''' </summary>
    Friend Sub CopyNormalColumn(ByRef oOldTable As IBaseTable,
                                ByRef oNewTable As IBaseTable,
                                ByRef oColumn As ColumnMap)
        Dim strValue As String
        Dim bOldIsExternal As Boolean
        Dim bNewIsExternal As Boolean

        ' Copy Column value, If Translate then get the primaryKey value in new database for this column value from Translatetable of old. 
        strValue = oOldTable.ColumnValue(oColumn)
        bOldIsExternal = oOldTable.IsExternal
        bNewIsExternal = oNewTable.IsExternal
        strValue = TranslateValue(oColumn, strValue,
                                  bOldIsExternal, bNewIsExternal)

        ' Renamed rows update the translate table with the new row key. The value then comes from
        ' the new row, where GetRowToUpdate put the new name.
        If m_eRowAction = TransferModes.RenameDuplicates And oColumn.NaturalKey Then
            ' Update the translate table with the renamed value
            m_oTranslator.TranslateValueUpdate(oColumn, oNewTable.TableMap.Name,
                 strValue, oNewTable.Value(oNewTable.TableMap.PrimaryKey))
            strValue = oNewTable.ColumnValue(oColumn)
        End If
        'No need to update the primary key column again when updating duplicates
        If m_eRowAction = TransferModes.UpdateDuplicates And Not oNewTable.IsExternal And (oColumn.PreservePrimaryKey Or oColumn.PrimaryKey) Then
            '6082
            'User chooses Update_duplicates, then do nothing
        Else
            ' Empty value: a source null becomes null only when updating, so a new row keeps its
            ' default. An empty non-null value is written as empty.
            If Len(strValue) = 0 Then
                If oOldTable.ColumnValueIsNull(oColumn) Then
                    If m_eRowAction = TransferModes.UpdateDuplicates Then
                        oNewTable.SetColumnValueNull(oColumn)
                    End If
                Else
                    oNewTable.SetColumnValue(oColumn, strValue, False)
                End If
            Else
                oNewTable.ColumnValue(oColumn) = strValue
            End If
        End If

        ' Preserved-key columns are mapped old to new like primary keys.
        If oColumn.PreservePrimaryKey Then
            '- Establish the mapping between the primary key of the old table and the correct primary key in the new database.
            If Not oOldTable.IsExternal Then
                m_oTranslator.SaveOldPrimaryKey(oNewTable.TableMap, oColumn, oOldTable.ColumnValue(oColumn))
            End If
            If Not oNewTable.IsExternal Then
                m_oTranslator.SaveNewPrimaryKey(oNewTable.TableMap, oColumn,
                    oNewTable.ColumnValue(oColumn), oOldTable.ColumnValue(oColumn))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Translates a column value through the column's translate table if needed.
    ''' </summary>
    Friend Function TranslateValue(ByRef oColumn As ColumnMap, strValue As String, ByRef bOldIsExternal As Boolean, ByRef bNewIsExternal As Boolean) As String
        'Export: key to value translation.
        'Import from XML: value to key translation.
        'Database to database: key to key translation.
        If oColumn.IsTranslated AndAlso (m_oTableMapCollection.Item(oColumn.TranslateTable).DBVersion <= m_lOldDbVersion) Then
            If bNewIsExternal Then
                strValue = m_oTranslator.TranslateKey(oColumn, strValue)
            ElseIf bOldIsExternal Then
                'If records are copied from an XML, then translation is done only while copying code tables
                strValue = m_oTranslator.TranslateValue(oColumn, strValue, True)
            Else
                strValue = m_oTranslator.TranslateKeyToKey(oColumn, strValue)
            End If
        End If
        Return strValue
    End Function

    Private Function GetTable(ByRef strTable As String) As TableMap
        Return m_oTableMapCollection.Item(strTable)
    End Function

    '''<summary>
    ''' Determines whether, and how, the current row is transferred.
    ''' Looks for a duplicate in the new database and applies the transfer mode to it.
    '''</summary>
    ''' <param Name="oOldTable">List of source columns and contents</param>
    ''' <param Name="oNewTable">Keys to send to output table if not empty</param>
    ''' <returns>True if the row has to be copied</returns>
    ''' <remarks></remarks>
    Friend Function GetRowToUpdate(ByRef oOldTable As IBaseTable,
                                   ByRef oNewTable As IBaseTable) As Boolean
        Dim bReturn As Boolean
        Dim rowAction As TransferModes
        Dim otblMap As TableMap = oOldTable.TableMap
        Dim strStatusName As String
        Dim strRowKey As String
        Dim strNatKeyLinkValue As String
        Dim strNatKeyValue As String
        Dim strNaturalKey As String
        Dim strNewRecordKey As String = String.Empty
        Dim strNewName As String = String.Empty

        ' Following actions are taken if the table has a NewRowRoutine - Special AC Handling
        If otblMap.NewRowRoutine AndAlso m_oRoutines.NewRowRoutine(oOldTable, oNewTable) Then
            If m_eRowAction = TransferModes.SkipDuplicates Then
                SkipCachedChildren(oOldTable)
                bReturn = False
            Else
                bReturn = True
            End If
        Else
            ' 7254 Transfer mode set back to New for default processing
            rowAction = TransferModes.NoDuplicateFound

            strNaturalKey = otblMap.NaturalKey
            strNatKeyValue = ""
            strNatKeyLinkValue = ""

            'DestPubBatchDefID is non zero only for db to xml
            If Not oNewTable.IsExternal AndAlso otblMap.DoesColumnExist("GaltarixID") AndAlso DestPubBatchDefID = 0 Then
                strRowKey = oOldTable.Value("GaltarixID")
                If strRowKey <> "" And strRowKey <> "0" Then
                    ' True means no row with this ID exists and a new one was started. The row is
                    ' inserted and the method returns at once, without a status event.
                    If oNewTable.GetNewRow(strRowKey) Then
                        m_eRowAction = TransferModes.NoDuplicateFound
                        bReturn = True
                        Return bReturn
                    End If
                    'a row with the given id already exists
                    m_oTranslator.TranslateValueUpdate(Nothing, otblMap.Name, oOldTable.Value(strNaturalKey), strRowKey)
                    'Remember that the row was processed with the "skip duplicates" logic.
                    rowAction = TransferModes.SkipDuplicates
                    GoTo ShowStatus
                End If
            End If

            ' FindDuplicateKey may switch strNaturalKey to the natural-key link and fills both
            ' value outputs, which are used for status and renaming below.
            strRowKey = FindDuplicateKey(otblMap, oOldTable, oNewTable, strNaturalKey, strNatKeyValue, strNatKeyLinkValue)

            If Len(strRowKey) <> 0 Then
                ' A duplicate was found: use the transfer mode.
                rowAction = m_eTransferMode
                ' Once a duplicate is found, PreserveKey forces an update. A destination row whose
                ' read-only column is set forces a skip, and that check runs last so it wins.
                If otblMap.PreserveKey Then
                    'preserve primary key tables are always updated
                    rowAction = TransferModes.UpdateDuplicates
                End If

                ' 8708 User not allowed to change read only table records (case 7224)
                If Len(otblMap.ReadOnlyColumnName) > 0 And Not oNewTable.IsExternal Then
                    ' Loads the existing destination row so that its read-only column can be read.
                    oNewTable.GetNewRow(strRowKey)
                    If CBool(oNewTable.Value(otblMap.ReadOnlyColumnName)) Then
                        rowAction = TransferModes.SkipDuplicates
                    End If
                End If
            End If

ShowStatus:
            strStatusName = String.Empty
            If Len(otblMap.DisplayStatusColumn) > 0 Then
                strStatusName = oOldTable.Value(otblMap.DisplayStatusColumn)
            End If
            ' Status name priority: the display column first, then the natural key, then the
            ' natural-key link.
            If Len(strStatusName) > 0 Then
                strNewRecordKey = strStatusName
            ElseIf Len(strNatKeyValue) > 0 Then
                strNewRecordKey = strNatKeyValue
            ElseIf Len(strNatKeyLinkValue) > 0 Then
                strNewRecordKey = strNatKeyLinkValue
            End If

            Select Case rowAction

                ' No duplicate field was found do the insert.
                Case TransferModes.NoDuplicateFound
                    oNewTable.GetNewRow()
                    bReturn = True
                ' A skipped row still goes through SkipCachedChildren, so cached child recordsets
                ' move past its rows and its old key is recorded.
                Case TransferModes.SkipDuplicates
                    'Skip this row after the translator is initialized.
                    bReturn = False
                    ' Skip child records as well.
                    SkipCachedChildren(oOldTable)

                'Rename dups are done ONLY FOR natural key or natural key link
                Case TransferModes.RenameDuplicates
                    ' The generated name goes into strNaturalKey, which may be the natural-key
                    ' link column for XML sources.
                    strNewName = GetNewName(otblMap, strNatKeyValue, strNatKeyLinkValue)
                    oNewTable.GetNewRow()
                    oNewTable.Value(strNaturalKey) = strNewName
                    bReturn = True

                'update based on primary key. if not found then insert and get the new ID.
                Case TransferModes.UpdateDuplicates
                    ' If the key no longer exists, a new row is inserted and the row is reported
                    ' as new.
                    If oNewTable.GetNewRow(strRowKey) Then
                        rowAction = TransferModes.NoDuplicateFound
                    End If
                    bReturn = True
            End Select
            ' Stored before the status event. CopyAutomaticColumns, CopyAutomaticColumn and
            ' CopyNormalColumn read it for this row.
            m_eRowAction = rowAction
            RaiseRowStatus(oNewTable, strNewRecordKey, strNewName)
        End If

        Return bReturn
    End Function
    ''' <summary>
    ''' Skip all cached child records
    ''' </summary>
    ''' <param name="oOldParent"></param>
    ''' <remarks></remarks>
    Private Sub SkipCachedChildren(ByVal oOldParent As IBaseTable)
        ' Without cached recordsets, child rows are read per parent, so there is nothing to move
        ' past.
        If m_oRecordsetCache Is Nothing Then
            Exit Sub
        End If

        Dim oChildColl As List(Of String) = oOldParent.TableMap.Children
        If oChildColl.Count > 0 Then
            Dim oTableMapOldParent As TableMap = oOldParent.TableMap
            '--------------------------------------------------
            '- Don't copy the children of this to the new DB.
            '--------------------------------------------------
            ' Fix for Bug# ACSC00004479: With ReadOnlyTables, BatchClass routine it's unable to delete the duplicate bookmarks.
            If Not oOldParent.IsExternal Then
                ' Merge Point 2.2 - Fix for Issue ACSC00003899. Handle TableMapName with more than one primary key.
                ' Two primary keys are allowed for the BatchDef_DocDef table.
                If oTableMapOldParent.Name <> "BatchDef_DocDef" Then
                    Dim oColMap As ColumnMap = oTableMapOldParent.Columns.Item(oTableMapOldParent.PrimaryKey)
                    m_oTranslator.SaveOldPrimaryKey(oTableMapOldParent, oColMap, oOldParent.ColumnValue(oColMap))
                Else
                    Dim oColMap As ColumnMap = oTableMapOldParent.Columns.Item("BatchDefID")
                    m_oTranslator.SaveOldPrimaryKey(oTableMapOldParent, oColMap, oOldParent.ColumnValue(oColMap))
                    oColMap = oTableMapOldParent.Columns.Item("DocDefID")
                    m_oTranslator.SaveOldPrimaryKey(oTableMapOldParent, oColMap, oOldParent.ColumnValue(oColMap))
                End If
            End If
            For Each strTableMap As String In oChildColl.ToArray
                Dim oChildTableMap As TableMap = m_oTableMapCollection.Item(strTableMap)
                'If oChildTableMap is more recent than the Db version then don't handle it.
                If oChildTableMap.DBVersion <= m_lOldDbVersion Then
                    Dim oOldChild As IBaseTable = OpenCachedChild(oChildTableMap, oOldParent)
                    If (Not oOldChild Is Nothing) Then
                        While Not oOldChild.IsEOF
                            SkipCachedChildren(oOldChild)
                            oOldChild.MoveNext()
                        End While
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Raise a status event to indicate whether, and how a record is being transfered.
    ''' </summary>
    Friend Sub RaiseRowStatus(ByRef oNewTable As IBaseTable, ByVal strRecordName As String, ByVal strNewName As String)
        Select Case m_eRowAction
            Case TransferModes.NoDuplicateFound
                If Len(strRecordName) > 0 Then
                    RaiseEvent Status(My.Resources.ResourceManager.GetString("str" & 3002) & oNewTable.TableMap.ExtName & " " & strRecordName)
                ElseIf oNewTable.OrderNumber > 0 And oNewTable.OrderNumber Mod c_lUnnamedRecordCount = 0 Then
                    RaiseEvent Status(Replace(Replace(My.Resources.ResourceManager.GetString("str" & 3007), "%1", oNewTable.OrderNumber), "%2", oNewTable.TableMap.ExtName))
                End If
            Case TransferModes.SkipDuplicates
                RaiseEvent Status(My.Resources.ResourceManager.GetString("str" & 3001) & oNewTable.TableMap.ExtName & " " & strRecordName)
            Case TransferModes.RenameDuplicates
                RaiseEvent Status(My.Resources.ResourceManager.GetString("str" & 3002) & oNewTable.TableMap.ExtName & " " & strRecordName & " " & My.Resources.ResourceManager.GetString("str" & 3004) & " " & strNewName)
            Case TransferModes.UpdateDuplicates
                RaiseEvent Status(My.Resources.ResourceManager.GetString("str" & 3003) & oNewTable.TableMap.ExtName & " " & strRecordName)
        End Select
    End Sub
    ''' <summary>
    ''' Raise a status event to indicate whether, and how a record is being transfered.
    ''' Provides an alternative to RaiseRowStatus if strNewName is never used
    ''' </summary>
    Friend Sub RaiseRowStatus2(ByVal oTblMap As TableMap,
                                    ByVal oOldTable As IBaseTable)

        Dim strStatusName As String = String.Empty
        If Len(oTblMap.DisplayStatusColumn) > 0 Then
            strStatusName = oOldTable.Value(oTblMap.DisplayStatusColumn)
        ElseIf Len(oTblMap.NaturalKey) > 0 Then
            strStatusName = oOldTable.Value(oTblMap.NaturalKey)
        ElseIf Len(oTblMap.NaturalKeyLink) > 0 Then
            strStatusName = oOldTable.Value(oTblMap.NaturalKeyLink)
        End If
        ' The source table supplies the name. Which message is raised depends on the current
        ' m_eRowAction.
        RaiseRowStatus(oOldTable, strStatusName, "")

    End Sub

    ''' <summary>
    ''' Determines if a name is unique and returns a unique name.
    ''' Bug 5064b - "importing from xml file fails with error "Cannot insert the value NULL into column 'ViewName' in TableMap 'ValidationVW_DIK"
    ''' </summary>
    ''' <param name="oTableMap"></param>
    ''' <param name="strNatKeyValue"></param>
    ''' <param name="strNatKeyLinkValue"></param>
    ''' <returns></returns>
    Private Function GetNewName(ByRef oTableMap As TableMap, strNatKeyValue As String, strNatKeyLinkValue As String) As String
        Dim oColMap As ColumnMap
        Dim strExistingKey As String
        Dim strTempKey As String
        Dim strName As String
        Dim strNum As String
        Dim lNew As Integer
        If Len(strNatKeyValue) > 0 Then
            strName = strNatKeyValue
            oColMap = oTableMap.Columns(oTableMap.NaturalKey)
        Else
            strName = strNatKeyLinkValue
            oColMap = oTableMap.Columns(oTableMap.NaturalKeyLink)
        End If
        'Append a number to the name until no row with that name exists
        lNew = 0
        Do
            lNew = lNew + 1
            strNum = CStr(lNew)
            ' For example, with name Invoice and column size 10, tries run Invoice1, Invoice2 and
            ' so on. With size 8, try 10 gives Left("Invoice", 6) & "10" = "Invoic10".
            strTempKey = Left(strName, oColMap.ColumnSize - Len(strNum)) & strNum
            ' Natural-key columns are looked up together with the link value. Link-only tables are
            ' looked up by the link alone. The loop ends only when a lookup finds no key.
            If oColMap.NaturalKey Then
                strExistingKey = m_oTranslator.LookupKeyByValue(oTableMap, strTempKey, strNatKeyLinkValue)
            Else
                strExistingKey = m_oTranslator.LookupKeyByValue(oTableMap, "", strTempKey)
            End If
        Loop While strExistingKey <> ""

        GetNewName = strTempKey
    End Function
    ''' <summary>
    ''' Generate the primary key of the duplicate record if it exists. If it does not exist return is empty.
    '''</summary>
    Private Function FindDuplicateKey(ByRef oTableMap As TableMap, ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef strNatualKey As String, ByRef strNatKeyValue As String, ByRef strNatKeyLinkValue As String) As String
        Dim DupValue As String = ""
        'If no Natural key is used to find duplicates, then exit
        If Len(strNatualKey) = 0 And oOldTable.IsExternal Then
            strNatualKey = oTableMap.NaturalKeyLink
        End If
        If Len(strNatualKey) = 0 Then
            'no duplicate is searched in this case
            Exit Function
        End If

        '- If Natural Key is used, get the primary key from the new database for it.
        If Len(oTableMap.NaturalKey) > 0 Then
            '3523 Don't sub NatKey value, let lookup determine which value to use as NatKey
            strNatKeyValue = oOldTable.Value(oTableMap.NaturalKey)
        End If

        If Len(oTableMap.NaturalKeyLink) > 0 Then
            '8047 Don't sub NatKey Link value
            '8128  string typecast removed
            strNatKeyLinkValue = oOldTable.Value(oTableMap.NaturalKeyLink)
        End If

        ' ReplaceAll tables were emptied by DeleteExistingRecords, and external destinations are
        ' never matched, so both return an empty key.
        If (oTableMap.ReplaceAll) Then
            'Records of replace all tables are deleted, so no duplicates exist
            Exit Function
        End If
        'Handle external case
        If oNewTable.IsExternal Then
            'Don't duplicate external records.
            Exit Function
        End If

        DupValue = m_oTranslator.LookupKeyByValue(oTableMap, strNatKeyValue, strNatKeyLinkValue)
        ' For PreserveKey tables, the source primary key overrides the lookup whenever it is
        ' present.
        If oTableMap.PreserveKey And Len(oOldTable.Value(oTableMap.PrimaryKey)) > 0 Then
            'if this condition is true then duplicate real value is never be empty
            DupValue = oOldTable.Value(oTableMap.PrimaryKey)
        End If

        Return DupValue
    End Function

#Region "Batch Import/Export"

#Region "Translate IDs"

    Private Function GetRegionalConverter() As RegionalConverter

        ' The numbered lines let Erl add the failing line to the error. The converter lives until
        ' ClearMembers drops it.
        On Error GoTo ErrorExit
10:     If m_oRegionalConverter Is Nothing Then

20:         m_oRegionalConverter = New RegionalConverter
        End If
30:     GetRegionalConverter = m_oRegionalConverter

        Exit Function

ErrorExit:
        Err.Raise(Err.Number, "clsImportExportEngine.GetRegionalConverter", Err.Description & " (" & Erl() & ")")
    End Function


#End Region

    '''<summary>
    ''' Get Batch where clause for current table.
    '''</summary>
    ''' <param name="bExistingWhere">True if the query already has a where clause</param>
    ''' <param name="oTableMap">The table schema</param>
    ''' <param name="eSourceOrDest">Source or destination database to use to retrieve the id</param>
    ''' <param name="strOverrideTableName">Override name of the table to use</param>
    ''' <param name="oCommand">Command object</param>
    ''' <param name="pDatabase">Database to use</param>
    ''' <returns>Returns the where clause that limits the table to the records of the selected batch</returns>
    ''' <remarks>Called to get the clause to export just the records relevant to the selected batch. </remarks>
    Friend Function AddBatchWhere(ByRef bExistingWhere As Boolean, ByRef oTableMap As TableMap, ByRef eSourceOrDest As tagSourceOrDest, Optional ByRef strOverrideTableName As String = "", Optional ByVal oCommand As KdoCommand = Nothing, Optional ByVal pDatabase As KdoDatabase = Nothing) As String
        ' The source side filters with the source published batch def, old version and source
        ' batch. The destination side uses its own counterparts.
        If eSourceOrDest = tagSourceOrDest.eSourceTable Then
            Return modUtilites.AddBatchWhere(bExistingWhere, oTableMap, SrcPubBatchDefID, m_lOldDbVersion, SrcBatchID, strOverrideTableName, oCommand, pDatabase)
        Else
            Return modUtilites.AddBatchWhere(bExistingWhere, oTableMap, DestPubBatchDefID, m_lNewDbVersion, DestBatchID, strOverrideTableName, oCommand, pDatabase)
        End If

    End Function

    Public Function CanConvertDb(ByRef lOldDbVer As Integer, ByRef lNewDbVer As Integer) As Boolean
        ' Equal versions always pass. Otherwise only an upgrade to 32 from a listed version
        ' passes, and every other pair, including downgrades, returns the Boolean default False.
        If lOldDbVer = lNewDbVer Then
            ' 6.0, 6.0 or 6.1, 6.1 always OK
            Return True
        End If
        ' This function will be modified to allow incremental upgrades between 7.0, 7.1, 8.0
        ' Until Galtarix upgrades itself this logic is not necessary
        ' Note that explicity setting the db version is required when the db is initially created.

        If lNewDbVer > lOldDbVer Then
            If lNewDbVer = 32 Then
                Select Case (lOldDbVer)
                    Case 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 27, 28, 29, 30, 31, 98, 99
                        Return True
                End Select
                Return False
            End If
        End If
    End Function

    Public Function GetAcisIdMapCollection() As AcisMapInfoCollection
        ' Reads the parked translator. It is set only between a run's ClearMembers and the next
        ' InitializeImportExport.
        GetAcisIdMapCollection = m_oLastTranslator.AcisIdMapCollection
    End Function
#End Region

End Class
