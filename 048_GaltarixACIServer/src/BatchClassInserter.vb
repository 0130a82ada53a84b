' Imports a batch class definition into the admin database and then adapts the imported rows and
' files to the local site. The source can be batch class XML, pubtypes XML, or a batch class
' database the caller has already opened. Each public entry point first calls InitInfo, which
' fills the shared m_tBCInfo and m_tDirInfo structures and may open the source database. The
' import path then takes a named mutex, converts the source to local regional format, opens the
' admin database, and runs a DbXmlConverter copy inside a transaction. After that it rewrites
' dictionary paths, image directories and site data and moves files, and if a later step fails it
' removes the batch class it created. Option Compare Text makes the =, <> and InStr string tests
' in the class case-insensitive.
Option Compare Text

Imports System.IO
Imports System.Xml
Imports Galtarix.IKdoLib
Imports Galtarix.DBCopy
Imports Galtarix.ACIServer.ErrorCodes
Imports Galtarix.ACIServer.DebugCode
Imports Galtarix.ACIServer.ACIGlobal
Imports Galtarix.ACIServer.ACIFileHelper
Imports Galtarix.ACIS.IDTranslation
Imports Galtarix.AscentCapture.AdminDataSubstitutionCom
Imports Galtarix.RENLETEC.Xml
Imports Galtarix.RENLETEC.Configuration
Imports Galtarix.ACConfiguration
Friend Class BatchClassInserter
    Implements IDisposable

    ''' <summary>
    ''' Passed to throw_Error by GetImageFolder when a configured image path does not pass its
    ''' check.
    ''' </summary>
    Private Const ERR_PATH_NOT_FOUND As Integer = 3
    Private Const THIS_FILE As String = "BatchClassInserter"

    ''' <summary>
    ''' Created on first use by GetImageFolder; its IsChanged result decides whether the
    ''' configuration is parsed again on later calls.
    ''' </summary>
    Private m_oACConfig As IACConfig = Nothing
    Private m_oAscentInfo As AscentInfo
    ''' <summary>
    ''' Default image folder under the server path, set when the object is built; GetImageFolder
    ''' replaces it only when the configuration gives a usable path for a remote site.
    ''' </summary>
    Private m_strImageDir As String = GetAcServerPath() & "Images"
    ''' <summary>
    ''' The kind of source; it selects the XML validation mode, whether PubDir is the working folder
    ''' or its pubtypes subfolder, and whether a source database is opened.
    ''' </summary>
    Private Enum XmlFileTypeEnum
        BatchClassXml
        PubTypesXml
        BatchClassMdb
    End Enum
    ''' <summary>
    ''' Folders derived by InitInfo from the location of the source file; CopyTranslatedFiles and
    ''' RestoreDictionary read and write files through them.
    ''' </summary>
    Private Structure ACDirectoryInfo
        Public WorkingDir As String
        Public PubDir As String
        Public ScriptsDir As String
        Public SamplesDir As String
        Public TranslatedDir As String
        Public SubstituteImagePath As String
    End Structure
    ''' <summary>
    ''' Describes the source being imported; OldPubBCId is the starting batch class ID handed to the
    ''' converter, and CentralSiteImageDir feeds the path substitution lookup.
    ''' </summary>
    Private Structure BatchClassXmlInfo
        Public XmlFile As String
        Public XmlFileType As XmlFileTypeEnum
        Public BatchDefGUID As String
        Public OldPubBCId As Integer
        Public CentralSiteImageDir As String
    End Structure
    Private m_tBCInfo As BatchClassXmlInfo
    Private m_tDirInfo As ACDirectoryInfo
    Private m_oBatchClassDB As KdoDatabase
    Private m_oAdminDB As KdoDatabase
    ''' <summary>
    ''' Held from SeizeMutex until ReleaseMutex, so imports run one at a time for as long as this
    ''' lock is held.
    ''' </summary>
    Private m_oMutex As Mutex
    ''' <summary>
    ''' Set through Remote; it changes the converter options, the OcrDict copy call and which
    ''' fix-ups ModifyBatchClassData applies.
    ''' </summary>
    Private m_bRemote As Boolean
    ''' <summary>
    ''' Set to True by the original-site entry points and not reset afterwards; it makes
    ''' GetDBCopyEngine keep primary keys and makes ImportWithDBCopy skip saving ID translations.
    ''' </summary>
    Private m_bImportToOriginalSite As Boolean
    ''' <summary>
    ''' When True, InitInfo fills only the folder paths and opens no source database.
    ''' </summary>
    Private m_bUseImportAcisXml As Boolean
    ''' <summary>
    ''' True only when OpenBatchClassDB opened the source itself, so only then do ImportWithDBCopy
    ''' and Dispose release m_oBatchClassDB.
    ''' </summary>
    Private m_bOpenSourceDb As Boolean
    Private m_bAllowCopyCustomModules As Boolean = False
    Private m_bAllowReleaseScripts As Boolean = False

    Const cm_strTranslated As String = "Translated"
    Const cm_strScripts As String = "Scripts"
    Const cm_strSamples As String = "Samples"
    Const cm_strCentralExtension As String = ".central"

    ''' <summary>
    ''' Passed to the converter only for local imports; remote imports always allow release scripts.
    ''' </summary>
    Public Property AllowReleaseScripts() As Boolean
        Get
            Return m_bAllowReleaseScripts
        End Get
        Set(ByVal value As Boolean)
            m_bAllowReleaseScripts = value
        End Set
    End Property

    ''' <summary>
    ''' Passed to the converter only for local imports; remote imports always allow custom modules.
    ''' </summary>
    Public Property AllowCopyCustomModules() As Boolean
        Get
            Return m_bAllowCopyCustomModules
        End Get
        Set(ByVal value As Boolean)
            m_bAllowCopyCustomModules = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before an import starts, because GetDBCopyEngine, CopyTranslatedFiles and
    ''' ModifyBatchClassData all read it during the import.
    ''' </summary>
    Public WriteOnly Property Remote() As Boolean
        Set(ByVal bRemote As Boolean)
            m_bRemote = bRemote
        End Set
    End Property

    ''' <summary>
    ''' Filled by InitInfo from the path substitution for the source's central image folder; when it
    ''' is empty, a local import gives the batch class the local image folder instead of restoring
    ''' the central one.
    ''' </summary>
    Public ReadOnly Property SubstituteImagePath() As String
        Get
            SubstituteImagePath = m_tDirInfo.SubstituteImagePath
        End Get
    End Property

    ''' <summary>
    ''' Imports through the admin database's own ImportAcisXml instead of DbXmlConverter, without
    ''' the mutex or a transaction, then fixes dictionary paths and the image directory for
    ''' lPublishedID. The restore steps select rows by this ID, so it must match the published ID
    ''' the XML import writes.
    ''' </summary>
    Public Sub ImportBatchClassXmlToOriginalSite(ByVal strXmlFile As String, ByVal lPublishedID As Integer)
        Try
