' Prepares one batch for upload: copies the OCR dictionary files it references into an upload
' folder, exports the batch either as XML from its live database or as a copied MDB, converts
' regional number and date formats and, for the MDB copy only, local times to UTC, then writes a
' REC descriptor and property XML. ExportBatchData drives this whole path. The helpers share the
' batch database in m_dbBatch, one open recordset in m_rsTable, and the IDs, paths and
' central-site locale held in the three structures at the end. When the live database is used, the
' export edits are undone afterwards by restoring the image directory and the regional settings.
' ExportBatchClass separately exports a batch definition to BatchClass.xml.
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.TimeZone
Imports ACISTranslation
Imports Galtarix.ACIServer
Imports Galtarix.AbsDB
Imports Galtarix.RENLETEC.Interop
Imports Galtarix.BCDBCom
Imports Galtarix.IKdoLib
Imports Galtarix.IKdoLib.Interop
Imports Galtarix.DBCopy

''' <summary>
''' One instance holds the state for one export, because BatchID, PublishedBatchDefID, the cached
''' image directory and the central-site locale are all kept in fields that later helpers read.
''' Dispose closes the shared recordset.
''' </summary>
Friend Class clsACIBatchData
    Implements IDisposable

    Private Const THIS_FILE As String = "clsACIBatchData"

    Private Const absPID_UNKNOWN As Short = 0
    Private Const absPID_SCAN As Short = 1
    Private Const absPID_QC As Short = 2
    Private Const absPID_FP As Short = 3
    Private Const absPID_INDEX As Short = 4
    Private Const absPID_VERIFY As Short = 5
    Private Const absPID_OCR As Short = 6
    Private Const absPID_RELEASE As Short = 7
    Private Const absPID_OPERATIONS As Short = 8

    Private Const absTableBatch As String = "Batch"
    Private Const absTableBatchDef As String = "BatchDef"
    Private Const absTableDatabaseVars As String = "DatabaseVars"
    Private Const absTableDocumentDef As String = "DocumentDef"
    Private Const absTableFieldDef As String = "FieldDef"
    Private Const absTableOcrOpt As String = "OcrOpt"
    Private Const absTableProcess As String = "Processes"
    Private Const absTableQueue As String = "Queue"
    Private Const absTableBatchQueue As String = "BatchQueue"
    Private Const absTableImageDirCopy As String = "ImageDirCopy"
    Private Const absTableBatchStatistics As String = "BatchStatistics"

    Private Const absFieldBatchDefGuid As String = "BatchDefGUID"
    Private Const absFieldBatchDefID As String = "BatchDefID"
    Private Const absFieldBatchID As String = "BatchID"
    Private Const absFieldPublishedBatchDefID As String = "PublishedBatchDefID"
    Private Const absFieldAdminID As String = "AdminID"
    Private Const absFieldReferenced As String = "Referenced"
    Private Const absFieldExceptionID As String = "ExceptionID"
    Private Const absFieldImageDir As String = "ImageDir"
    Private Const absFieldCentralSiteImageDir As String = "CentralSiteImageDir"
    Private Const absFieldFTDictionary As String = "FTDictionary"
    Private Const absFieldPdfDictionary As String = "PDFDictionary"
    Private Const absFieldDictionary As String = "Dictionary"
    Private Const absFieldDefDictionary As String = "DefDictionary"
    Private Const absFieldSiteID As String = "SiteID"
    Private Const absFieldQueueID As String = "QueueID"
    Private Const absFieldProcessID As String = "ProcessID"
    Private Const absFieldModuleID As String = "UniqueID"

    Private Const absFieldName As String = "Name"
    Private Const absFieldEnabled As String = "Enabled"
    Private Const absFieldCustom As String = "Custom"
    Private Const absFieldCreateDateTime As String = "CreateDateTime"
    Private Const absFieldStartDateTime As String = "StartDateTime"
    Private Const absFieldEndDateTime As String = "EndDateTime"

    Private Const m_cstrBatchXml As String = "Batch.xml"
    Private Const m_cstrBatchClassXml As String = "BatchClass.xml"
    Private Const cm_strTranslated As String = "Translated"

    Private Const CUSTOM_MODULE_DEFAULT_VERSION As String = "DEFAULT_VERSION"
    Private Const CUSTOM_MODULE_SECTION As String = "Custom Modules"
    ''' <summary>
    ''' Written as the Version of every REC built by CreateRECFile.
    ''' </summary>
    Private Const absBatchRecordFileVersion As Integer = 3

    ''' <summary>
    ''' Either the MDB copy in the upload folder, which this class opens and later closes with
    ''' CloseDatabase, or the database returned by AbsBatch.GetKdoDatabase, which is released only
    ''' on failure.
    ''' </summary>
    Private m_dbBatch As KdoDatabase = Nothing
    ''' <summary>
    ''' The one shared recordset. table_Open, table_OpenRecordset, value_Read and value_Write close
    ''' and replace it, so code looping over it must not call those helpers mid-loop.
    ''' </summary>
    Private m_rsTable As KdoRecordset = Nothing
    Private m_AscentPaths As AscentPaths = New AscentPaths()
    Private m_BatchDataInfo As BatchDataInfo
    Private m_LocalizationInfo As LocalizationInfo

    ''' <summary>
    ''' Single-bit values (2, 4, 8, 32, 64, 128). CreateRECFile stores absBS_READY as the REC state.
    ''' </summary>
    Public Enum absBATCH_STATE As Integer
        absBS_READY = &H2
        absBS_INPROGRESS = &H4
        absBS_SUSPENDED = &H8
        absBS_ERROR = &H20
        absBS_COMPLETED = &H40
        absBS_NOTEXISTENT = &H80
    End Enum

    Public Enum RegionalConvertType
        BatchRuntime = 1
        BatchSetup = 2
    End Enum

    ''' <summary>
    ''' Both paths come from the registry. ACServerPath is later prefixed directly to "batchdb\" and
    ''' "Images\", and ACBinPath locates absdb.dll for the version check.
    ''' </summary>
    Public Sub New()
        m_AscentPaths.ACServerPath = Registry.GetAscentDefaultPath()
        m_AscentPaths.ACBinPath = Registry.GetLocalAscentExePath()
    End Sub

    ''' <summary>
    ''' Each dictionary_Copy call logs its own errors, so a failure on one table and column still
    ''' lets the remaining three run.
    ''' </summary>
    Private Sub CopyDictionaries(ByRef strFolder As String)
        Try
            dictionary_Copy(strFolder, absTableDocumentDef, absFieldPdfDictionary)
            dictionary_Copy(strFolder, absTableDocumentDef, absFieldFTDictionary)
            dictionary_Copy(strFolder, absTableFieldDef, absFieldDictionary)
            dictionary_Copy(strFolder, absTableOcrOpt, absFieldDefDictionary)
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, , , "clsACIBatchData.CopyDictionaries", , Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Walks every row of strTable. For each non-empty path in strColumn that exists on disk, it
    ''' copies the file into strFolder, keeping only the part of the path after the last "OcrDict\".
    ''' For example, "C:\Data\OcrDict\en\words.dic" is copied to strFolder &amp; "en\words.dic".
    ''' strFolder must therefore end with a separator.
    ''' </summary>
    Private Sub dictionary_Copy(ByRef strFolder As String, ByRef strTable As String, ByRef strColumn As String)
        Try
            ' This goes through table_Open, so m_rsTable is reused if this table is already open.
            ' It is positioned at the first row below in either case.
            table_Open(strTable)

            With m_rsTable
                If _
                    Not (.EOF And .BOF) Then

                    .MoveFirst()
                    Dim strDictionary As String
                    Dim intIndex As Integer
                    Do
                        strDictionary = Trim(.FieldValueString(strColumn))
                        If Len(strDictionary) > 0 Then
                            If _
                                My.Computer.FileSystem.FileExists(
                                    strDictionary) _
                                Then

                                ' The search is case-insensitive and finds the last occurrence, so
                                ' a path that contains "OcrDict\" twice keeps only the subpath
                                ' after the second one.
                                intIndex = InStrRev(
                                    strDictionary, "OcrDict\",
                                    , CompareMethod.Text)
                                ' The path has no "OcrDict\" segment, so a NoSuchFolder error is
                                ' logged and this row's file is skipped. The loop still moves on.
                                If intIndex < 1 Then
                                    ACIErrorString.LogError(
                                        ErrorCodes.Cases.NoSuchFolder,
                                        , , "clsACIBatchData.dictionary_Copy",
                                        ,
                                        ErrorCodes.GetString(
                                            ErrorCodes.Cases.
                                            NoSuchFolder, "OcrDict\"))
                                Else
                                    ' 8 is the length of "OcrDict\". With a match at position 9
                                    ' the copy starts at character 17, just past the backslash.
                                    intIndex = intIndex + Len("OcrDict\")

                                    ACIFileHelper.CopyFile(
                                        strDictionary, strFolder & Mid(strDictionary, intIndex))
                                End If
                            End If
                        End If
                        .MoveNext()
                    Loop Until .EOF
                End If
            End With
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, , ,
                "clsACIBatchData.dictionary_Copy (" & strTable & ", " &
                strColumn & ")", ,
                Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' This is the database that every value_ and table_ helper works against. Setting it does not
    ''' close the previous one.
    ''' </summary>
    Public Property Database As KdoDatabase
        Get
            Return m_dbBatch
        End Get
        Set
            m_dbBatch = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads or writes the SiteID column of the DatabaseVars row selected by PublishedBatchDefID.
    ''' With no matching row, the getter returns "" and the setter writes nothing. Each access is
    ''' traced through a KDBLog.
    ''' </summary>
    Public Property SiteID() As String
        Get
            Dim strSiteId As String = value_Read(absTableDatabaseVars, absFieldSiteID, GetPublishedBatchDefIDWhereClause())
            Using logger = New Galtarix.ACIServer.KDBLog()
                logger.ReturnValue = strSiteId
            End Using
            Return strSiteId
        End Get
        Set
            Using logger = New Galtarix.ACIServer.KDBLog()
                logger.VariableLog("strSiteId", Value)
            End Using
            value_Write(absTableDatabaseVars, absFieldSiteID, Value, GetPublishedBatchDefIDWhereClause())
        End Set
    End Property

    ''' <summary>
    ''' Backed by m_BatchDataInfo, which is 0 until ExportBatchData sets it. Every "WHERE
    ''' PublishedBatchDefID" clause uses this value.
    ''' </summary>
    Private Property PublishedBatchDefID As Integer
        Get
            Return m_BatchDataInfo.PublishedBatchDefID
        End Get
        Set
            m_BatchDataInfo.PublishedBatchDefID = Value
        End Set
    End Property

    ''' <summary>
    ''' The batch's external ID, set first thing in ExportBatchData and used by
    ''' GetBatchIDWhereClause and the batch-database file name.
    ''' </summary>
    Private Property BatchID As Integer
        Get
            Return m_BatchDataInfo.BatchID
        End Get
        Set
            m_BatchDataInfo.BatchID = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads Batch.ImageDir only while the cached value is empty, then caches it. A value such as
    ''' "D:\Img" becomes "D:\Img\". An empty or unreadable value falls back to ACServerPath &amp;
    ''' "Images\". Because a fallback value is also cached, later calls never re-read the table.
    ''' </summary>
    Private Function ImageDirGet() As String
        Try
            If _
                Len(m_AscentPaths.ImageDir) = 0 Then
                m_AscentPaths.ImageDir = value_Read(absTableBatch,
                                                    absFieldImageDir,
                                                    GetBatchIDWhereClause())
                If _
                    Len(m_AscentPaths.ImageDir) > 0 And
                    Right(m_AscentPaths.ImageDir, 1) <>
                    "\" Then

                    m_AscentPaths.ImageDir = m_AscentPaths.ImageDir & "\"
                End If
                If _
                    Len(m_AscentPaths.ImageDir) =
                    0 Then

                    m_AscentPaths.ImageDir = m_AscentPaths.ACServerPath & "Images\"
                End If
            End If
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, , , "clsACIBatchData.ImageDirGet",
                                    , Err.Description)
        End Try
        Return m_AscentPaths.ImageDir
    End Function

    ''' <summary>
    ''' Runs the stored procedure with the published batch definition ID as its only input
    ''' parameter. The Using blocks scope the wrappers around the command and the parameter.
    ''' Failures are logged only.
    ''' </summary>
    Private Sub UpdateDownloadedVersion()
        Dim cmd As KdoCommand = Nothing
        Dim parameterBatchDfinitionId As KcParameter = Nothing

        Try
            cmd = m_dbBatch.GetNewCommand("procAcisUpdateDownloadedVersio", 5)

            Using oKcCommandSet As New KcCommand(cmd)
                parameterBatchDfinitionId =
                    New KcParameter(
                        cmd.AddParameter(
                            absFieldBatchDefID, Me.PublishedBatchDefID, 0,
                            ParameterType.kd_PARAMETER_INPUT))

                Using parameterBatchDfinitionId
                    ' Update the DownloadVersion for this batch definition.
                    cmd.Execute(False)
                End Using
            End Using
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, , , "clsACIBatchData.UpdateDownloadedVersion", , Err.Description)

        End Try
    End Sub

    ''' <summary>
    ''' Moves BatchDef.ImageDir into CentralSiteImageDir, then points ImageDir at the local
    ''' ACServerPath &amp; "Images", with no trailing backslash. ImageDirRestore reads the saved
    ''' central value back.
    ''' </summary>
    Private Sub ImageDirMakeLocal()
        Try
            Dim strImageDir As String = value_Read(absTableBatchDef, absFieldImageDir,
                                                   GetPublishedBatchDefIDWhereClause())
            value_Write(absTableBatchDef, absFieldCentralSiteImageDir, strImageDir,
                        GetPublishedBatchDefIDWhereClause())
            value_Write(absTableBatchDef, absFieldImageDir, m_AscentPaths.ACServerPath & "Images",
                        GetPublishedBatchDefIDWhereClause())
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, , , "clsACIBatchData.ImageDirMakeLocal", Erl(), Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Takes the central-site directory saved by ImageDirMakeLocal and applies it through
    ''' SetBatchImageDir. A missing row gives "", which is then written as the directory.
    ''' </summary>
    Private Sub ImageDirRestore()
        Try
            Dim strImageDir As String = value_Read(absTableBatchDef, absFieldCentralSiteImageDir,
                                                   GetPublishedBatchDefIDWhereClause())
            SetBatchImageDir(strImageDir)
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, , , "clsACIBatchData.ImageDirRestore", ,
                                    Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Batch.ImageDir is always written. BatchDef.ImageDir is written as well only for the MDB
    ''' copy, so the live database's definition is left unchanged.
    ''' </summary>
    Private Sub SetBatchImageDir(ByVal strImageDir As String)
        Try
            value_Write(absTableBatch, absFieldImageDir, strImageDir, GetBatchIDWhereClause())
            If m_BatchDataInfo.UploadMDBFile Then
                value_Write(absTableBatchDef, absFieldImageDir, strImageDir, GetPublishedBatchDefIDWhereClause())
            End If
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, , , "clsACIBatchData.SetBatchImageDir", ,
                                    Err.Description)
        End Try
    End Sub


    ''' <summary>
    ''' Exports one batch to strUploadFolder. It loads the batch and definition IDs, picks the
    ''' MDB-copy or live-database path, copies dictionaries, and inside a transaction sets the
    ''' central image directory, converts regional values to universal and, for MDB, times to UTC.
    ''' After committing, it exports XML (live path only), undoes the live edits, closes the MDB
    ''' copy, and writes the batch catalog, the REC and the batch properties. Most helpers log and
    ''' swallow their own errors. The catch below sees only failures raised directly here or
    ''' rethrown by XMLExport.
    ''' </summary>
    Public Sub ExportBatchData(ByVal strUploadFolder As String, ByVal oAbsBatchToSend As AbsBatch, ByVal oKdoDbACSystem As KdoDatabase)
        Dim needRestoreImageDir As Boolean = True
        Dim savedImageDir As String = ""

        Try
            ' Must be set before any helper runs, because every "WHERE BatchID" clause and the MDB
            ' file name are built from it.
            BatchID = oAbsBatchToSend.ExternalBatchID
            Dim oAbsBatchDef As AbsBatchDef = oAbsBatchToSend.BatchDef
            ' The definition object is disposed at the end of this block, so only its ID and GUIDs
            ' are kept, in m_BatchDataInfo.
            Using New ComDisposer(oAbsBatchDef)
                Me.PublishedBatchDefID = oAbsBatchDef.BatchDefID
                m_BatchDataInfo.BatchDefGUID = oAbsBatchDef.BatchDefGUID
                m_BatchDataInfo.BatchDefSiteGUID = oAbsBatchDef.SiteGUID
            End Using
            Dim eCentralSiteSevicePackNum As KfxServicePackNum
            Using oLicenseSync As New LicenseSync()
                ' This service-pack number is only used to obtain the batch database. XML export
                ' later uses the number read from AcisRProperties instead.
                eCentralSiteSevicePackNum = oLicenseSync.createResponse(BatchID)
            End Using
            Dim oKdoDbBatch As KdoDatabase = oAbsBatchToSend.GetKdoDatabase(eCentralSiteSevicePackNum)
            ' Decides the path for the rest of the method: True means work on an MDB copy that is
            ' shipped as-is, False means edit the live database, export XML, then undo the edits.
            m_BatchDataInfo.UploadMDBFile = IsUploadMdbFile(oKdoDbACSystem, oKdoDbBatch)

            If _
                m_BatchDataInfo.UploadMDBFile Then

                ' The source file name is the batch ID in hex plus ".mdb", under
                ' ACServerPath\batchdb. It is copied to the fixed name Batch.mdb in the upload
                ' folder.
                Dim strSrc As String = m_AscentPaths.ACServerPath & "batchdb\" &
                                       ACIGlobal.HexBatchNumber(Me.BatchID) & ".mdb"
                Dim strDest As String = strUploadFolder & "Batch.mdb"
                ACIFileHelper.CopyFile(strSrc, strDest)
                m_dbBatch = New KdoDatabase()
                m_dbBatch.ActivatePassword = "<KDB_PASSWORD>"
                ' From here on, all conversions write into the copy, so the server's own batch
                ' file is not modified.
                m_dbBatch.OpenMdbConnection(strDest, False, False)
            Else
                m_dbBatch = oKdoDbBatch
            End If
            oKdoDbBatch = Nothing
            ' This runs before the transaction, so the dictionary copy is not undone by a
            ' rollback.
            CopyDictionaries(strUploadFolder)

            ' Save current ImageDir in case we need to restore it later
            savedImageDir = ImageDirGet()

            ' Prepare regional convert settings
            PrepareConvertRegionalSettings(oKdoDbACSystem)

            ' Add possibility of transaction rollback in case of error
            m_dbBatch.BeginTransaction()

            ' Set ImageDir to the correct path from this site

            ImageDirRestore()
            ' The converter is returned even if conversion failed, and CreateRECFile later reads
            ' its local, convert and universal formats.
            Dim regionalConverter As RegionalConverter = ConvertRegionalSettings(m_dbBatch,
                                                                                 RegionalConvertType.
                                                                                     BatchRuntime)

            If _
                m_BatchDataInfo.UploadMDBFile Then      ' MDB only

                ' Only the MDB copy gets UTC times. The live database's times are left local.
                LocalTimesToUTC()
            End If

            m_dbBatch.CommitTransaction()


            Dim oAcisRProperties As New AcisRProperties
            ' This number is read again from the system database for the XML export, replacing the
            ' one from LicenseSync.
            eCentralSiteSevicePackNum = oAcisRProperties.CentralSiteServicePackNum(oKdoDbACSystem)
            XMLExport(strUploadFolder, eCentralSiteSevicePackNum)

            ' Undoes the live-database edits made inside the committed transaction: first the
            ' image directory, then the regional values are converted back to local.
            If Not m_BatchDataInfo.UploadMDBFile Then
                SetBatchImageDir(savedImageDir)

                RestoreRegionalSettings()
            End If

            ' From this point, a failure no longer restores the image directory in the catch.
            needRestoreImageDir = False

            If m_BatchDataInfo.UploadMDBFile Then
                ' CloseDatabase takes m_dbBatch ByRef, so the field is set to Nothing here.
                CloseDatabase(m_dbBatch)
            End If

            Dim batchCatalogXmlExporter As BatchCatalogXml = New BatchCatalogXml
            batchCatalogXmlExporter.ExportToXML(Me.BatchID, strUploadFolder)
            batchCatalogXmlExporter = Nothing

            ' The converter must come from ConvertRegionalSettings, because GetDataFormat compares
            ' its local and convert values to choose the REC formats.
            Dim oRecFile As BatchREC = CreateRECFile(oAbsBatchToSend, regionalConverter)

            Using oBatchPropertiesXML As New Galtarix.ACIServer.BatchPropertiesXML()
                oBatchPropertiesXML.ExportBatchProperties(oAbsBatchToSend, oRecFile)
            End Using

        Catch ex As Exception
            ' Cleanup errors are swallowed by this inner Try, so the original exception is still
            ' logged below.
            Try
                ' roll back if anything goes wrong.
                If _
                    Not m_BatchDataInfo.UploadMDBFile Then

                    If _
                        m_dbBatch IsNot Nothing Then

                        ' Failing inside the transaction is undone by the rollback alone. After
                        ' commit, the live edits are reversed only if the restore step had not yet
                        ' completed.
                        If _
                            m_dbBatch.IsInTransaction Then

                            m_dbBatch.RollbackTransaction()
                        Else
                            If needRestoreImageDir Then
                                If Not m_BatchDataInfo.UploadMDBFile Then
                                    SetBatchImageDir(savedImageDir)

                                    RestoreRegionalSettings()
                                End If
                            End If
                        End If
                        ' Only the reference to the live database is released here; it is not
                        ' closed.
                        ACIServer.ACIGlobal.ReleaseComObject(m_dbBatch)
                        m_dbBatch = Nothing
                    End If
                Else
                    ' The MDB copy is closed and released. The file stays in the upload folder.
                    CloseDatabase(m_dbBatch)
                End If

            Catch

            End Try

            ' The exception is logged and not rethrown, so callers return normally after a failed
            ' export.
            ACIErrorString.LogException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Writes the batch definition as BatchClass.xml in strUploadFolder, then opens that XML file
    ''' as a separate database and converts its setup values to universal formats using the
    ''' central-site locale of oKdoDb.
    ''' </summary>
    Public Sub ExportBatchClass(ByVal strUploadFolder As String, ByVal oAbsBatchDef As AbsBatchDef, ByVal oKdoDb As KdoDatabase, ByVal eCentralSiteSevicePackNum As KfxServicePackNum)
        Try
            Dim strxmlFilePath As String = strUploadFolder & m_cstrBatchClassXml
            oKdoDb.ExportAcisXml2(strxmlFilePath, oAbsBatchDef.BatchDefID, KdoAcisXmlType.kd_ACIS_XML_BATCHDEF, oAbsBatchDef.BatchDefGUID, eCentralSiteSevicePackNum)
            PrepareConvertRegionalSettings(oKdoDb)

            ' create new db connection and import xml to new db 
            Dim oKdoDbConverted As KdoDatabase = New KdoDatabase()
            ' The KcDatabase wrapper scopes the converted database to this block.
            Using oKdoDbClose As New KcDatabase(oKdoDbConverted)
                oKdoDbConverted.ActivatePassword = "<KDB_PASSWORD>"
                oKdoDbConverted.OpenXmlFile(strxmlFilePath)
                ConvertRegionalSettings(oKdoDbConverted, RegionalConvertType.BatchSetup)
            End Using
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, , , Err.Source & ":" & "clsACIBatchData.ExportBatchClass", Erl(), Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Fills m_LocalizationInfo from the system database. If a read fails, the remaining fields
    ''' keep their previous values and the error is logged.
    ''' </summary>
    Private Sub PrepareConvertRegionalSettings(ByRef oKdoDbACSystem As KdoDatabase)
        Try
            Dim oAcisRProperties As New AcisRProperties

            m_LocalizationInfo.CentralSiteLocalizationID = oAcisRProperties.CentralSiteLocalizationID(oKdoDbACSystem)
            m_LocalizationInfo.CentralSiteDecimalSymbol = oAcisRProperties.CentralSiteDecimalSymbol(oKdoDbACSystem)
            m_LocalizationInfo.CentralSiteDateFormat = oAcisRProperties.CentralSiteDateFormat(oKdoDbACSystem)
            m_LocalizationInfo.CentralSiteTimeFormat = oAcisRProperties.CentralSiteTimeFormat(oKdoDbACSystem)

        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, , , "clsACIBatchData.PrepareConvertRegionalSettings", Erl(), Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a converter whose convert formats are the central site's, tagged with the current
    ''' BatchID and PublishedBatchDefID. BatchSetup converts definition-level values by folder,
    ''' document and field definition ID. BatchRuntime converts the batch's runtime data. Any other
    ''' type only returns the configured converter.
    ''' </summary>
    Private Function ConvertRegionalSettings(ByRef oKdoDbBatch As KdoDatabase, ByVal eConvertType As RegionalConvertType) As RegionalConverter
        Dim oRegionalConverter As New RegionalConverter

        Try
            With oRegionalConverter
                .ConvertLocalizationID = m_LocalizationInfo.CentralSiteLocalizationID
                .ConvertDecimalSymbol = m_LocalizationInfo.CentralSiteDecimalSymbol
                .ConvertDateFormat = m_LocalizationInfo.CentralSiteDateFormat
                .ConvertTimeFormat = m_LocalizationInfo.CentralSiteTimeFormat
                .BatchID = BatchID
                .PubBatchDefID = PublishedBatchDefID
            End With

            If eConvertType = RegionalConvertType.BatchSetup Then
                Dim oKdoRecordset As KdoRecordset
                Dim oCollectionFolderDef As Dictionary(Of String, String)
                Dim oCollectionDocumentDef As Dictionary(Of String, String)
                Dim oCollectionFieldDef As Dictionary(Of String, String)
                Dim oCollectionBatchDef As Dictionary(Of String, String)

                ' Each query is limited to the current published definition, and each recordset is
                ' released by its KcRecordset wrapper before the next is opened.
                oKdoRecordset = oKdoDbBatch.OpenRecordset("SELECT FolderDefID FROM FolderDef " & GetPublishedBatchDefIDWhereClause())
                Using New KcRecordset(oKdoRecordset)
                    oCollectionFolderDef = GetCollection(oKdoRecordset)
                End Using

                oKdoRecordset = oKdoDbBatch.OpenRecordset("SELECT DocDefID FROM DocumentDef " & GetPublishedBatchDefIDWhereClause())
                Using New KcRecordset(oKdoRecordset)
                    oCollectionDocumentDef = GetCollection(oKdoRecordset)
                End Using

                oKdoRecordset = oKdoDbBatch.OpenRecordset("SELECT FieldDefID FROM FieldDef " & GetPublishedBatchDefIDWhereClause())
                Using New KcRecordset(oKdoRecordset)
                    oCollectionFieldDef = GetCollection(oKdoRecordset)
                End Using

                'Convert the number properties on base level depending on FolderDefID, DocDefID or FieldDefID.
                oCollectionBatchDef = Nothing
                ' The batch-definition collection is passed as Nothing, so only folder, document
                ' and field definitions are identified by ID.
                oRegionalConverter.SetupDbToUniversal(oKdoDbBatch, oCollectionBatchDef, oCollectionFolderDef,
                                                      oCollectionDocumentDef, oCollectionFieldDef)

            End If

            If eConvertType = RegionalConvertType.BatchRuntime Then
                oRegionalConverter.RuntimeDbToUniversal(oKdoDbBatch)

            End If
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, , , "clsACIBatchData.ConvertRegionalSettings", Erl(), Err.Description)
        End Try
        ' This is returned even after a logged failure, holding whatever settings were applied.
        Return oRegionalConverter
    End Function

    ''' <summary>
    ''' Sets each convert format to the converter's own local value (LocalizationID, DecimalSymbol,
    ''' DateFormat, TimeFormat), then converts the batch's runtime values to local. This reverses
    ''' the universal conversion done before export on the live database.
    ''' </summary>
    Private Function RestoreRegionalSettings() As RegionalConverter
        Dim oRegionalConverter As New RegionalConverter
        Try
            With oRegionalConverter
                .ConvertLocalizationID = .LocalizationID
                .ConvertDecimalSymbol = .DecimalSymbol
                .ConvertDateFormat = .DateFormat
                .ConvertTimeFormat = .TimeFormat
                .BatchID = BatchID
                .PubBatchDefID = Me.PublishedBatchDefID
            End With

            oRegionalConverter.RuntimeDbToLocal(m_dbBatch)

        Catch ex As Exception
            ' roll back if anything goes wrong.
            If _
                m_dbBatch.IsInTransaction Then

                m_dbBatch.RollbackTransaction()
            End If
            ACIErrorString.LogError(Err.Number, , , "clsACIBatchData.RestoreRegionalSettings", Erl(), Err.Description)
        End Try
        Return oRegionalConverter
    End Function

    ''' <summary>
    ''' Writes Batch.xml only on the live-database path. The MDB path ships the database file
    ''' instead.
    ''' </summary>
    Private Sub XMLExport(ByVal strWorkingFolder As String, ByVal eCentralSiteSevicePackNum As KfxServicePackNum)
        Try
            If Not m_BatchDataInfo.UploadMDBFile Then
                m_dbBatch.ExportAcisXml2(strWorkingFolder & m_cstrBatchXml, BatchID,
                                         KdoAcisXmlType.kd_ACIS_XML_BATCH, m_BatchDataInfo.BatchDefGUID, eCentralSiteSevicePackNum)
            End If


        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, , , "clsACIBatchData.XmlExport", Erl(), Err.Description)
            ' Unlike the other helpers, this rethrows, so an XML export failure reaches
            ' ExportBatchData's rollback and restore logic.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Turns the first column of each row into a dictionary entry whose key and value are the same.
    ''' A duplicate value makes Add throw, which is logged, and the rows collected so far are
    ''' returned.
    ''' </summary>
    Private Function GetCollection(ByVal oKdoRecodset As KdoRecordset) As Dictionary(Of String, String)
        Dim oCollection As New Dictionary(Of String, String)
        Try
            With oKdoRecodset
                Do While Not .EOF
                    oCollection.Add(.FieldValue(0), .FieldValue(0))
                    .MoveNext()
                Loop
            End With
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, , , "clsACIBatchData.GetCollection", , Err.Description)
        End Try
        Return oCollection
    End Function


    ''' <summary>
    ''' Closes and releases the shared recordset and clears the field, so the next open starts
    ''' fresh.
    ''' </summary>
    Private Sub table_Close()
        Try
            If _
                m_rsTable IsNot Nothing Then

                m_rsTable.Close()
                ACIServer.ACIGlobal.ReleaseComObject(m_rsTable)
                m_rsTable = Nothing
            End If
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, , , "clsACIBatchData.table_Close", ,
                                    Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Appends every row of the source table to the recordset opened from strDest, copying field
    ''' values by position. Both sides must have the same column order, and the destination at least
    ''' as many columns.
    ''' </summary>
    Private Sub table_CopyData(ByRef strSrc As String, ByRef strDest As String)
        Try
            table_Open(strSrc)

            Dim rsDest As KdoRecordset =
                    m_dbBatch.OpenRecordset(strDest)

            Using r As New KcRecordset(rsDest)

                With m_rsTable
                    If _
                        Not (.EOF And .BOF) Then

                        .MoveFirst()
                        Dim intLoop As Integer
                        Do While Not .EOF
                            rsDest.AddNew()

                            ' FieldCount of the source decides how many columns are copied.
                            For intLoop = 0 To (.FieldCount - 1)
                                rsDest.FieldValue(intLoop) = .FieldValue(intLoop)
                            Next

                            rsDest.Update()
                            .MoveNext()
                        Loop
                    End If
                End With
            End Using

        Catch ex As Exception

            ACIErrorString.LogError(Err.Number, , , "clsACIBatchData.table_CopyData", , Err.Description)

        End Try
    End Sub

    ''' <summary>
    ''' Deletes every row of the table by visiting each row once. On an empty table, nothing
    ''' happens.
    ''' </summary>
    Private Sub table_DeleteData(ByRef strSrc As String)
        Try
            table_Open(strSrc)

            With m_rsTable
                If _
                    Not (.EOF And .BOF) Then
                    .MoveFirst()

                    Do
                        .Delete()
                        .MoveNext()
                    Loop Until .EOF
                End If
            End With

        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, , , "clsACIBatchData.table_DeleteData", ,
                                    Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Reuses m_rsTable when it was opened on the same table name; otherwise it closes it and opens
    ''' the named table. On failure the error is logged and m_rsTable may be left Nothing.
    ''' </summary>
    Private Sub table_Open(ByVal strTable As String)
        Using logger = New Galtarix.ACIServer.KDBLog()
            logger.VariableLog("strTable", strTable)
            Try
                If _
                    m_rsTable IsNot Nothing Then

                    If _
                        m_rsTable.Table = strTable Then

                        Exit Sub
                    End If

                    table_Close()
                End If

                m_rsTable = m_dbBatch.OpenTable(strTable)

            Catch ex As Exception
                ACIErrorString.LogError(
                    Err.Number, , , "clsACIBatchData.table_Open (" &
                    strTable & ")", , Err.Description)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Always closes the current recordset and opens strTable as a query, so repeated calls with
    ''' the same SQL still re-query.
    ''' </summary>
    Private Sub table_OpenRecordset(ByVal strTable As String)
        Using logger = New Galtarix.ACIServer.KDBLog()
            logger.VariableLog("strTable", strTable)
            Try
                If _
                    m_rsTable IsNot Nothing Then

                    table_Close()
                End If

                m_rsTable = m_dbBatch.OpenRecordset(strTable)

            Catch ex As Exception
                ACIErrorString.LogError(Err.Number, , , "BatchData.table_OpenRecordset (" & strTable & ")", ,
                                        Err.Description)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Returns the first row's column value, or "" when there is no row or the read fails. For
    ''' example, ("Batch", "ImageDir", " WHERE BatchID = 42") runs "SELECT ImageDir FROM Batch
    ''' WHERE BatchID = 42".
    ''' </summary>
    Private Function value_Read(ByVal strTable As String, ByVal strColumn As String, ByVal strWhereClause As String) _
        As String
        Using logger = New Galtarix.ACIServer.KDBLog()
            logger.VariableLog("strTable", strTable)
            logger.VariableLog("strColumn", strColumn)
            Try
                Dim strCommand As String = "SELECT " & strColumn & " FROM " & strTable

                table_OpenRecordset(strCommand & " " & strWhereClause)

                With m_rsTable
                    If _
                        Not (.EOF And .BOF) Then

                        Return .FieldValue(strColumn)
                    End If
                End With

            Catch ex As Exception
                ACIErrorString.LogError(
                    Err.Number, , ,
                    "BatchData.value_Read (" & strTable & ", " & strColumn &
                    ")", , Err.Description)
            End Try
        End Using
        ' Reached on an empty result or after a logged error. Callers cannot tell the two apart
        ' from a stored empty value.
        Return ""
    End Function

    ''' <summary>
    ''' Selects all columns for the filtered rows and changes only the first row. If no row matches,
    ''' the call silently writes nothing.
    ''' </summary>
    Private Sub value_Write(ByVal strTable As String, ByVal strColumn As String, ByVal strValue As String, ByVal strWhereClause As String)
        Using logger = New Galtarix.ACIServer.KDBLog()
            logger.VariableLog("strTable", strTable)
            logger.VariableLog("strColumn", strColumn)
            logger.VariableLog("strValue", strValue)
            Try
                Dim strCommand As String = "SELECT * FROM " & strTable

                table_OpenRecordset(strCommand & " " & strWhereClause)

                With m_rsTable
                    If _
                        Not (.EOF And .BOF) Then

                        .FieldValue(strColumn) = strValue
                        m_rsTable.Update()
                    End If
                End With

            Catch ex As Exception
                ACIErrorString.LogError(
                    Err.Number, , , "BatchData.value_Write (" & strTable & ", " &
                    strColumn & ", " & strValue & ")", Erl(), Err.Description)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The leading space lets callers append this directly after a table name. For example,
    ''' PublishedBatchDefID 7 gives " WHERE PublishedBatchDefID = 7".
    ''' </summary>
    Private Function GetPublishedBatchDefIDWhereClause() As String
        Return " WHERE PublishedBatchDefID = " & Me.PublishedBatchDefID
    End Function

    ''' <summary>
    ''' Same form as above, keyed on BatchID, for example " WHERE BatchID = 42".
    ''' </summary>
    Private Function GetBatchIDWhereClause() As String
        Return " WHERE BatchID = " & Me.BatchID
    End Function

    ''' <summary>
    ''' Builds the REC descriptor: batch name and priority, the REC format version, the absdb.dll
    ''' version, the READY state, definition and site GUIDs, the next site process, the remote
    ''' formats and upload times. A failure part-way is logged and returns the REC with only the
    ''' fields set so far.
    ''' </summary>
    Private Function CreateRECFile(ByVal oAbsBatch As AbsBatch, ByVal oRegionalConverter As RegionalConverter) _
        As BatchREC
        Dim oREC As New Galtarix.ACIServer.BatchREC
        Dim nMajorVersion As Integer, nMinorVersion As Integer

        Try
            ' Throws if absdb.dll is missing, which ends this method's filling before any REC
            ' field is set.
            ascent_VersionGet(nMajorVersion, nMinorVersion)
            oREC.BatchName = oAbsBatch.Name
            oREC.Priority = oAbsBatch.Priority
            oREC.Version = absBatchRecordFileVersion
            oREC.AscentVersionMajor = nMajorVersion
            oREC.AscentVersionMinor = nMinorVersion
            oREC.State = absBATCH_STATE.absBS_READY
            oREC.BatchDefGUID = m_BatchDataInfo.BatchDefGUID

            ' Looks up the process by NextSiteProcessID and stores its UniqueID.
            oREC.NextSiteProcessUniqueID = oAbsBatch.GetProcess(oAbsBatch.NextSiteProcessID).UniqueID
            oREC.BatchDefSiteGuid = m_BatchDataInfo.BatchDefSiteGUID

            'Regional settings
            Dim strUniversalLocalizationID As String = oRegionalConverter.UniversalLocalizationID
            Dim strUniversalDecimalSymbol As String = oRegionalConverter.UniversalDecimalSymbol
            Dim strUniversalDateFormat As String = oRegionalConverter.UniversalDateFormat
            Dim strUniversalTimeFormat As String = oRegionalConverter.UniversalTimeFormat

            'Set RecFile remote data
            With oRegionalConverter
                ' Each remote format is the local one when the local and central-site values
                ' match, and the universal one otherwise (see GetDataFormat).
                oREC.RemoteLocalizationID = GetDataFormat(.LocalizationID, .ConvertLocalizationID, strUniversalLocalizationID)
                oREC.RemoteDecimalSymbol = GetDataFormat(.DecimalSymbol, .ConvertDecimalSymbol, strUniversalDecimalSymbol)
                oREC.RemoteDateFormat = GetDataFormat(.DateFormat, .ConvertDateFormat, strUniversalDateFormat)
                oREC.RemoteTimeFormat = GetDataFormat(.TimeFormat, .ConvertTimeFormat, strUniversalTimeFormat)
            End With

            ' Both stamps use the universal date and time formats joined by a space, formatted
            ' with the invariant culture.
            oREC.UploadedDateTime = Now.ToString(strUniversalDateFormat & " " & strUniversalTimeFormat, CultureInfo.InvariantCulture)
            oREC.UploadedUtcDateTime = System.TimeZone.CurrentTimeZone.ToUniversalTime(Now).ToString(strUniversalDateFormat & " " & strUniversalTimeFormat, CultureInfo.InvariantCulture)
            ' The same pattern with ".fff" appended. For formats "yyyy-MM-dd" and "HH:mm:ss" this
            ' gives "yyyy-MM-dd HH:mm:ss.fff". No culture is passed here, so the current culture
            ' applies.
            oREC.UploadedUtcDateTimeWithMs = System.TimeZone.CurrentTimeZone.ToUniversalTime(Now).ToString($"{strUniversalDateFormat} {strUniversalTimeFormat}.fff")
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, , , "clsACIBatchData.CreateRECFile", Erl(), Err.Description)
        End Try
        Return oREC
    End Function

    ''' <summary>
    ''' Reads major and minor from the file version of absdb.dll in ACBinPath. It has no Try, so a
    ''' missing file raises to the caller.
    ''' </summary>
    Private Sub ascent_VersionGet(ByRef nMajorVersion As Integer, ByRef nMinorVersion As Integer)
        Dim strServerDLLPath As String = ACIFileHelper.PathFix(m_AscentPaths.ACBinPath) & "absdb.dll"
        Dim oVersion As FileVersionInfo = FileVersionInfo.GetVersionInfo(strServerDLLPath)
        nMajorVersion = oVersion.FileMajorPart
        nMinorVersion = oVersion.FileMinorPart
    End Sub

    ''' <summary>
    ''' Fills the same four remote format fields of an existing REC that CreateRECFile fills, using
    ''' the same GetDataFormat rule.
    ''' </summary>
    Private Sub SetRegionalSettings(ByVal oRegionalConverter As RegionalConverter, ByRef oRecFile As BatchREC)
        Try
            'Regional settings
            Dim strUniversalLocalizationID As String = oRegionalConverter.UniversalLocalizationID
            Dim strUniversalDecimalSymbol As String = oRegionalConverter.UniversalDecimalSymbol
            Dim strUniversalDateFormat As String = oRegionalConverter.UniversalDateFormat
            Dim strUniversalTimeFormat As String = oRegionalConverter.UniversalTimeFormat

            'Set RecFile remote data
            With oRegionalConverter

                oRecFile.RemoteLocalizationID = GetDataFormat(.LocalizationID, .ConvertLocalizationID, strUniversalLocalizationID)
                oRecFile.RemoteDecimalSymbol = GetDataFormat(.DecimalSymbol, .ConvertDecimalSymbol, strUniversalDecimalSymbol)
                oRecFile.RemoteDateFormat = GetDataFormat(.DateFormat, .ConvertDateFormat, strUniversalDateFormat)
                oRecFile.RemoteTimeFormat = GetDataFormat(.TimeFormat, .ConvertTimeFormat, strUniversalTimeFormat)
            End With
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, , , "clsACIBatchData.SetRegionalSettings", Erl(), Err.Description)
        End Try
    End Sub

    ''' <summary>
    ''' Compares case-insensitively. For example, local "," against central "." differ, so the
    ''' universal value is returned, while "dd/MM/yyyy" against "DD/MM/YYYY" match, so the local
    ''' value is kept.
    ''' </summary>
    Private Function GetDataFormat(ByVal strLocalDataFormat As String, ByVal strConvertDataFormat As String, ByVal strUniversalDataFormat As String) As String
        Try
            If StrComp(strLocalDataFormat, strConvertDataFormat, CompareMethod.Text) <> 0 Then
                Return strUniversalDataFormat
            End If
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, , , "clsACIBatchData.GetDataFormat", Erl(), Err.Description)
        End Try
        Return strLocalDataFormat
    End Function

    ''' <summary>
    ''' Closes only if open, then releases the COM object and clears the caller's variable through
    ''' ByRef.
    ''' </summary>
    Private Sub CloseDatabase(ByRef oKdoDatabase As KdoDatabase)
        If _
            oKdoDatabase IsNot Nothing Then

            If _
                oKdoDatabase.IsOpen Then

                oKdoDatabase.Close()
            End If

            ACIServer.ACIGlobal.ReleaseComObject(oKdoDatabase)
            oKdoDatabase = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the system's batch upload option is 1 and the configured storage
    ''' option equals XMLStorageOption. In every other case, including a failure before the
    ''' assignment, it returns False.
    ''' </summary>
    Private Function IsUploadMdbFile(ByVal oKdoDbACSystem As KdoDatabase, ByVal oKdoDbBatch As KdoDatabase) As Boolean
        Dim bUploadMDBFile As Boolean
        Try
            'Check if the batch is uploaded as a mdb file
            Dim oAcisRProperties As New AcisRProperties
            Dim eBatchUploadOption As Integer
            eBatchUploadOption = oAcisRProperties.BatchUploadOption(oKdoDbACSystem)
            If eBatchUploadOption = 1 Then
                ' Batches are stored either as XML directories or MDB archives
                ' Determine what the storage option is
                Dim oACConfig As ACConfig = New ACConfig()
                oACConfig.Init("", "")
                Dim eStorageOption As ACStorageOption = oACConfig.BatchStorageOption()
                bUploadMDBFile =
                    (eStorageOption = ACStorageOption.XMLStorageOption)
            End If

            IsUploadMdbFile = bUploadMDBFile
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, , , "IsUploadMdbFile", Erl(), Err.Description)
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 when the service pack cannot be read. One specific error number is not logged but
    ''' still yields 0.
    ''' </summary>
    Private Function GetDatabaseServicePackNum(ByVal oKdoDatabase As KdoDatabase) As KfxServicePackNum
        Try
            Return oKdoDatabase.DatabaseServicePackNum()
        Catch ex As Exception
            If Not (Err.Number = -2147217496) Then
                Call ACIErrorString.LogError(Err.Number, , , "GetDatabaseServicePackNum", Erl(), Err.Description)
            End If
            GetDatabaseServicePackNum = 0
        End Try
    End Function

    ''' <summary>
    ''' Converts Batch.CreateDateTime and every BatchStatistics start and end time from local time
    ''' to UTC. Values are parsed and written back as strings in the current culture. An empty
    ''' CreateDateTime fails to parse, which logs the error and skips the statistics rows.
    ''' </summary>
    Private Sub LocalTimesToUTC()
        Try
            Dim strDateTime As String = value_Read(absTableBatch, absFieldCreateDateTime,
                                                   GetBatchIDWhereClause())
            strDateTime = TimeZone.CurrentTimeZone.ToUniversalTime(DateTime.Parse(strDateTime)).ToString()
            value_Write(absTableBatch, absFieldCreateDateTime, strDateTime,
                        GetBatchIDWhereClause())
            ' Convert StartTime and Endtime.
            table_OpenRecordset("SELECT * FROM BatchStatistics" & GetBatchIDWhereClause())
            With m_rsTable
                If _
                    Not (.EOF And .BOF) Then

                    .MoveFirst()
                    Do
                        ' Empty start or end values are left as they are; only non-empty ones are
                        ' converted.
                        strDateTime = .FieldValueString(absFieldStartDateTime)
                        If _
                            Len(strDateTime) > 0 Then

                            strDateTime = TimeZone.CurrentTimeZone.ToUniversalTime(DateTime.Parse(strDateTime)).ToString()
                            .FieldValue(absFieldStartDateTime) = strDateTime
                        End If
                        strDateTime = .FieldValueString(absFieldEndDateTime)
                        If _
                            Len(strDateTime) > 0 Then

                            strDateTime = TimeZone.CurrentTimeZone.ToUniversalTime(DateTime.Parse(strDateTime)).ToString()
                            .FieldValue(absFieldEndDateTime) = strDateTime
                        End If
                        ' Each row is updated even when neither time was changed.
                        m_rsTable.Update()
                        .MoveNext()
                    Loop Until .EOF
                End If
            End With
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, , , "clsACIBatchData.LocalTimesToUTC",
                                    ,
                                    Err.Description)
        End Try
    End Sub

