' Brings an uploaded batch into the receiving database. It reads the batch's property file,
' settles which batch class the batch belongs to, creates catalog records, locks the batch and
' then copies its contents across. ReadRecFile, through ReadBatchProperties or ReadOldRecFile,
' fills m_tRecFile and the version numbers in m_oCreateInfo. LockBatchForInsert reads those values
' to open the source data, settle lBatchClassId, create records
' (InsertBatchCatalogRecordForOldVersion handles sources older than 8.0) and seize a batch
' semaphore keyed by lExternalBatchID. ImportBatchData then uses that external ID and the class
' GUID to import the content and convert regional settings. The methods share state through
' m_oCreateInfo, m_tRecFile, m_oKdoDbSource, m_BatchInserterFlags and the two semaphore fields.
Imports Galtarix.RENLETEC
Imports Galtarix.RENLETEC.Interop
Imports Galtarix.RENLETEC.Xml
Imports Galtarix.DBCopy
Imports Galtarix.IKdoLib

Partial Friend Class BatchInserter
    Implements IDisposable
#Region "Constants"

    ''' <summary>
    ''' Appended directly to the batch folder in ReadRecFile; when this file exists it is read in
    ''' preference to any *.REC file.
    ''' </summary>
    Private Const cm_strBatchPropertiesXML As String = "BatchProperties.XML"
    ''' <summary>
    ''' Called only for newly imported batch classes from sources older than 5.5, to stamp this
    ''' site's ID, name and GUID on the published class row.
    ''' </summary>
    Private Const SP_procSetSiteInfoForPublishedRow As String = "procSetSiteInfoForPublishedRow"
    ''' <summary>
    ''' Looked up by class GUID in LockBatchForInsert to fill the image directory and batch class
    ''' name.
    ''' </summary>
    Private Const SP_procGetBatchDefByGuid As String = "procGetBatchDefByGuid"

#End Region