10:             m_bImportToOriginalSite = True
            ' Must be set before InitInfo; otherwise InitInfo would also open the XML file as a
            ' source database.
            m_bUseImportAcisXml = True
20:             InitInfo(XmlFileTypeEnum.BatchClassXml, strXmlFile, "")
30:             m_oAdminDB = GetKdoDatabase()
40:             m_oAdminDB.Open()
50:             m_oAdminDB.ImportAcisXml(strXmlFile, "", KdoAcisXmlType.kdoAcisXmlTypeBc2View, "")
70:             RestoreDictionary("DocumentDef", "FTDictionary", lPublishedID)
90:             RestoreDictionary("FieldDef", "Dictionary", lPublishedID)
100:            RestoreDictionary("OcrOpt", "DefDictionary", lPublishedID)
110:            RestoreDictionary("DocumentDef", "PDFDictionary", lPublishedID)
            ' Custom module files are copied to the server's pubtypes\Custom folder only when the
            ' package contains them.
            Dim strCustomDir As String = BuildPath(m_tDirInfo.PubDir, "Custom\")
            If Directory.Exists(strCustomDir) Then
                CopyDirectory(strCustomDir, BuildPath(AscentInfo.ServerPath, "pubtypes\Custom\"))
            End If
120:            RestoreImageDirectory(lPublishedID)
130:            ReleaseKdoObject(m_oAdminDB)
        Catch ex As Exception
            ' This method has no Finally block, so the admin database is released here on the
            ' failure path and at the end of the Try on success.
            ReleaseKdoObject(m_oAdminDB)
            LogAndReRaiseError("ImportBatchClassXmlToOriginalSite")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the ID of the batch class that was created. The source database opened by InitInfo
    ''' is released in Finally whether the import succeeds or fails.
    ''' </summary>
    Public Function ImportOldBatchClassXmlToOriginalSite(ByVal strXmlFile As String, ByVal nXmlFileMajorVersion As Integer, ByVal nXmlFileMinorVersion As Integer) As Integer

        Try
            m_bImportToOriginalSite = True
            InitInfo(XmlFileTypeEnum.BatchClassXml, strXmlFile, "")
            ImportOldBatchClassXmlToOriginalSite = ImportOldBatchClassToOriginalSite(nXmlFileMajorVersion)

        Catch ex As Exception
            LogAndReRaiseError("ImportOldBatchClassXmlToOriginalSite")
        Finally
            ReleaseKdoObject(m_oBatchClassDB)
        End Try

    End Function

    ''' <summary>
    ''' The caller owns oBatchClassDb: InitInfo stores it without setting m_bOpenSourceDb, and this
    ''' path never releases it.
    ''' </summary>
    Public Function ImportOldBatchClassMdbToOriginalSite(ByVal oBatchClassDb As KdoDatabase, ByVal strBatchFile As String, ByVal nFileMajorVersion As Integer, ByVal nFileMinorVersion As Integer) As Integer
        Try
10:             m_bImportToOriginalSite = True
20:             InitInfo(XmlFileTypeEnum.BatchClassMdb, strBatchFile, "", oBatchClassDb)

            Return ImportOldBatchClassToOriginalSite(nFileMajorVersion)

        Catch ex As Exception
            LogAndReRaiseError("ImportOldBatchClassMdbToOriginalSite")
        End Try
    End Function

    ''' <summary>
    ''' Shared body of the old-format imports. The order is mutex, regional conversion, admin
    ''' database open, copy, dictionary paths, image directory and path substitution, because each
    ''' step after the copy works on rows selected by the new ID.
    ''' </summary>
    Private Function ImportOldBatchClassToOriginalSite(ByVal nFileMajorVersion As Integer) As Integer
        Dim lBatchClassId As Integer

        Try
            SeizeMutex()
30:             ConvertToLocalFormat()
50:             OpenAdminDBForACISInsert()

            Using oDBCopy As DbXmlConverter = GetDBCopyEngine()
70:                 lBatchClassId = DoDbCopyImport(oDBCopy)
            End Using

100:            RestoreDictionary("DocumentDef", "FTDictionary", lBatchClassId)
110:            RestoreDictionary("FieldDef", "Dictionary", lBatchClassId)
120:            RestoreDictionary("OcrOpt", "DefDictionary", lBatchClassId)
130:            RestoreDictionary("DocumentDef", "PDFDictionary", lBatchClassId)
            ' For example, a file with major version 7 has ImageDir set back from
            ' CentralSiteImageDir, while a file with version 6 keeps the ImageDir the copy wrote.
            If nFileMajorVersion >= 7 Then
150:                RestoreImageDirectory(lBatchClassId)
            End If
160:            PathSubStitute(lBatchClassId)

        Catch ex As Exception
            ' An ID of 0 means the copy produced no batch class, so there is nothing to
            ' remove.
            ' The removal's own handler resets Err, so the failure's number, line and text are kept first.
            Dim lErrNumber As Integer = Err.Number, lErl As Integer = Erl(), strErrDescription As String = Err.Description
            If lBatchClassId > 0 Then RemoveBatchClass(lBatchClassId)
            LogAndReRaiseError("ImportOldBatchClassToOriginalSite", lErrNumber, lErl, strErrDescription)
        Finally
            ' Runs on success and on failure; the mutex is released last, so the admin database is
            ' closed before another import can take the lock.
            ReleaseKdoObject(m_oAdminDB)
            ReleaseMutex()
        End Try

        Return lBatchClassId
    End Function

    ''' <summary>
    ''' lOldPublishedID becomes the starting ID for the copy; InitInfo reads no source database for
    ''' pubtypes, so this assignment is the only place OldPubBCId is set for this path.
    ''' </summary>
    Public Function ImportPubTypeXml(ByVal strXmlFile As String, ByVal strBatchDefGUID As String, ByVal lOldPublishedID As Integer) As Integer
        Try
20:             InitInfo(XmlFileTypeEnum.PubTypesXml, strXmlFile, strBatchDefGUID)
            m_tBCInfo.OldPubBCId = lOldPublishedID
            Return ImportWithDBCopy()

        Catch ex As Exception
            LogAndReRaiseError("ImportPubTypeXml")
        End Try

    End Function

    ''' <summary>
    ''' If oDbBatchClassXml is Nothing, InitInfo opens strXmlFile itself and ImportWithDBCopy
    ''' releases it; a database passed in is left open for the caller.
    ''' </summary>
    Public Function ImportBatchClassXml(ByVal strXmlFile As String, ByVal strBatchDefGUID As String, Optional ByVal oDbBatchClassXml As KdoDatabase = Nothing) As Integer
        Try
20:             InitInfo(XmlFileTypeEnum.BatchClassXml, strXmlFile, strBatchDefGUID, oDbBatchClassXml)
40:             Return ImportWithDBCopy()
        Catch ex As Exception
            LogAndReRaiseError("ImportBatchClassXml")
        End Try

    End Function

    'Imports the batch XML file into the DB:
    Private Function ImportWithDBCopy() As Integer
        Dim lBatchClassId As Integer

        ' Order matters: the copy must run before ModifyBatchClassData, which needs the new ID,
        ' and before CopyTranslatedFiles, which moves the files the converter wrote into
        ' TranslatedDir.
        Try
10:             SeizeMutex()
30:             ConvertToLocalFormat()
50:             OpenAdminDBForACISInsert()
            Using oDBCopy As DbXmlConverter = GetDBCopyEngine()
120:                lBatchClassId = DoDbCopyImport(oDBCopy)
130:                ModifyBatchClassData(lBatchClassId)
160:                CopyTranslatedFiles()
170:                ImportWithDBCopy = lBatchClassId
                ' Runs only for imports that are not to the original site, where SaveAcisIdMap was
                ' enabled. Existing translations for the batch definition GUID are deleted before
                ' the converter's new map is saved, and both calls stay inside the Using block so
                ' the converter is not yet disposed.
                Dim oAcisMapCollection = New AcisIdMap
                If m_bImportToOriginalSite = False Then
                    oAcisMapCollection.DeleteIdTranslations(m_tBCInfo.BatchDefGUID)
300:                    oAcisMapCollection.SaveIdTranslations(m_tBCInfo.BatchDefGUID, oDBCopy.GetAcisIdMapCollection())
                    oAcisMapCollection = Nothing
                End If
            End Using

        Catch ex As Exception
            ' Removes the partly imported batch class so a failed import leaves no rows or
            ' .PUB folder.
            ' The removal's own handler resets Err, so the failure's number, line and text are kept first.
            Dim lErrNumber As Integer = Err.Number, lErl As Integer = Erl(), strErrDescription As String = Err.Description
            If lBatchClassId > 0 Then RemoveBatchClass(lBatchClassId)
            LogAndReRaiseError("ImportWithDBCopy", lErrNumber, lErl, strErrDescription)
        Finally
450:            ReleaseKdoObject(m_oAdminDB)
            ' A source database supplied by the caller is left open.
            If m_bOpenSourceDb Then ReleaseKdoObject(m_oBatchClassDB)
500:            ReleaseMutex()
        End Try
    End Function

    ''' <summary>
    ''' Scripts and Samples under PubDir are deleted first, so after TranslatedDir is copied into
    ''' PubDir they hold only the translated files. Those files are then copied to the server's
    ''' pubtypes folders. The order must be kept, or files from the package would mix with the
    ''' translated ones.
    ''' </summary>
    Private Sub CopyTranslatedFiles()
        Try
10:             RemoveDir(m_tDirInfo.ScriptsDir)
20:             RemoveDir(m_tDirInfo.SamplesDir)
50:             CopyDirectory(m_tDirInfo.TranslatedDir, m_tDirInfo.PubDir)
90:             RemoveDir(m_tDirInfo.TranslatedDir)
120:            CopyDirectory(m_tDirInfo.ScriptsDir, BuildPath(AscentInfo.ServerPath, "pubtypes\Scripts\"))
130:            CopyDirectory(m_tDirInfo.SamplesDir, BuildPath(AscentInfo.ServerPath, "pubtypes\samples\"))
140:            Dim strCustomDir As String = BuildPath(m_tDirInfo.PubDir, "Custom\")
145:            If Directory.Exists(strCustomDir) Then
150:                CopyDirectory(strCustomDir, BuildPath(AscentInfo.ServerPath, "pubtypes\Custom\"))
            End If
            ' The two calls differ only in their last argument, which follows m_bRemote.
            If m_bRemote Then
170:                CopyAllFilesFromDicrectory(BuildPath(m_tDirInfo.WorkingDir, "OcrDict\"), BuildPath(AscentInfo.ServerPath, "OcrDict\"), True)
            Else
180:                CopyAllFilesFromDicrectory(BuildPath(m_tDirInfo.WorkingDir, "OcrDict\"), BuildPath(AscentInfo.ServerPath, "OcrDict\"), False)
            End If
            ' The working OcrDict folder is deleted after the copy for batch class sources and
            ' kept for pubtypes sources.
            If m_tBCInfo.XmlFileType <> XmlFileTypeEnum.PubTypesXml Then
200:                RemoveDir(BuildPath(m_tDirInfo.WorkingDir, "OcrDict\"))
            End If
        Catch ex As Exception
            LogAndReRaiseError("CopyTranslatedFiles")
        End Try

    End Sub

    ''' <summary>
    ''' Builds the converter for a local-to-local admin copy. For the original site it copies
    ''' primary keys and does not increment counters, so IDs are kept. Otherwise it increments
    ''' counters, saves the ACIS ID map and copies scripts and samples. External files are read from
    ''' PubDir and written to TranslatedDir, which CopyTranslatedFiles later moves.
    ''' </summary>
    Private Function GetDBCopyEngine() As DbXmlConverter
        Dim oDb As New DbXmlConverter

        Try
30:             oDb.MappingFile = PathFix(AscentInfo.ExePath) & "ACMap.xml"
40:             oDb.DataDefinitionType = DbXmlConverter.KfxAcXmlDataDefType.kfxAcXmlDataDefTypeAcisServer
50:             oDb.DatabaseType = DbXmlConverter.KfxAcDatabaseType.kfxAcDatabaseTypeAdmin
60:             oDb.IncrementCounters = True
70:             oDb.ClearPubDate = False
90:             oDb.TransferMode = DbXmlConverter.KfxAcTransferModes.kfxAcTransferModeLocalToLocal
            If Not m_bImportToOriginalSite Then
100:                oDb.SaveAcisIdMap = True
130:                oDb.CopySblScripts = True
140:                oDb.CopySamples = True
            Else
                oDb.CopySblScripts = False
                oDb.CopySamples = False
                oDb.CopyPrimaryKeys = True
                oDb.IncrementCounters = False
            End If
180:            oDb.SourceExternalFilesPath = m_tDirInfo.PubDir
200:            oDb.DestExternalFilesPath = m_tDirInfo.TranslatedDir
210:            oDb.RemoteSite = m_bRemote
            ' Remote imports always allow release scripts and custom modules; local imports follow
            ' the two public properties.
            If m_bRemote Then
250:                oDb.AllowReleaseScripts = True
255:                oDb.AllowCopyCustomModules = True
            Else
                oDb.AllowReleaseScripts = m_bAllowReleaseScripts
                oDb.AllowCopyCustomModules = m_bAllowCopyCustomModules
            End If
260:            oDb.UseUniversalFormat = False
270:            ServerMain.EnableXmlLog(oDb, "xml")

        Catch ex As Exception
            LogAndReRaiseError("GetDBCopyEngine")
        End Try
        Return oDb
    End Function

    ''' <summary>
    ''' A database source is set up from m_oBatchClassDB, while an XML source is checked by schema
    ''' for batch class XML and by DTD for pubtypes XML before it is converted to the local regional
    ''' format.
    ''' </summary>
    Private Sub ConvertToLocalFormat()
        Dim oRegionalOptions As RegionalConverter
        Dim eXmlValidation As ValidationType
        Try
10:             oRegionalOptions = New RegionalConverter
            If m_tBCInfo.XmlFileType = XmlFileTypeEnum.BatchClassMdb Then
40:                 oRegionalOptions.SetupDbToLocal(m_oBatchClassDB, Nothing, Nothing, Nothing, Nothing)
            Else
                Select Case m_tBCInfo.XmlFileType
                    Case XmlFileTypeEnum.BatchClassMdb
                    Case XmlFileTypeEnum.BatchClassXml
                        eXmlValidation = ValidationType.Schema
                    Case XmlFileTypeEnum.PubTypesXml
                        eXmlValidation = ValidationType.DTD
                End Select

50:                 oRegionalOptions.SetupXMLFileToLocal(m_tBCInfo.XmlFile, eXmlValidation)
            End If
        Catch ex As Exception
            LogAndReRaiseError("ConvertToLocalFormat")
        End Try
    End Sub

    ''' <summary>
    ''' For example, a local import does site info, dictionaries, image directory and path
    ''' substitution. A remote pubtypes import does site info, dictionaries, the downloaded version
    ''' and the local image folder. A remote batch class XML import changes nothing here.
    ''' </summary>
    Private Sub ModifyBatchClassData(ByVal lBatchClassId As Integer)
        Try
            If m_tBCInfo.XmlFileType = XmlFileTypeEnum.PubTypesXml Or Not (m_bRemote) Then
20:                 UpdateSiteInfo(lBatchClassId)
60:                 RestoreDictionary("DocumentDef", "FTDictionary", lBatchClassId)
70:                 RestoreDictionary("FieldDef", "Dictionary", lBatchClassId)
80:                 RestoreDictionary("OcrOpt", "DefDictionary", lBatchClassId)
90:                 RestoreDictionary("DocumentDef", "PDFDictionary", lBatchClassId)
            End If
            ' A local import with no substitute image path sets the local image folder; when a
            ' substitute path exists, ImageDir is set back from CentralSiteImageDir, and
            ' PathSubStitute then applies the substitutions.
            If Not m_bRemote Then
100:                If Len(m_tDirInfo.SubstituteImagePath) = 0 Then
150:                    MakeImageDirectoryLocal(lBatchClassId)
                Else
155:                    RestoreImageDirectory(lBatchClassId)
                End If
160:                PathSubStitute(lBatchClassId)
            Else
                'Database == pubtypes.xml (remote Import)
                If m_tBCInfo.XmlFileType = XmlFileTypeEnum.PubTypesXml Then
170:                    UpdateDownloadedVersion(lBatchClassId)
180:
190:                    MakeImageDirectoryLocal(lBatchClassId)
                End If
            End If
        Catch ex As Exception
            LogAndReRaiseError("ModifyBatchClassData")
        End Try

    End Sub

    ''' <summary>
    ''' Returns a database object that is not yet open; callers call Open and later release it
    ''' through ReleaseKdoObject.
    ''' </summary>
    Private Function GetKdoDatabase() As KdoDatabase
        Dim oDb As New KdoDatabase
        oDb.ActivatePassword = "<KDO_DATABASE_PASSWORD>"
        Return oDb
    End Function

    ''' <summary>
    ''' Opens the XML file itself as the source database and records that this class owns it.
    ''' </summary>
    Private Sub OpenBatchClassDB(ByVal strFilePath As String)
        m_oBatchClassDB = New KdoDatabase
        m_oBatchClassDB.ActivatePassword = "<KDO_DATABASE_PASSWORD>"
        m_oBatchClassDB.OpenXmlFile(strFilePath)
        m_bOpenSourceDb = True
    End Sub

    ''' <summary>
    ''' Opens the admin database in the mode used for old ACIS inserts; both copy-based import paths
    ''' use it.
    ''' </summary>
    Private Sub OpenAdminDBForACISInsert()
        m_oAdminDB = New KdoDatabase
        m_oAdminDB.ActivatePassword = "<KDO_DATABASE_PASSWORD>"
        m_oAdminDB.OpenAdminDatabaseForOldACISInsert()
    End Sub

    'Takes a column that points to a directory like "OcrDict\3.ocr12" and makes it
    'point to X:\documentum\AcSrv\OcrDict\3.ocr12
    Private Sub RestoreDictionary(ByVal strTable As String, ByVal strColumn As String, ByVal lPublishedBatchDefID As Integer)
        Dim strPath As String
        Dim iStart As Short
        Dim oRec As KdoRecordset
        Dim strSQL As String
        Dim strFile As String

        Try
            ' For each row with a non-empty value, the code finds "OcrDict\" (case-insensitive),
            ' rejects a tail that resolves outside the server OcrDict folder, rewrites the column
            ' to the server path, and copies the file from the working folder if it exists. For
            ' example, with a server path of D:\Srv\, the value C:\old\OcrDict\3.ocr12 becomes
            ' D:\Srv\OcrDict\3.ocr12, and WorkingDir & "3.ocr12" is copied there.
            strSQL = "SELECT * FROM " & strTable & " WHERE PublishedBatchDefID = " & lPublishedBatchDefID
30:             oRec = m_oAdminDB.OpenRecordset(strSQL)
            Using oRS As New KcRecordset(oRec)
35:                 With oRec
40:                     Do Until .EOF
                        strPath = Trim(.FieldValueString(strColumn))
                        If Len(strPath) > 0 Then
50:                             iStart = InStr(1, strPath, "OcrDict\")
                            ' Error 6200 is raised for a value with no OcrDict\ part, and error
                            ' 6201 is raised when the server path is empty.
                            If iStart < 1 Then
55:                                 Err.Raise(6200, "", ErrorCodes.GetString(6200, "OcrDict\"))
                            End If

60:                             If Len(GetAcServerPath) = 0 Then
65:                                 Err.Raise(6201, "", LookupLogMessage(6201))
                            End If

                            strFile = Mid$(strPath, iStart + Len("OcrDict\"))
                            ' A tail such as ..\x.dic resolves above OcrDict, so the row is
                            ' rejected before it is edited or any file is copied.
                            If Not IsInsideFolder(GetAcServerPath() & "OcrDict\", GetAcServerPath() & "OcrDict\" & strFile) Then
                                Err.Raise(6200, "", ErrorCodes.GetString(6200, "OcrDict\"))
                            End If

70:                             .Edit()
                            .FieldValue(strColumn) = GetAcServerPath() & Mid$(strPath, iStart)
80:                             .Update()
85:                             strFile = Mid$(strPath, iStart + Len("OcrDict\"))
90:                             If DoesFileExist(m_tDirInfo.WorkingDir & strFile) Then
95:                                 CopyFile(m_tDirInfo.WorkingDir & strFile, GetAcServerPath() & "OcrDict\" & strFile)
                            End If
                        End If
100:                        .MoveNext()
110:
                    Loop
                End With
            End Using

        Catch ex As Exception
            LogAndReRaiseError("RestoreDictionary")
        End Try
    End Sub

    ''' <summary>
    ''' Both paths are made absolute, and the base gets exactly one trailing backslash, so
    ''' D:\Srv\OcrDict2\a does not count as inside D:\Srv\OcrDict. The prefix test ignores case.
    ''' </summary>
    Private Function IsInsideFolder(ByVal strBase As String, ByVal strFile As String) As Boolean
        Dim strFullBase As String = Path.GetFullPath(strBase).TrimEnd("\"c) & "\"
        Dim strFullFile As String = Path.GetFullPath(strFile)
        Return strFullFile.StartsWith(strFullBase, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' The return value starts as OldPubBCId and is passed to the converter's import call. The
    ''' import and the module check run inside one admin transaction, which is committed only if
    ''' both finish and rolled back on failure.
    ''' </summary>
    Private Function DoDbCopyImport(ByRef oImport As DbXmlConverter) As Integer
        Dim lBatchClassId As Integer = m_tBCInfo.OldPubBCId

        Try
            'Do these to make sure that we can't get another transaction gets opened up
70:             m_oAdminDB.BeginTransactionUpdateOnlyOnce()

            'Actually Import the data
            If m_tBCInfo.XmlFileType = XmlFileTypeEnum.BatchClassXml Or m_tBCInfo.XmlFileType = XmlFileTypeEnum.BatchClassMdb Then
90:                 oImport.ImportSetupFromDb(m_oBatchClassDB, m_oAdminDB, lBatchClassId)
            Else
100:                oImport.ImportSetupFromXml(m_oAdminDB, m_tBCInfo.XmlFile, lBatchClassId)
            End If

120:            Check_RequiredModules(lBatchClassId)
200:            m_oAdminDB.CommitTransaction()
        Catch ex As Exception
            RollbackTransaction(m_oAdminDB)
            LogAndReRaiseError("DoDbCopyImport", Err.Number, Erl(), ex.Message)
        End Try

        Return lBatchClassId
    End Function

    ''' <summary>
    ''' Takes no action when the database is Nothing or has no open transaction, so a failure at any
    ''' point before the commit can call it.
    ''' </summary>
    Private Sub RollbackTransaction(ByRef oKdoDatabase As KdoDatabase)
        If oKdoDatabase IsNot Nothing Then
            If oKdoDatabase.IsInTransaction Then oKdoDatabase.RollbackTransaction()
        End If
    End Sub

    ''' <summary>
    ''' The configuration is parsed on the first call and again only when it has changed. The
    ''' ImageDirectory path is used only when the ACIServer element has a non-empty RemoteSite
    ''' attribute; it is trimmed of spaces and trailing backslashes, so " E:\Images\ " becomes
    ''' "E:\Images". Otherwise the cached m_strImageDir is returned.
    ''' </summary>
    Private Function GetImageFolder() As String
        Dim oDefault As Boolean = False
        If m_oACConfig Is Nothing Then
            m_oACConfig = New ACConfiguration.ACConfig()
            m_oACConfig.Initialize("", "")
            oDefault = True
        End If

        If oDefault OrElse m_oACConfig.IsChanged() Then
            Dim oRoot As DataElement = New DataElement()
            oRoot.SetXmlString(m_oACConfig.Read())
            Dim acis As DataElement = oRoot.FindChildElementByName("ACIServer")
            If (acis IsNot Nothing) AndAlso Not (acis.IsNull()) AndAlso (acis.GetStringAttribute("RemoteSite") <> "") Then
                Dim oNode As DataElement = oRoot.FindChildElementByName("ImageDirectory")
                If (oNode IsNot Nothing) AndAlso Not (oNode.IsNull()) Then
                    Dim img As String = oNode.GetStringAttribute("Path")
                    If Not String.IsNullOrEmpty(img) Then
                        img = img.Trim()
                        img = img.TrimEnd("\"c)
                        ValidatePath(img)
                        If img.Contains(Path.GetFullPath(img)) Then
                            m_strImageDir = img
                        Else
                            throw_Error(ERR_PATH_NOT_FOUND, img)
                        End If
                    End If
                End If
            End If
        End If

        GetImageFolder = m_strImageDir
    End Function

    'Saves the original image directory in a field called CentralSiteImageDir
    'and then re-writes the ImageDir field with the local image folder
    Private Sub MakeImageDirectoryLocal(ByVal lPubBatchDefID As Integer)
        Dim strSQL As String
        ' In the SET list, CentralSiteImageDir takes the row's old ImageDir before ImageDir is
        ' replaced, because SQL evaluates right-hand sides with the values from before the update.
        ' The change applies to every BatchDef row with this published ID.
        Dim strNewImageDir As String = GetImageFolder()
        'Warning!!! Be careful if editing this.  If it is wrong you can corrupt all of
        'the images on the central or scripting box
        strSQL = "UPDATE BatchDef " & "SET CentralSiteImageDir=ImageDir," & " ImageDir=" & m_oAdminDB.FormatValue("BatchDef", "ImageDir", strNewImageDir) & " WHERE PublishedBatchDefID=" & m_oAdminDB.FormatValue("BatchDef", "PublishedBatchDefID", lPubBatchDefID)
        m_oAdminDB.Execute(strSQL, False)
    End Sub

    'Moves images back to original locations (Local search paths)
    Private Sub RestoreImageDirectory(ByVal lPubBatchDefID As Integer)
        Dim strSQL As String

        strSQL = "UPDATE BatchDef " & "SET ImageDir=CentralSiteImageDir " & " WHERE PublishedBatchDefID=" & m_oAdminDB.FormatValue("BatchDef", "PublishedBatchDefID", lPubBatchDefID)
        m_oAdminDB.Execute(strSQL, False)
    End Sub

    'Uses the values from globals to alter the DatabaseVars table in the DB
    Private Sub UpdateSiteInfo(ByVal lPubBatchDefID As Integer)
        Dim strSQL As String

        Try
20:             lPubBatchDefID = m_oAdminDB.FormatValue("BatchDef", "PublishedBatchDefID", lPubBatchDefID)

50:             strSQL = "SELECT * FROM DatabaseVars WHERE PublishedBatchDefID=" & lPubBatchDefID
            Dim oRec As KdoRecordset = m_oAdminDB.OpenRecordset(strSQL)
            Using oRS As New KcRecordset(oRec)
                With oRec
                    .Edit()
                    .FieldValue("SiteID") = ServerMain.SiteInfo.SiteID
                    .FieldValue("SiteGUID") = ServerMain.SiteInfo.SiteGUID
100:                    .Update()
                End With
            End Using
        Catch ex As Exception
            LogAndReRaiseError("UpdateSiteInfo")
        End Try
    End Sub

    'Updates the downloaded version from 0 to the current version
    Private Sub UpdateDownloadedVersion(ByVal lPubBatchDefID As Integer)
        Dim oCmd As KdoCommand = m_oAdminDB.GetNewCommand("procAcisUpdateDownloadedVersio", CommandType.kdoCmdSP)
        Using oCom As New KcCommand(oCmd)
            Using oParam As New KcParameter(oCmd.AddParameter("BatchDefID", lPubBatchDefID, 0, ParameterType.kdoParamInput))
                oCmd.Execute(False)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Callers append folder names such as "OcrDict\" and "Images" directly to this result.
    ''' </summary>
    Private Function GetAcServerPath() As String
        Return PathFix(AscentInfo.ServerPath)
    End Function

    Private Function BuildPath(ByVal strPath As String, ByVal strName As String) As String
        Dim oFolder As New Folder

        oFolder.Path = strPath
        oFolder.PushDir(strName)
        BuildPath = oFolder.Path
    End Function

    ''' <summary>
    ''' PopDir drops the last path element, which turns a file path into the folder that contains
    ''' it.
    ''' </summary>
    Private Function GetPathFromFile(ByVal strFile As String) As String
        Dim oFolder As New Folder
        oFolder.Path = strFile
        oFolder.PopDir()
        GetPathFromFile = oFolder.Path
    End Function

    ''' <summary>
    ''' PubDir is WorkingDir\pubtypes\ for batch class XML and WorkingDir otherwise. For batch class
    ''' sources, unless m_bUseImportAcisXml is set, it opens the XML itself when no database was
    ''' passed and otherwise stores the one given. It then reads the source's IDs and computes and
    ''' checks the substitute image path.
    ''' </summary>
    Private Sub InitInfo(ByVal eXmlFileType As XmlFileTypeEnum, ByVal strXmlFile As String,
                         ByVal strBatchDefGUID As String,
                         Optional ByVal oBatchClassDb As KdoDatabase = Nothing)
        m_tBCInfo.XmlFileType = eXmlFileType
        m_tBCInfo.BatchDefGUID = strBatchDefGUID
        m_tBCInfo.XmlFile = strXmlFile

        m_tDirInfo.WorkingDir = GetPathFromFile(strXmlFile)
        If eXmlFileType = XmlFileTypeEnum.BatchClassXml Then
            m_tDirInfo.PubDir = BuildPath(m_tDirInfo.WorkingDir, "pubtypes\")
        Else
            m_tDirInfo.PubDir = m_tDirInfo.WorkingDir
        End If
        m_tDirInfo.ScriptsDir = BuildPath(m_tDirInfo.PubDir, cm_strScripts)
        m_tDirInfo.SamplesDir = BuildPath(m_tDirInfo.PubDir, cm_strSamples)
        m_tDirInfo.TranslatedDir = BuildPath(m_tDirInfo.PubDir, cm_strTranslated)
        If Not m_bUseImportAcisXml And (m_tBCInfo.XmlFileType = XmlFileTypeEnum.BatchClassXml Or m_tBCInfo.XmlFileType = XmlFileTypeEnum.BatchClassMdb) Then
            If m_tBCInfo.XmlFileType = XmlFileTypeEnum.BatchClassXml And oBatchClassDb Is Nothing Then
                OpenBatchClassDB(m_tBCInfo.XmlFile)
            Else
                m_oBatchClassDB = oBatchClassDb
            End If
            GetSourceBatchClassInfo()
            Using oSubstitutions As New PathSubstitutions
                m_tDirInfo.SubstituteImagePath = oSubstitutions.Substitution(m_tBCInfo.CentralSiteImageDir, "")
            End Using
            ' An empty substitution skips the existence check; a non-empty one must exist, or the
            ' import stops before anything is copied.
            If Len(m_tDirInfo.SubstituteImagePath) > 0 Then
                ValidateSubstitutionPath(m_tDirInfo.SubstituteImagePath)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Arguments left at zero or empty are taken from the current Err state. For example,
    ''' RestoreDictionary with an Erl value of 50 logs the source as
    ''' "BatchClassInserter.RestoreDictionary(50);" followed by Err.Source when that is non-empty.
    ''' </summary>
    Private Sub LogAndReRaiseError(ByVal strFunctionName As String,
                                   Optional ByVal lErrNum As Integer = 0,
                                   Optional ByVal lErl As Integer = 0,
                                   Optional ByVal strDescription As String = "")

        If lErrNum = 0 Then lErrNum = Err.Number
        If lErl = 0 Then lErl = Erl()
        If strDescription = "" Then strDescription = Err.Description
        Dim strSrc As String = "BatchClassInserter." & strFunctionName & "(" & lErl & ");"
        If Len(Err.Source) > 0 Then strSrc = strSrc & Err.Source
        LogError(lErrNum, 0, 0, strSrc, lErl, strDescription, True)
    End Sub

    ''' <summary>
    ''' Each call creates and seizes the named mutex ACI_XMLENGINE_ACCESS, passing the wait time
    ''' (6000 by default) and 10 to Seize.
    ''' </summary>
    Private Sub SeizeMutex(Optional ByVal lWaitTime As Integer = 6000)
        m_oMutex = New Mutex
        m_oMutex.Create("ACI_XMLENGINE_ACCESS")
        m_oMutex.Seize(lWaitTime, 10)
    End Sub

    ''' <summary>
    ''' Clears the field after relinquishing, so a second call takes no action.
    ''' </summary>
    Private Sub ReleaseMutex()
        If m_oMutex IsNot Nothing Then
            m_oMutex.Relinquish(True)
            m_oMutex = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Runs two checks. Each enabled custom process of this batch class must have its Program file
    ''' under the executable folder, or error 6014 names its UniqueID. Each workflow agent not
    ''' flagged to be skipped must be creatable from its ProgID, or error 6016 names the module.
    ''' Errors are logged here through LogError.
    ''' </summary>
    Private Sub Check_RequiredModules(ByVal lPublishedBatchDefID As Integer)
        Dim strSQL As String
        Dim oRS As KdoRecordset
        Dim oCmd As KdoCommand
        Dim strProgram As String
        Dim errFile As String
        Dim strAgentProgID As String
        Dim oRecordset As KdoRecordset
        Dim strModuleName As String
        Dim oObj As Object
        Dim e As Exception

        Try
            'Check the custom modules first
            strSQL = "SELECT Processes.Name, Processes.Program, Processes.UniqueID" &
                     " FROM Processes INNER JOIN Queue" &
                     " ON Processes.ProcessID=Queue.ProcessID" &
                     " INNER JOIN DatabaseVars" &
                     " ON Queue.SiteGUID=DatabaseVars.SiteGUID" &
                     " WHERE Processes.PublishedBatchDefID=" & lPublishedBatchDefID &
                     " AND DatabaseVars.PublishedBatchDefID=" & lPublishedBatchDefID &
                     " AND Processes.Custom=" & m_oAdminDB.FormatValue("Processes", "Custom", 1) &
                     " AND Queue.Enabled = " & m_oAdminDB.FormatValue("Queue", "Enabled", 1)

10:             oRS = m_oAdminDB.OpenRecordset(strSQL)
            Using oRSW As New KcRecordset(oRS)
15:                 With oRS
20:                     Do While Not oRS.EOF
                        strProgram = oRS.FieldValueString("Program")
25:                         If Len(strProgram) Then
30:                             errFile = PathFix(AscentInfo.ExePath) & strProgram
                            If DoesFileExist(errFile) = False Then
                                Err.Raise(6014, , My.Resources.ResourceManager.GetString("str" & CStr(6014)) & " " &
                                          "(" & oRS.FieldValueString("UniqueID") & ")")
                            End If
                        End If
40:                         .MoveNext()
                    Loop
45:                     .Close()
                End With
            End Using

50:             oCmd = m_oAdminDB.GetNewCommand("qryAsnWorkflowAgent_002", CommandType.kdoCmdSP)
            Using oKC As New KcCommand(oCmd)
                Using oParam As New KcParameter(oCmd.AddParameter("BatchDefID", lPublishedBatchDefID, 0, ParameterType.kdoParamInput))
60:                     oRS = oCmd.OpenRecordset
                    Using oRSW2 As New KcRecordset(oRS)
65:                         oRecordset = oRS
                        With oRecordset
70:                             While Not (.EOF())
                                strAgentProgID = .FieldValueString("WorkflowAgentProgID")
80:                                 If Len(strAgentProgID) Then
85:                                     If Not CBool(.FieldValue("WorkflowAgentSkipIfCantLoad")) Then
                                        strModuleName = .FieldValueString("UniqueID")
95:                                         Try
                                            ' The object is created only to prove that the ProgID
                                            ' loads; the inner exception is kept as the cause of
                                            ' the 6016 error.
                                            oObj = CreateObject(strAgentProgID)
                                        Catch ex As Exception
                                            e = New Exception(My.Resources.ResourceManager.GetString("str" & CStr(6016)) &
                                                " " & "(" & strModuleName & ")", ex)
                                            Throw e
                                        End Try
                                    End If
                                End If
110:                                .MoveNext()
                            End While
120:                            .Close()
                        End With
                    End Using
                End Using

            End Using
        Catch ex As Exception
            LogError(Err.Number, 0, 0, "BatchClassInserter." & "Check_RequiredModules", Erl, Err.Description, True)
        End Try
    End Sub

    ''' <summary>
    ''' Standalone check on a normally opened admin database, outside any import transaction; the
    ''' database is released in Finally.
    ''' </summary>
    Public Sub CheckRequiredModules(ByVal lPublishedBatchDefID As Integer)
        Try
30:             m_oAdminDB = GetKdoDatabase()
40:             m_oAdminDB.Open()
50:             Check_RequiredModules(lPublishedBatchDefID)
        Catch ex As Exception
            LogError(Err.Number, 0, 0, "BatchClassInserter.CheckRequiredModules;" & Err.Source, Erl, Err.Description, True)
        Finally
            ReleaseKdoObject(m_oAdminDB)
        End Try
    End Sub

    ''' <summary>
    ''' Takes BatchDefID from the first BatchDef row of the source as OldPubBCId. A missing
    ''' CentralSiteImageDir column is ignored by the inner Try, and an empty value falls back to
    ''' ImageDir from the ImageDirCopy table.
    ''' </summary>
    Private Sub GetSourceBatchClassInfo()
        Dim oRS As KdoRecordset

        Try
20:             oRS = m_oBatchClassDB.OpenRecordset("SELECT * FROM BatchDef")
            m_tBCInfo.OldPubBCId = oRS.FieldValueLong("BatchDefID")
            Try
                m_tBCInfo.CentralSiteImageDir = oRS.FieldValueString("CentralSiteImageDir")
            Catch ex As Exception
            End Try

            If Len(m_tBCInfo.CentralSiteImageDir) = 0 Then
                oRS.Close()
                oRS = m_oBatchClassDB.OpenRecordset("SELECT * FROM ImageDirCopy")
                m_tBCInfo.CentralSiteImageDir = oRS.FieldValueString("ImageDir")
            End If

50:             ReleaseComObject(oRS)

        Catch ex As Exception
            LogError(Err.Number, 0, 0, "BatchClassInserter.GetSourceBatchClassInfo;" & Err.Source, Erl, Err.Description, True)
        End Try

    End Sub

    ''' <summary>
    ''' Runs only for batch class sources on a local import, and applies the path substitutions to
    ''' the new batch class's rows with path validation turned on.
    ''' </summary>
    Private Sub PathSubStitute(ByVal lBatchClassId As Integer)
        Try
            If (m_tBCInfo.XmlFileType = XmlFileTypeEnum.BatchClassXml Or m_tBCInfo.XmlFileType = XmlFileTypeEnum.BatchClassMdb) And Not m_bRemote Then
                Using oSubstitutions As New PathSubstitutions
                    oSubstitutions.ValidatePath = True
                    oSubstitutions.DoSubstitutions(m_oAdminDB, lBatchClassId)
                End Using
            End If
        Catch ex As Exception
            LogError(Err.Number, 0, 0, "BatchClassInserter.PathSubStitute;" & Err.Source, Erl, Err.Description, True)
        End Try
    End Sub

    ''' <summary>
    ''' An empty path passes without a check; on failure the message gets the path appended, as in
    ''' "message(E:\Images)", and the first exception is kept inside the new one.
    ''' </summary>
    Private Sub ValidatePath(ByVal strPath As String)
        Try
            Dim directory As New Folder
            If Len(strPath) > 0 Then
                directory.Path = strPath
                directory.IsValid()
            End If
        Catch ex As Exception
            Dim e As Exception = New Exception(ex.Message & "(" & strPath & ")", ex)
            Throw e
        End Try
    End Sub

    ''' <summary>
    ''' File.GetAttributes throws when the path does not exist, so this is an existence check that
    ''' adds the path to the error message.
    ''' </summary>
    Private Sub ValidateSubstitutionPath(ByVal strPath As String)
        Try
            File.GetAttributes(strPath)
        Catch ex As Exception
            Dim e As Exception = New Exception(ex.Message & "(" & strPath & ")", ex)
            Throw e
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the batch class rows through a stored procedure, then deletes its .PUB folder under
    ''' the server's pubtypes folder. Errors are caught and logged here with a final argument of
    ''' False, unlike the other handlers in this class.
    ''' </summary>
    Private Sub RemoveBatchClass(ByVal lBatchDefID As Integer)
        Dim oCmd As KdoCommand
        Dim strASPub As String

        Try
            oCmd = m_oAdminDB.GetNewCommand("procDeleteBatchClass", CommandType.kdoCmdSP)
            Using oKC As New KcCommand(oCmd)
                Using oParam As New KcParameter(oCmd.AddParameter("lBatchDefID", lBatchDefID, 0, ParameterType.kdoParamInput))
                    oCmd.Execute(False)
                End Using
            End Using

            strASPub = BuildPath(AscentInfo.ServerPath, "pubtypes\") &
                                HexBatchNumber(lBatchDefID) & ".PUB"
            RemoveDir(strASPub)
        Catch ex As Exception
            LogError(Err.Number, 0, 0, "BatchClassInserter.RemoveBatchClass", Erl(), Err.Description, False)
        End Try
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
            End If

            ReleaseKdoObject(m_oAdminDB)
            If m_bOpenSourceDb Then ReleaseKdoObject(m_oBatchClassDB)
            If (m_oMutex IsNot Nothing) Then m_oMutex.Dispose()
        End If
        disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region


End Class