#Region "IDisposable Support"
    ''' <summary>
    ''' Set after the first Dispose so that later calls do nothing.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ''' <summary>
    ''' Closes and releases the shared recordset. m_dbBatch is only dereferenced, not closed or
    ''' released; the MDB copy is closed inside ExportBatchData.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If _
                    m_rsTable IsNot Nothing Then

                    m_rsTable.Close()
                    ACIServer.ACIGlobal.ReleaseComObject(m_rsTable)
                    m_rsTable = Nothing
                End If
                m_dbBatch = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' ImageDir is the cache filled by ImageDirGet. The two paths are set once in the constructor.
    ''' </summary>
    Private Structure AscentPaths
        Dim ACServerPath As String
        Dim ACBinPath As String
        Dim ImageDir As String
    End Structure

    ''' <summary>
    ''' Shared export state, filled by ExportBatchData and read by the where-clause builders,
    ''' SetBatchImageDir, XMLExport and CreateRECFile.
    ''' </summary>
    Private Structure BatchDataInfo
        Dim BatchID As Integer
        Dim PublishedBatchDefID As Integer
        Dim BatchDefGUID As String
        Dim BatchDefSiteGUID As String
        Dim UploadMDBFile As Boolean
    End Structure

    ''' <summary>
    ''' Central-site formats loaded by PrepareConvertRegionalSettings and copied into each converter
    ''' built by ConvertRegionalSettings.
    ''' </summary>
    Private Structure LocalizationInfo
        Dim CentralSiteLocalizationID As String
        Dim CentralSiteDecimalSymbol As String
        Dim CentralSiteDateFormat As String
        Dim CentralSiteTimeFormat As String
    End Structure

End Class