#Region "Class instance variables"
#End Region

    ''' <summary>
    ''' Sources at 9.0 or later are imported from Batch.xml in the local working folder in one
    ''' ImportAcisXml call. Older sources are opened locally and copied by the converter inside a
    ''' transaction that first deletes this batch's Batch rows, so the copy replaces existing rows
    ''' rather than merging with them. On failure the transaction is rolled back, and the Finally
    ''' block closes the source database on every path.
    ''' </summary>
    Private Sub ImportBatchData()
        Try
            Using log As New KDBLog
                If SourceBatchIsAtLeastVersion(9, 0) Then
30:                 m_oBatchKdoDatabase.ImportAcisXml(GetLocalWorkingFolder() & "Batch.xml",
                                                      CStr(m_oCreateInfo.lExternalBatchID),
                                                      KdoAcisXmlType.acisXmlTypeBatch,
                                                      m_oCreateInfo.strBatchDefGUID)
                Else
                    ' Create a local KDO database instance
                    ' for the XML batch source and open the related document
60:                 m_oKdoDbSource = OpenSourceDataLocally()

                    ' Create an import engine
70:                 Using Converter As DbXmlConverter = GetImportEngine()

                        ' We want to look at the counters of destination data
75:                     Converter.IncrementCounters = True

                        ' Turn off the consistency check to improve performance
80:                     Converter.CheckConsistency = False

                        ' Call ImportRT method of converter
90:                     log.StringLog("ImportBatchRuntimeFromDb")

                        ' Delete all traces of this batch from the database
100:                    m_oBatchKdoDatabase.BeginTransaction()

110:                    m_oBatchKdoDatabase.Execute("DELETE FROM Batch " & AddBatchWhere(False, "Batch", Nothing), False)

120:                    Converter.ImportRuntimeFromDb3(m_oKdoDbSource,
                                                       m_oBatchKdoDatabase,
                                                       m_oCreateInfo.lOldPubBatchClassId,
                                                       m_oCreateInfo.lBatchClassId,
                                                       m_oCreateInfo.lOldBatchID,
                                                       m_oCreateInfo.lExternalBatchID)
                    End Using

130:                m_oBatchKdoDatabase.CommitTransaction()

                    ' Close the XML KDO
140:                CloseDatabase(m_oKdoDbSource)
                End If

150:            Dim remoteLocId As String = Trim(m_tRecFile.RemoteLocalizationID)
                Dim remoteDecimalSymbol As String = Trim(m_tRecFile.RemoteDecimalSymbol)
                Dim remoteDateFormat As String = Trim(m_tRecFile.RemoteDateFormat)
                Dim remoteTimeFormat As String = Trim(m_tRecFile.RemoteTimeFormat)
                ' Runs only after whichever import path was taken has completed, using the rec
                ' file values trimmed of surrounding spaces.
                ConvertRegionalSettings(remoteLocId, remoteDecimalSymbol, remoteDateFormat, remoteTimeFormat)
            End Using

        Catch ex As Exception
            'Global error handler
            Dim strSource As String = Err.Source & ";BatchInserter.ImportBatchData (" & CStr(Erl) & ")"

            ' Let's be sure all pending updates are rolled back 
            RollbackTransaction(m_oBatchKdoDatabase)

            ' The source string chains Err.Source ahead of this method's name with a semicolon, so
            ' the log shows where the error started.
            DebugCode.LogError(Err.Number, 0, 0, strSource, Erl, Err.Description, True)

            ' The Finally block still runs after this Return, so the locally opened source
            ' database is closed on the error path too.
            Return
        Finally
160:        CloseDatabase(m_oKdoDbSource)
        End Try
    End Sub

    ''' <summary>
    ''' Prefers BatchProperties.XML in the folder. Otherwise it lists *.REC files and reads the
    ''' first name GetFiles returns with ReadOldRecFile. The folder string must already end with a
    ''' path separator, since file names are concatenated to it directly; for example "D:\Up\B1\"
    ''' gives "D:\Up\B1\BatchProperties.XML".
    ''' </summary>
    Private Sub ReadRecFile(ByRef strBatchFolder As String)

        Try
            Using log As New KDBLog

10:             Dim strFileName As String = strBatchFolder & cm_strBatchPropertiesXML

20:             Dim strFile() As String = Nothing

                If ACIFileHelper.DoesFileExist(strFileName) Then
25:                 log.StringLog("Trying to open REC file: " & strFileName)
30:                 ReadBatchProperties(strFileName)
                Else
40:                 Dim RF As Galtarix.KfxFileSys.KfxRobustFilesystem = New KfxFileSys.KfxRobustFilesystem()

                    ' ComDisposer scopes the filesystem object to this one GetFiles call, which
                    ' fills strFile with the matching names.
                    Using New ComDisposer(RF)
45:                     RF.GetFiles(strBatchFolder, "*.REC", strFile)
                    End Using
50:
52:                 strFileName = strBatchFolder & strFile(0)
55:                 log.StringLog("Trying to open REC file: " & strFileName)

60:                 m_tRecFile.ReadOldRecFile(strFileName)
                End If

70:             log.StringLog("Opened and read the Rec file")

            End Using

        Catch ex As Exception
            'Global error handler
            DebugCode.LogError(Err.Number, 0, 0, "BatchInserter.ReadRecFile", Erl, Err.Description, True)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the XML without validation and descends into a REC element nested inside the top-level
    ''' REC element. It then copies named child elements into m_tRecFile and the major and minor
    ''' version into m_oCreateInfo. GUID fields are read only for sources at 8.0 or later, because
    ''' the version numbers they depend on are set just before that check.
    ''' </summary>
    Private Sub ReadBatchProperties(ByRef strFileName As String)
        Try
            ' Load the XML file
10:         Dim xmlDocument As New DataElement
15:         xmlDocument.LoadFromFile(strFileName, System.Xml.ValidationType.None)

            ' Get the the root XML element for the REC data.
            Dim oBatchPropertiesXMLElement As DataElement

20:         oBatchPropertiesXMLElement = xmlDocument.FindSingleChildElementByName("REC")
25:         oBatchPropertiesXMLElement = oBatchPropertiesXMLElement.FindSingleChildElementByName("REC")

30:         With m_tRecFile
                .Version = oBatchPropertiesXMLElement.FindSingleChildElementByName("Version").ElementText
35:             .AscentVersionMajor = oBatchPropertiesXMLElement.FindSingleChildElementByName("AscentMajor").ElementText
40:             .AscentVersionMinor = oBatchPropertiesXMLElement.FindSingleChildElementByName("AscentMinor").ElementText
45:             .BatchName = oBatchPropertiesXMLElement.FindSingleChildElementByName("BatchName").ElementText

50:             .Priority = oBatchPropertiesXMLElement.FindSingleChildElementByName("Priority").ElementText
55:             .Process = oBatchPropertiesXMLElement.FindSingleChildElementByName("Process").ElementText
60:             .PublishedProcessID = oBatchPropertiesXMLElement.FindSingleChildElementByName("PublishedProcessID").ElementText

65:             .RemoteDateFormat = oBatchPropertiesXMLElement.FindSingleChildElementByName("RemoteDateFormat").ElementText
70:             .RemoteDecimalSymbol = oBatchPropertiesXMLElement.FindSingleChildElementByName("RemoteDecimalSymbol").ElementText
75:             .RemoteLocalizationID = oBatchPropertiesXMLElement.FindSingleChildElementByName("RemoteLocalizationID").ElementText
80:             .RemoteTimeFormat = oBatchPropertiesXMLElement.FindSingleChildElementByName("RemoteTimeFormat").ElementText

85:             .State = oBatchPropertiesXMLElement.FindSingleChildElementByName("State").ElementText
                ' The upload time is taken from the first element present in this order:
                ' UploadedUtcDateTimeWithMs, UploadedUtcDateTime, UploadedDateTime. Only the two
                ' UTC forms are converted to local time.
                Dim uploadedUtcDateTime As DataElement = oBatchPropertiesXMLElement.FindSingleChildElementByName("UploadedUtcDateTimeWithMs")

                ' When the millisecond element is absent, the plain UTC element is tried, and the
                ' local UploadedDateTime text is used only if that is absent too.
                If (uploadedUtcDateTime.IsNull) Then
90:                 uploadedUtcDateTime = oBatchPropertiesXMLElement.FindSingleChildElementByName("UploadedUtcDateTime")
95:                 If (uploadedUtcDateTime.IsNull) Then

100:                    .UploadedDateTime = oBatchPropertiesXMLElement.FindSingleChildElementByName("UploadedDateTime").ElementText
                    Else
105:                    .UploadedDateTime = TimeZone.CurrentTimeZone.ToLocalTime(KfxDateTimeParser.TryParse(uploadedUtcDateTime.ElementText)).ToString()
                    End If
                Else
                    Dim remoteRegionalSettings As RegionalConverter
                    remoteRegionalSettings = New RegionalConverter()
                    ' Builds a pattern from the converter's universal date and time formats with
                    ' ".fff" appended. If those were yyyy-MM-dd and HH:mm:ss, the pattern would be
                    ' "yyyy-MM-dd HH:mm:ss.fff", keeping milliseconds that the parameterless
                    ' ToString in the other UTC branch would drop.
                    Dim dateTimeWithMsFormat As String = String.Format("{0} {1}.fff",
                                                                       remoteRegionalSettings.UniversalDateFormat,
                                                                       remoteRegionalSettings.UniversalTimeFormat)

                    .UploadedDateTime = TimeZone.CurrentTimeZone.ToLocalTime(KfxDateTimeParser.TryParse(uploadedUtcDateTime.ElementText)).ToString(dateTimeWithMsFormat)
                End If

110:            m_oCreateInfo.nAscentMajor = .AscentVersionMajor
115:            m_oCreateInfo.nAscentMinor = .AscentVersionMinor

                ' BatchDefGUIDs and SiteGUIDs are not available prior to release 8
                If SourceBatchIsAtLeastVersion(8, 0) Then
120:                .BatchDefGUID = oBatchPropertiesXMLElement.FindSingleChildElementByName("BatchDefGUID").ElementText
130:                .NextSiteProcessUniqueID = oBatchPropertiesXMLElement.FindSingleChildElementByName("NextSiteProcessUniqueID").ElementText
140:                .BatchDefSiteGuid = oBatchPropertiesXMLElement.FindSingleChildElementByName("BatchDefSiteGUID").ElementText
                End If
            End With
        Catch ex As Exception
            'Global error handler
            DebugCode.LogError(Err.Number, 0, 0, "BatchInserter.ReadBatchProperties", Erl, Err.Description, True)
        End Try
    End Sub

    ''' <summary>
    ''' Returns a converter set up for the receiving database, with counter incrementing off,
    ''' release scripts allowed and XML logging enabled under "xml". The caller owns and disposes
    ''' it, and may change settings afterwards, as ImportBatchData does when it turns counters on.
    ''' </summary>
    Private Function GetImportEngine() As DbXmlConverter
        Dim oImportEngine As New DbXmlConverter()
        oImportEngine.DatabaseType = DbXmlConverter.KfxAcDatabaseType.kfxAcDbReceiving
        oImportEngine.IncrementCounters = False
        oImportEngine.AllowReleaseScripts = True
        ServerMain.EnableXmlLog(oImportEngine, "xml")
        Return oImportEngine
    End Function

    ''' <summary>
    ''' Opens the source data and fills the creation parameters. It ensures a batch class ID exists,
    ''' looks up any existing batch by GUID, creates catalog records when needed, reads the class
    ''' image directory and name, and finally seizes the batch semaphore. bBatchExistsInLocalSystem
    ''' matters only for remote inserts, where False forces record creation even when the GUID
    ''' lookup found an ID.
    ''' </summary>
    Private Sub LockBatchForInsert(Optional bBatchExistsInLocalSystem As Boolean = False)
        Dim bCreateCentralRecords As Boolean
        Dim lBatchID As Integer
        Dim lCentralSiteBatchDefID As Integer
        Dim oComm As KdoCommand
        Dim oParm As KdoParameter
        Dim oKPRs As KdoRecordset

        Try
            ' Create a local KDO database instance and connect it 
20:         m_oKdoDbSource = OpenSourceDataLocally()

25:         bCreateCentralRecords = Not (IsBatchClassDefinedFromThisSite())

30:         FillBatchCreationParameters(bCreateCentralRecords)

            ' Ensure we have a batch class to insert into
40:         If m_oCreateInfo.lBatchClassId = 0 Then
                ' With no class ID yet, a remote insert imports the class XML; a centrally created
                ' batch reuses the old published class ID; any other case raises 4010 with the
                ' BatchDefGUID substituted for %1 in the resource text.
                If m_BatchInserterFlags.Remote Then
                    ' Try to import the class here
50:                 m_oCreateInfo.lBatchClassId = ImportBacthClassXml()
                ElseIf bCreateCentralRecords Then
                    ' The batchclass was already imported, either by the process (CS/ES) that created the batch, or by another batch uploaded
60:                 m_oCreateInfo.lBatchClassId = m_oCreateInfo.lOldPubBatchClassId
                Else
70:                 Err.Raise(4010 _
                            , "BatchInserter.LockBatchForInsert" _
                            , Replace(My.Resources.ResourceManager.GetString("str" & 4010), "%1", m_tRecFile.BatchDefGUID))
                End If
            End If
80:         GetBatchNameAndIDByGuid(m_oCreateInfo.strBatchGUID, lBatchID, m_oCreateInfo.strBatchName, lCentralSiteBatchDefID)
            ' The central site class ID comes from the same GUID lookup that returns the batch ID
            ' and name.
            m_oCreateInfo.lCentralSiteBatchDefID = lCentralSiteBatchDefID

            ' Get a batch semaphore object 
90:         m_oBatchSemaphore = New BatchSemaphore

            ' As no batch exists with given GUID - Insert in Batch table if remote(targetSiteUploaded)
            ' or CS site is generating. Don't insert in Batch table if site is ES or SiteManager and if Batchclass is defined from here only
95:         m_oCreateInfo.lExternalBatchID = lBatchID
            ' For example, lBatchID 0 always creates records; lBatchID 57 creates them only when
            ' Remote is set and the batch is not in the local system. Either way lExternalBatchID
            ' keeps the looked-up value.
            If lBatchID = 0 Or (m_BatchInserterFlags.Remote = True And bBatchExistsInLocalSystem = False) Then ' External Batch ID came from the REC file
                ' Update processes
                ' Call SP to create batch record
100:            If SourceBatchIsAtLeastVersion(8, 0) Then
110:                If Not CreateBatchCatalogRecord() Then
115:                    Err.Raise(6600, "BatchInserter.LockBatchForInsert", My.Resources.ResourceManager.GetString("str" & 6600))
                    End If
                Else

120:                If m_oCreateInfo.nAscentMajor = 6 Then
                        ' Assign QueueID correctly
130:                    m_oKdoDbSource.Execute("UPDATE DISTINCTROW Batch " & "INNER JOIN Queue ON Batch.BatchDefID=Queue.BatchDefID " & "SET Batch.QueueID=Queue.QueueID WHERE Queue.ProcessID=" & CStr(m_oUnlockInfo.lProcessID), False)
                    End If
                    ' Insert record into BatchCatalog and Batch tables
                    ' Get a new ID for the batchclass record with given GUID
140:                InsertBatchCatalogRecordForOldVersion()
                End If

                ' Set only when this call went through the record creation branch.
                m_BatchInserterFlags.CreatedNewBatch = True
            End If
150:        GetAssignedBatchCatInfo()

            oComm = m_oKdoDbACSystem.GetNewCommand(SP_procGetBatchDefByGuid, Galtarix.IKdoLib.CommandType.kdoCmdTypeDefault)

            ' Each KDO object is wrapped in a Using block, so the command, parameter and recordset
            ' wrappers are disposed in reverse order of creation, including when an exception
            ' leaves the block.
            Using (New KcCommand(oComm))
                oParm = oComm.AddParameter("strBatchDefGUID", m_oCreateInfo.strBatchDefGUID, 38, ParameterType.kdoParamInput)

                Using (New KcParameter(oParm))
                    oKPRs = oComm.OpenRecordset()

                    Using (New KcRecordset(oKPRs))
                        ' With no matching class row, the image directory and class name keep
                        ' whatever values they already had.
                        If Not oKPRs.EOF Then
                            m_oCreateInfo.strImageDir = oKPRs.FieldValueString("ImageDir")
                            m_oCreateInfo.strBatchClassName = oKPRs.FieldValueString("Name")
                        End If
                    End Using
                End Using
            End Using

            ' Seized last, after lookups and record creation have succeeded, keyed by the external
            ' batch ID as text; an ID of 57 locks "57" for this station.
            m_oBatchSemaphore.Seize(m_oKdoDbACSystem, CStr(m_oCreateInfo.lExternalBatchID), m_strStationID, 60, 100)

        Catch ex As Exception
            Dim sSource As String = "BatchInserter.LockBatchForInsert (" & CStr(Erl) & ")"

            ' Prefixes any existing Err.Source with a semicolon, so nested failures read as
            ' "inner;outer" in the log.
            If Len(Err.Source) > 0 Then sSource = Err.Source & ";" & sSource

            'Global error handler
            DebugCode.LogError(Err.Number, 0, 0, sSource, Erl, Err.Description, True)
        End Try
    End Sub

    ''' <summary>
    ''' Opens UploadedBatchDataFilePath with the opener that matches BatchFileType and the source
    ''' version. The Return sits outside the Try, so whenever the catch block finishes, the same
    ''' database object is still handed back to the caller.
    ''' </summary>
    Private Function OpenSourceDataLocally() As KdoDatabase
        Dim oKdoDB As KdoDatabase = New KdoDatabase

20:     oKdoDB.ActivatePassword = "YOUR_KDO_ACTIVATION_PASSWORD"
        Dim strError As String
        Dim ACversion As Galtarix.IKfxDb.ACVersionsEnum
        Try

            Select Case BatchFileType
                ' Current-format MDB uploads are refused with 4009 when batches are kept in SQL
                ' Server; otherwise the MDB is opened directly.
                Case BatchFileTypeEnum.Current_BatchMdb
                    ' Batch MDBs are no longer supported for generic import
                    ' as of release 5.0
30:                 If BatchesInSqlServer Then
40:                     Err.Raise(4009 _
                                  , "BatchInserter.OpenSourceDataLocally" _
                                  , My.Resources.ResourceManager.GetString("str" & 4009))
                    End If

105:                oKdoDB.OpenMdbConnection(UploadedBatchDataFilePath, True, False)

                Case BatchFileTypeEnum.BatchXML
                    ' Sources at 9.0 or later are a single XML file. Older ones are opened as a
                    ' data and batch class XML pair, with version 8 first running
                    ' CopyBatchClassXmlFromCache before the pair is opened.
                    If SourceBatchIsAtLeastVersion(9, 0) Then
110:                    oKdoDB.OpenXmlFile(UploadedBatchDataFilePath)
                    Else
                        If m_oCreateInfo.nAscentMajor = 8 Then CopyBatchClassXmlFromCache() ' Ascent 8 should have the batchclass twice in the catalog
112:                    oKdoDB.OpenXmlFiles(UploadedBatchDataFilePath, UploadedBatchClassXMLFilePath)
                    End If

                Case BatchFileTypeEnum.Old_BatchMdb
                    ' Maps the source version to a KDO version: 6 gives ACVER6, 5.5 and above
                    ' gives ACVER50, 5.0 to 5.4 gives ACVER45, 4 gives ACVER40 and anything else
                    ' gives ACVERUNKNOWN; 5.3, for example, opens as ACVER45.
                    Select Case m_oCreateInfo.nAscentMajor
                        Case 6
                            ACversion = Galtarix.IKfxDb.ACVersionsEnum.ACVER6
                        Case 5
                            If m_oCreateInfo.nAscentMinor >= 5 Then
                                ACversion = Galtarix.IKfxDb.ACVersionsEnum.ACVER50
                            Else
                                ACversion = Galtarix.IKfxDb.ACVersionsEnum.ACVER45
                            End If
                        Case 4
                            ACversion = Galtarix.IKfxDb.ACVersionsEnum.ACVER40
                        Case Else
                            ACversion = Galtarix.IKfxDb.ACVersionsEnum.ACVERUNKNOWN
                    End Select
120:                oKdoDB.OpenOldBatchMdb(UploadedBatchDataFilePath, ACversion)

                ' Any other file type raises 4003, which the catch below logs.
                Case Else
                    ' Unknown file type requested
                    strError = "Error: Unknown BatchUpload Option"
130:
140:
150:                Err.Raise(4003, "BatchInserter.OpenSourceDataLocally", strError)
            End Select

        Catch ex As Exception
            'Global error handler
            Dim sSource As String = "BatchInserter.OpenSourceDataLocally (" & CStr(Erl) & ")"

            If Len(Err.Source) > 0 Then sSource = Err.Source & ";" & sSource

            DebugCode.LogError(Err.Number, 0, 0, sSource, Erl, Err.Description, True)
        End Try

160:    Return oKdoDB

    End Function

    ''' <summary>
    ''' Settles the batch class for sources older than 8.0. It reads the class name and
    ''' LastPublished from the source, maps it to an original class ID for 7.x sources, and looks
    ''' for an already published class with the same LastPublished and original ID. If none is
    ''' found, it imports the class under AcisOldBCImportSemaphore. It then creates the catalog
    ''' record and releases the semaphore, raising 6600 if creation fails.
    ''' </summary>
    Private Sub InsertBatchCatalogRecordForOldVersion()
        Dim strBatchClassName As String
        Dim strOldBatchClassGuid As String
        Dim oKPRs As KdoRecordset
        Dim lBatchClassIDInOriginalSite As Integer
        Dim blnNewClassInserted As Boolean
        Dim OriginalBatchClassID As Integer
        Dim bBatchClassAlreadyExistsInFolder As Boolean
        Try
            Dim sql As String

            ' Get the permanent batchclass ID and name
10:         sql = "SELECT Name, LastPublished FROM BatchDef " & "WHERE BatchDefID=" & CStr(m_oCreateInfo.lBatchClassId)

15:         oKPRs = m_oKdoDbSource.OpenRecordset(sql)
            Using (New KcRecordset(oKPRs))
20:             strOldBatchClassGuid = oKPRs.FieldValueString("LastPublished")
                strBatchClassName = oKPRs.FieldValueString("Name")
            End Using

            OriginalBatchClassID = m_oCreateInfo.lBatchClassId

            ' FormatValue turns the name into a literal suitable for the Name column before it is
            ' concatenated into the query.
            If (SourceBatchIsAtLeastVersion(7, 0)) Then ' Ascent 7, 7.1 or 7.2
32:             strBatchClassName = m_oKdoDbACSystem.FormatValue("BatchDef", "Name", strBatchClassName)
                sql = "SELECT OriginalBatchDefID FROM BatchDef " & "WHERE Name=" & strBatchClassName
                oKPRs = m_oKdoDbACSystem.OpenRecordset(sql)

                Using (New KcRecordset(oKPRs))
                    If Not oKPRs.EOF Then
                        OriginalBatchClassID = oKPRs.FieldValueLong("OriginalBatchDefID")
                    Else
                        ' Set when this site has no class with that name. It forces the import
                        ' branch below even if the published class lookup returns a row.
                        bBatchClassAlreadyExistsInFolder = True
                    End If
                End Using
            End If
            ' End if for Ascent7

            ' Is this batchclass already in the original site ?
40:         sql = "SELECT PublishedBatchDefID FROM BatchDef " &
                  "WHERE LastPublished=" & m_oKdoDbACSystem.FormatValue("BatchDef", "LastPublished", strOldBatchClassGuid) &
                    " AND OriginalBatchDefID=" & CStr(OriginalBatchClassID)

45:         oKPRs = m_oKdoDbACSystem.OpenRecordset(sql)

            ' The lookup is repeated after the semaphore is seized, so a class published by
            ' another import in the meantime is found and not imported a second time.
            If oKPRs.EOF Or bBatchClassAlreadyExistsInFolder Then
55:             m_oAcisBCImportSemaphore = New AcisOldBCImportSemaphore
60:             m_oAcisBCImportSemaphore.Seize(m_oKdoDbACSystem, m_strStationID, 60, 100)

                ' E35206: Must close oKPRs first, otherwise Access 2003 will create
                ' a temporary file for the ldb. Then, it cannot create a lock file
                ' for the MDB and KDO will fail on DELETE INTO BatchClass.
65:             ACIGlobal.ReleaseKdoObject(oKPRs)
70:             oKPRs = m_oKdoDbACSystem.OpenRecordset(sql)

                Using (New KcRecordset(oKPRs))
75:                 If oKPRs.EOF Or bBatchClassAlreadyExistsInFolder Then
80:                     Using oBci As New BatchClassInserter
                            Select Case BatchFileType
                                Case BatchFileTypeEnum.Old_BatchMdb
85:                                 lBatchClassIDInOriginalSite = oBci.ImportOldBatchClassMdbToOriginalSite(m_oKdoDbSource _
                                                                                                            , m_strBatchFolder _
                                                                                                            , m_oCreateInfo.nAscentMajor _
                                                                                                            , m_oCreateInfo.nAscentMinor)

                                Case BatchFileTypeEnum.BatchXML
90:                                 lBatchClassIDInOriginalSite = oBci.ImportOldBatchClassXmlToOriginalSite(UploadedBatchClassXMLFilePath,
                                                                                                            m_oCreateInfo.nAscentMajor,
                                                                                                            m_oCreateInfo.nAscentMinor)

                            End Select

                            ' Drives both the class ID chosen below and whether site information
                            ' is stamped on the class.
                            m_BatchInserterFlags.BatchClassImported = True

                            ' Replaces the image directory only when the inserter reports a
                            ' non-empty substitute path.
                            If Len(oBci.SubstituteImagePath) > 0 Then
                                m_oCreateInfo.strImageDir = oBci.SubstituteImagePath
                            End If
                        End Using
                    End If
                End Using
            Else
                ' On this path a published class already exists; the same sql is reopened below to
                ' read its ID.
                ACIGlobal.ReleaseKdoObject(oKPRs)
            End If
            ' oKPRs is retrieved again below, LastPublished and OriginalbatchClassID correct upon EOF 
            ' Assign correct batchclass id (from public folder or the original folder)
            If m_BatchInserterFlags.BatchClassImported Then
95:             m_oCreateInfo.lBatchClassId = lBatchClassIDInOriginalSite
            Else
97:             oKPRs = m_oKdoDbACSystem.OpenRecordset(sql)

                ' Reached when no class was imported. The query is run again and
                ' PublishedBatchDefID is read from its first row.
                Using (New KcRecordset(oKPRs))
                    m_oCreateInfo.lBatchClassId = oKPRs.FieldValueLong("PublishedBatchDefID")
                End Using
            End If

            ' Only newly imported classes from sources older than 5.5 get this site's ID, name and
            ' GUID written by the stored procedure.
            If m_BatchInserterFlags.BatchClassImported Then ' If a new batchclass was imported
                ' Set OriginatingSiteID for items if batchclass is imported in importFolder
                If Not SourceBatchIsAtLeastVersion(5, 5) Then
                    Dim oCommSA As KdoCommand
                    Dim oParamSA As KdoParameter
110:                oCommSA = m_oKdoDbACSystem.GetNewCommand(SP_procSetSiteInfoForPublishedRow, Galtarix.IKdoLib.CommandType.kdoCmdTypeSP)

                    Using (New KcCommand(oCommSA))
120:                    oParamSA = oCommSA.AddParameter("SiteID", ServerMain.SiteInfo.SiteID, 0, ParameterType.kdoParamInput)

                        Using (New KcParameter(oParamSA))
130:                        oParamSA = oCommSA.AddParameter("SiteName", ServerMain.SiteInfo.SiteName, 32, ParameterType.kdoParamInput)

                            Using (New KcParameter(oParamSA))
140:                            oParamSA = oCommSA.AddParameter("SiteGUID", ServerMain.SiteInfo.SiteGUID, 38, ParameterType.kdoParamInput)

                                Using (New KcParameter(oParamSA))
150:                                oParamSA = oCommSA.AddParameter("PublishedBatchDefID",
                                                                    m_oCreateInfo.lBatchClassId,
                                                                    0,
                                                                    ParameterType.kdoParamInput)

                                    Using (New KcParameter(oParamSA))
                                        ' Execute the command through KDO
160:                                    oCommSA.Execute(False)
                                    End Using
                                End Using
                            End Using
                        End Using
                    End Using
                End If
            End If

            ' Create the new rec if it doesn't yet exist
170:        blnNewClassInserted = CreateBatchCatalogRecord()
180:        If Not m_oAcisBCImportSemaphore Is Nothing Then
190:            m_oAcisBCImportSemaphore.Relinquish()
                ' Released only after CreateBatchCatalogRecord, so the record is created while the
                ' import lock is still held; clearing the field stops the catch block from
                ' relinquishing it a second time.
                m_oAcisBCImportSemaphore = Nothing
            End If

            ' Failure to create the catalog record raises 6600, which the catch below re-raises to
            ' the caller.
            If Not blnNewClassInserted Then
210:            Err.Raise(6600, "BatchInserter.InsertBatchCatalogRecordForOldVersion", My.Resources.ResourceManager.GetString("str" & 6600))
            End If

        Catch ex As Exception
            'Global error handler
            Dim sSource As String = Err.Source & ";BatchInserter.InsertBatchCatalogRecordForOldVersion (" & CStr(Erl) & ")"

            ' Releases the import lock on any failure, so other imports are not held waiting on
            ' it.
            If Not m_oAcisBCImportSemaphore Is Nothing Then
                m_oAcisBCImportSemaphore.Relinquish()
                m_oAcisBCImportSemaphore = Nothing
            End If

            ' Re-raises with the chained source, so LockBatchForInsert's handler logs the whole
            ' path.
            Err.Raise(Err.Number, sSource, Err.Description)
        End Try
    End Sub

End Class
