' Converts database content to XML and back, writes XML data definitions, and copies catalog or
' tracking data from one database to another. Each public operation creates a routines object
' (catalog, site profiles, user profiles or tracking) that supplies the map roots and root table.
' It then builds a fresh table map from a database schema, pushes the converter's settings into a
' lazily created ImportExportEngine, and runs the export, import or copy. A shared CallStack
' records the operations entered: success clears it, while failure sends it through HandleError,
' which discards the engine and re-raises with the stack text appended. Settings such as transfer
' mode and data-definition type persist across calls on one instance, and BatchDefModifiedData is
' a separate holder for a batch definition's destination and duplicate status.
Imports Galtarix.IKdoLib
Imports Galtarix.DBCopy.CustomRoutines
Imports Galtarix.DBCopy.IO
Imports Galtarix.DBCopy.Schema
Imports System.IO
Imports Galtarix.RENLETEC
Imports Galtarix.RENLETEC.Configuration
Imports Galtarix.RENLETEC.[Error]
Imports Galtarix.RENLETEC.Interop

Public Class AcisDbXmlConverter
    Implements IDisposable

    'Database Versions List
    Private Const c_iKC102DBVersionNumber As Integer = 32

    ''' <summary>
    ''' Both events pass the text ByRef, and the handlers below forward the engine's own Status and
    ''' Warning events through them unchanged.
    ''' </summary>
    Public Event Status(ByRef strMsg As String)
    Public Event Warning(ByRef strWarning As String)

    ''' <summary>
    ''' Used as the activation password when SimpleExportCatalogToXml opens its own database
    ''' connection.
    ''' </summary>
    Private Const cm_DatabasePassword As String = "<database-password>"

    ''' <summary>
    ''' SetupTableMap rebuilds this from scratch on every call, and InitializeEngine hands it to the
    ''' engine, so it reflects the schema of the latest operation.
    ''' </summary>
    Private m_oTableMapCollection As TableMapCollection
    Public Property MappingPath() As String
    ''' <summary>
    ''' Shared with the engine and with every dump object. Entries pushed by EnterTable are cleared
    ''' by Cleanup on success or appended to the re-raised error text by HandleError.
    ''' </summary>
    Private m_oCallStack As New CallStack

    Private m_eDataDefType As ImportExportEngine.DataDefType = ImportExportEngine.DataDefType.KfxAcXmlDtd
    Private m_strExportDataDefinitionFile As String
    Private m_strExportDocDataDefinitionFile As String
    ''' <summary>
    ''' InitializeEngine creates this on first use and reuses it afterwards. HandleError disposes it
    ''' and sets it to Nothing, so the next operation after a failure builds a new engine.
    ''' </summary>
    Private WithEvents m_oImportExportEngine As ImportExportEngine
    ''' <summary>
    ''' Copied into the engine on every InitializeEngine call. ImportMLTrackingFromXml overwrites it
    ''' with UpdateDuplicates, and that mode then stays in force for later calls on the same
    ''' instance.
    ''' </summary>
    Private m_eTransferMode As ImportExportEngine.TransferModes = ImportExportEngine.TransferModes.RenameDuplicates
    ''' <summary>
    ''' Set once SimpleExportCatalogToXml has dealt with the catalog DTD, whether it wrote the file
    ''' or found it already present.
    ''' </summary>
    Private m_bWroteDTD As Boolean
    Private m_bCopyBatchCatalog As Boolean
    Private m_bCopyAciServer As Boolean
    Private m_bRemoteSiteConvert As Boolean
    Private m_oUserProfileNames As New List(Of String)
    Private m_oGroupProfileNames As New List(Of String)
    Private m_oNewUsersGroupsPrimaryKeys As New List(Of Integer)
    Private m_bRemoteSite As Boolean
    Private m_bDisposed As Boolean
    Private m_bNeedDeleteFiltering As Boolean

    Public WriteOnly Property LogFile() As String
        Set(ByVal value As String)
            m_oCallStack.File = value
        End Set
    End Property
    Public WriteOnly Property TransferMode() As DbXmlConverter.KfxAcTransferModes
        Set(Value As DbXmlConverter.KfxAcTransferModes)
            ' The value is converted by its underlying number, so the two enums must keep matching
            ' values.
            m_eTransferMode = CType(Value, ImportExportEngine.TransferModes)
        End Set
    End Property
    Public WriteOnly Property Cancel() As Boolean
        Set(ByVal bValue As Boolean)
            ' If no operation has created the engine yet, or an error has discarded it, the flag
            ' is dropped rather than stored.
            If Not m_oImportExportEngine Is Nothing Then
                m_oImportExportEngine.Cancel = bValue
            End If
        End Set
    End Property
    Public WriteOnly Property DataDefinitionType() As DbXmlConverter.KfxAcXmlDataDefType
        Set(ByVal oValue As DbXmlConverter.KfxAcXmlDataDefType)
            ' Only these three types are accepted. Anything else raises Visual Basic error 380
            ' (invalid property value) before the assignment, so the previous type stays in place.
            Select Case oValue
                Case DbXmlConverter.KfxAcXmlDataDefType.KfxAcXmlSchema, _
                        DbXmlConverter.KfxAcXmlDataDefType.KfxAcXmlDtd, _
                        DbXmlConverter.KfxAcXmlDataDefType.KfxAcNone
                Case Else
                    Err.Raise(380)
            End Select
            m_eDataDefType = CType(oValue, ImportExportEngine.DataDefType)
        End Set
    End Property
    Public WriteOnly Property ExportDataDefinitionFile() As String
        Set(ByVal strRHS As String)
            m_strExportDataDefinitionFile = strRHS
        End Set
    End Property
    'Determines whether the converter should copy KC 1.0 batch & page metadata
    Public Property CopyBatchCatalog() As Boolean
        Get
            Return m_bCopyBatchCatalog
        End Get
        Set(value As Boolean)
            m_bCopyBatchCatalog = value
        End Set
    End Property
    'Determines whether the converter should copy ACIS Server information
    Public Property CopyAciServer() As Boolean
        Get
            Return m_bCopyAciServer
        End Get
        Set(value As Boolean)
            m_bCopyAciServer = value
        End Set
    End Property
    Public Property RemoteSiteConvert() As Boolean
        Get
            Return m_bRemoteSiteConvert
        End Get
        Set(ByVal value As Boolean)
            m_bRemoteSiteConvert = value
        End Set
    End Property
    Public WriteOnly Property NeedDeleteFiltering() As Boolean
        Set(bValue As Boolean)
            Me.m_bNeedDeleteFiltering = bValue
        End Set
    End Property
    Public Property RemoteSite() As Boolean
        Get
            Return (m_bRemoteSite)
        End Get
        Set(ByVal value As Boolean)
            m_bRemoteSite = value
        End Set
    End Property

    'Returns the user profile names that were copied from a xml file to a database
#Region "UserProfileNames Read-Only Property"
    ''' <summary>
    ''' Returns the live list rather than a copy, so a caller holding it sees it cleared and
    ''' refilled by the next user-profile import or export.
    ''' </summary>
    Public ReadOnly Property UserProfileNames() As List(Of String)
        Get
            Return m_oUserProfileNames
        End Get
    End Property
#End Region 'UserProfileNames Read-Only Property

    'Returns the group profile names that were copied from a xml file to a database
#Region "GroupProfileNames Read-Only Property"
    Public ReadOnly Property GroupProfileNames() As List(Of String)
        Get
            Return m_oGroupProfileNames
        End Get
    End Property
#End Region 'GroupProfileNames Read-Only Property

    ''' <summary>
    ''' Filled only by ImportUserProfilesFromXml, and only for XML from a database older than
    ''' c_iKC102DBVersionNumber; after any other user-profile import it is empty.
    ''' </summary>
    Public ReadOnly Property NewUsersGroupsPrimaryKeys() As List(Of Integer)
        Get
            Return m_oNewUsersGroupsPrimaryKeys
        End Get
    End Property

    Public Sub ExportCatalogDataDefinition(ByVal db As KdoDatabase, ByVal strDefFile As String)
        ExportCatalogDataDefinitionFromSchema(db.Schema, strDefFile)
    End Sub
    ''' <summary>
    ''' Needs no engine. The table map built from the schema is enough to write the DTD, schema or
    ''' HTML definition chosen by the data-definition type, starting at the routines' root table.
    ''' </summary>
    Friend Sub ExportCatalogDataDefinitionFromSchema(ByVal oKfxSchema As KfxSchema, ByVal strDefFile As String)
        Dim oCatalogRoutines As New CatalogRoutines
        SetupTableMap(oKfxSchema, oCatalogRoutines)
        ExportDataDefinition(strDefFile, oCatalogRoutines.RootTable)
        Cleanup()
    End Sub


    ''' <summary>
    ''' Opens its own database connection using the installation's server path and station ID, and
    ''' makes sure the catalog DTD exists under BatchDb\Catalog. It then writes BatchCat.xml beside
    ''' the DTD, holding a separate semaphore file while producing each file.
    ''' </summary>
    Public Sub SimpleExportCatalogToXml()
        Try

            ' InitializeEngine later passes this definition file name to the engine for the
            ' catalog export below.
            m_strExportDataDefinitionFile = "BatchCat.dtd"

            Dim strServerPath As String = AscentInfo.ServerPath
            Dim strStationId As String = AscentInfo.StationIDRaw
            Dim strExePath As String = AscentInfo.ExePath
            MappingPath = strExePath + "\"

            Dim oAscentDatabase As KdoDatabase = New KdoDatabaseClass()
            Using oDatabaseDispose As New ComDisposer(oAscentDatabase)

                oAscentDatabase.ActivatePassword = cm_DatabasePassword
                oAscentDatabase.DisabledResourceLookup = True

                ' Paired with the Close in the Finally block, so the connection is closed even
                ' when the DTD or XML step fails.
                oAscentDatabase.OpenWithName("AcisDbXmlConverter::SimpleExportCatalogToXml")
                Try

                Dim strCatalogDir As String = strServerPath + "\" + "BatchDb\Catalog"

                Dim oFSys As KfxFileSys.KfxRobustFilesystem = New KfxFileSys.KfxRobustFilesystemClass()
                Using oFileSysDispose As ComDisposer = New ComDisposer(oFSys)

                    ' Once the flag is set, the existence check is skipped entirely, so this
                    ' instance does not recreate a DTD that is deleted later.
                    If (Not m_bWroteDTD) Then
                        Dim strDtdFile As String = strCatalogDir + "\" + "BatchCat.dtd"

                        If (Not oFSys.FileExists(strDtdFile, False)) Then
                            Using oDtdSemaphore As New SemaphoreFile
                                ' A failure to seize the semaphore is swallowed and the DTD is
                                ' written anyway. Failures to release it are swallowed as well, so
                                ' locking problems never stop the export.
                                Try
                                    oDtdSemaphore.Seize(oAscentDatabase, strCatalogDir + "\" + "BCatDTD.sem", strStationId, 60, 100)
                                Catch oException As Exception
                                End Try

                                ExportCatalogDataDefinition(oAscentDatabase, strDtdFile)

                                Try
                                    oDtdSemaphore.Relinquish()
                                Catch oException As Exception
                                End Try
                            End Using
                        End If
                        m_bWroteDTD = True
                    End If
                End Using

                Using oExportSemaphore As New SemaphoreFile
                    Try
                        oExportSemaphore.Seize(oAscentDatabase, strCatalogDir + "\" + "BCatXML.sem", strStationId, 60, 100)
                    Catch oException As Exception
                    End Try

                    ' If this export fails, ExportCatalogToXml has already passed the error
                    ' through HandleError. The error reaches the outer Catch only after the
                    ' semaphore is disposed and the database is closed.
                    ExportCatalogToXml(oAscentDatabase, strCatalogDir + "\" + "BatchCat.xml")

                    Try
                        oExportSemaphore.Relinquish()
                    Catch oException As Exception
                    End Try
                End Using
                Finally
                    oAscentDatabase.Close()
                End Try
            End Using
        Catch ex As Exception
            HandleError()
        End Try
    End Sub

    Public Sub ExportCatalogToXml(ByVal db As KdoDatabase, _
                                  ByVal strXmlFile As String)
        ' On error, control jumps to L0 and skips ExitTable and Cleanup, so the entry pushed here
        ' is still on the call stack when HandleError reads it.
        On Error GoTo L0
        m_oCallStack.EnterTable("ExportCatalogToXml")
        Dim oCatalogRoutines As New CatalogRoutines
        ExportToXml(db, strXmlFile, oCatalogRoutines)
        m_oCallStack.ExitTable()
        Cleanup()
        Exit Sub
L0:
        HandleError()

    End Sub

    Public Sub ExportAcisSiteProfilesToXml(ByVal db As KdoDatabase, _
                                           ByVal strXmlFile As String)

        On Error GoTo L0
        m_oCallStack.EnterTable("ExportAcisSiteProfilesToXml")

        ' Site-profile status text goes through ReplaceProductTokens before it is raised;
        ' user-profile text is raised as the resource returns it.
        RaiseEvent Status(KfxResourceManager.ReplaceProductTokens(GetResource(AcisDbXmlConverterMessages.STATUS_EXPORTSITEPROFILES)))

        Dim oAcisSiteProfilesRoutines As New AcisSiteProfilesRoutines
        ExportToXml(db, strXmlFile, oAcisSiteProfilesRoutines)

        m_oCallStack.ExitTable()
        Cleanup()
        Exit Sub
L0:
        HandleError()
    End Sub
    Public Sub ExportUserProfilesToXml(ByVal db As KdoDatabase, _
                                           ByVal strXmlFile As String)

        On Error GoTo L0
        m_oCallStack.EnterTable("ExportUserProfilesToXml")

        RaiseEvent Status(GetResource(AcisDbXmlConverterMessages.STATUS_EXPORTUSERPROFILES))

        Dim oUserProfilesRoutines As New UserProfilesRoutines
        ExportToXml(db, strXmlFile, oUserProfilesRoutines)
        ' The transferred names replace, rather than add to, the names kept from any earlier
        ' profile transfer on this instance.
        m_oUserProfileNames.Clear()
        m_oUserProfileNames.AddRange(oUserProfilesRoutines.TransferredUserNames)
        m_oGroupProfileNames.Clear()
        m_oGroupProfileNames.AddRange(oUserProfilesRoutines.TransferredGroupNames)
        m_oCallStack.ExitTable()
        Cleanup()
        Exit Sub
L0:
        HandleError()
    End Sub

    Public Sub ImportCatalogFromXml(ByVal db As KdoDatabase, _
                                    ByVal strXmlFile As String)
        Try
            Dim oCatalogRoutines As New CatalogRoutines
            ' The flags are set on the routines before the map and engine are built, so the
            ' routines carry them into the import.
            oCatalogRoutines.RemoteSiteConvert = RemoteSiteConvert
            oCatalogRoutines.RemoteSite = RemoteSite
            oCatalogRoutines.NeedDeleteFiltering = m_bNeedDeleteFiltering
            SetupTableMap(db.Schema, oCatalogRoutines)
            InitializeEngine(oCatalogRoutines)
            ImportFromXml(db, strXmlFile, oCatalogRoutines)
            Cleanup()
        Catch ex As ArgumentException
            Throw
        Catch ex As Exception
            HandleError()
        End Try
    End Sub

    Public Sub ImportAcisSiteProfilesFromXml(ByVal db As KdoDatabase, _
                                             ByVal strXmlFile As String)

        On Error GoTo L0
        m_oCallStack.EnterTable("ImportAcisSiteProfilesFromXml")

        RaiseEvent Status(KfxResourceManager.ReplaceProductTokens(GetResource(AcisDbXmlConverterMessages.STATUS_IMPORTSITEPROFILES)))

        Dim oAcisSiteProfilesRoutines As New AcisSiteProfilesRoutines
        ImportFromXml(db, strXmlFile, oAcisSiteProfilesRoutines)
        Cleanup()
        m_oCallStack.ExitTable()
        Exit Sub
L0:
        HandleError()
    End Sub
    Public Sub ImportUserProfilesFromXml(ByVal db As KdoDatabase, _
                                         ByVal strXmlFile As String)

        On Error GoTo L0
        m_oCallStack.EnterTable("ImportUserProfilesFromXml")

        RaiseEvent Status(GetResource(AcisDbXmlConverterMessages.STATUS_IMPORTUSERPROFILES))

        Dim oUserProfilesRoutines As New UserProfilesRoutines
        ImportFromXml(db, strXmlFile, oUserProfilesRoutines)
        m_oGroupProfileNames.Clear()
        m_oGroupProfileNames.AddRange(oUserProfilesRoutines.TransferredGroupNames)
        m_oUserProfileNames.Clear()
        m_oUserProfileNames.AddRange(oUserProfilesRoutines.TransferredUserNames)
        m_oNewUsersGroupsPrimaryKeys.Clear()
        ' The version is read from the engine, which has just run the import. Example: XML from a
        ' version 30 database adds the new keys, while XML from version 32 or later leaves the
        ' list empty.
        If (Me.m_oImportExportEngine.XMlImportDbVersion < c_iKC102DBVersionNumber) Then
            m_oNewUsersGroupsPrimaryKeys.AddRange(oUserProfilesRoutines.TransferredNewPrimaryKeys)
        End If
        Cleanup()

        m_oCallStack.ExitTable()
        Exit Sub
L0:
        HandleError()
    End Sub

    Public Sub ImportCatalogFromDb(ByVal dbSrc As KdoDatabase, _
                                   ByVal dbDest As KdoDatabase)
        On Error GoTo L0
        Dim oCatalogRoutines As New CatalogRoutines

        ' Unlike the XML catalog import, this path applies CopyBatchCatalog and CopyAciServer but
        ' not RemoteSite or NeedDeleteFiltering.
        oCatalogRoutines.CopyBatchCatalog = Me.CopyBatchCatalog
        oCatalogRoutines.CopyAciServer = Me.CopyAciServer
        oCatalogRoutines.RemoteSiteConvert = RemoteSiteConvert
        SetupTableMap(dbDest.Schema, oCatalogRoutines)
        InitializeEngine(oCatalogRoutines)
        ' Copies straight from the source database into the destination through the engine; the
        ' table map comes from the destination's schema.
        m_oImportExportEngine.ImportFromDb(dbSrc, dbDest, oCatalogRoutines.RootTable, -1, -1)
        Cleanup()
        Exit Sub
L0:
        HandleError()
    End Sub

    '----------------------------------------------------
    ' Tracking Public Routines
    '----------------------------------------------------
    Public Sub ExportTrackingDataDefinition(ByVal db As KdoDatabase, _
                                            ByVal strDefFile As String)
        ' Like the catalog definition export, this writes the definition without creating or
        ' configuring the engine.
        Dim oTrackingRoutines As New TrackingRoutines
        SetupTableMap(db.Schema, oTrackingRoutines)
        ExportDataDefinition(strDefFile, oTrackingRoutines.RootTable)
        Cleanup()
    End Sub
    Public Sub ExportBatchTrackingToXml(ByVal strTid As String, _
                                         ByVal db As KdoDatabase, _
                                         ByVal strXmlFile As String)
        On Error GoTo L0
        m_oCallStack.EnterTable("ExportBatchTrackingToXml")
        Dim oTrackingRoutines As New TrackingRoutines
        oTrackingRoutines.TID = strTid
        ' The batch and ML tracking exports use the same transaction ID and differ only in which
        ' part they exclude.
        oTrackingRoutines.ExcludeML = True
        ExportToXml(db, strXmlFile, oTrackingRoutines)
        Cleanup()
        m_oCallStack.ExitTable()
        Exit Sub
L0:
        HandleError()
    End Sub
    Public Sub ExportMLTrackingToXml(ByVal strTid As String, _
                                      ByVal db As KdoDatabase, _
                                      ByVal strXmlFile As String)
        On Error GoTo L0
        m_oCallStack.EnterTable("ExportMLTrackingToXml")
        Dim oTrackingRoutines As New TrackingRoutines
        oTrackingRoutines.TID = strTid
        oTrackingRoutines.ExcludeBatch = True
        ExportToXml(db, strXmlFile, oTrackingRoutines)
        Cleanup()
        m_oCallStack.ExitTable()
        Exit Sub
L0:
        HandleError()
    End Sub

    Public Sub ImportOldTrackingFromXml(ByVal strTid As String, _
                                        ByRef lCSiteID As Integer, _
                               ByVal db As KdoDatabase, _
                               ByVal strXmlFile As String)
        On Error GoTo L0

        Dim oTrackingRoutines As New TrackingRoutines
        oTrackingRoutines.TID = strTid
        ' lCSiteID is passed ByRef, but this method only reads it.
        oTrackingRoutines.CSiteID = lCSiteID
        ' This changes the stats schema before ImportFromXml builds the table map from db.Schema.
        ' The version 5 changes are made to the table map, so the map and engine are set up first.
        SetupTableMap(db.Schema, oTrackingRoutines)
        InitializeEngine(oTrackingRoutines)
        oTrackingRoutines.ModifyStatsSchemaForV5()
        ' Calls the engine directly instead of the private ImportFromXml. That helper would call
        ' SetupTableMap again and replace the table map that ModifyStatsSchemaForV5 has just
        ' changed.
        m_oImportExportEngine.ImportFromXml(db, strXmlFile, oTrackingRoutines.RootTable, 0)
        Cleanup()
        Exit Sub
L0:
        HandleError()
    End Sub
    ''' <summary>
    ''' Copies the replacement batch values onto the tracking routines before the import and returns
    ''' the batch module ID the routines hold afterwards. On failure, HandleError raises, so nothing
    ''' is returned.
    ''' </summary>
    Public Function ImportBatchTrackingFromXml(ByVal dtmEndDateTime As DateTime, _
                           ByVal lProcessID As Integer, ByVal lState As Integer, _
                           ByVal strBatchDesc As String, ByVal lPriority As Integer, _
                           ByVal lExpectedPages As Integer, ByVal lExpectedDocs As Integer, _
                           ByVal lPagesPerDocument As Integer, _
                           ByVal lErrorCode As Integer, ByVal strErrorText As String, _
                           ByVal lNewBatchID As Integer, ByVal strNewBatchName As String, _
                           ByVal db As KdoDatabase, ByVal strXmlFile As String) As String
        On Error GoTo L0
        Dim oBatchTrackingRoutines As New TrackingRoutines
        oBatchTrackingRoutines.EndDateTime = dtmEndDateTime
        oBatchTrackingRoutines.ProcessID = lProcessID
        oBatchTrackingRoutines.State = lState
        oBatchTrackingRoutines.ErrorCode = lErrorCode
        oBatchTrackingRoutines.ErrorText = strErrorText
        oBatchTrackingRoutines.NewBatchID = lNewBatchID
        oBatchTrackingRoutines.NewBatchName = strNewBatchName
        oBatchTrackingRoutines.BatchDescription = strBatchDesc
        oBatchTrackingRoutines.Priority = lPriority
        oBatchTrackingRoutines.ExpectedPages = lExpectedPages
        oBatchTrackingRoutines.ExpectedDocs = lExpectedDocs
        oBatchTrackingRoutines.PagesPerDocument = lPagesPerDocument
        ImportFromXml(db, strXmlFile, oBatchTrackingRoutines)

        ImportBatchTrackingFromXml = oBatchTrackingRoutines.BatchModuleID

        Cleanup()
        Exit Function
L0:
        HandleError()
    End Function

    Public Sub ImportMLTrackingFromXml(ByVal db As KdoDatabase, ByVal strXmlFile As String)
        On Error GoTo L0
        ' This changes the instance's transfer mode, not just the mode for this call, because
        ' InitializeEngine copies the field into the engine on every operation.
        m_eTransferMode = ImportExportEngine.TransferModes.UpdateDuplicates
        Dim oMLTrackingRoutines As New TrackingRoutines
        ImportFromXml(db, strXmlFile, oMLTrackingRoutines)
        Cleanup()
        Exit Sub
L0:
        HandleError()

    End Sub

    Public Sub ImportTrackingFromDatabase(ByVal dbSrc As KdoDatabase, _
                               ByVal dbDest As KdoDatabase)
        On Error GoTo L0
        Dim oTrackingRoutines As New TrackingRoutines
        SetupTableMap(dbDest.Schema, oTrackingRoutines)
        InitializeEngine(oTrackingRoutines)
        m_oImportExportEngine.ImportFromDb(dbSrc, dbDest, oTrackingRoutines.RootTable, -1, -1)
        Cleanup()
        Exit Sub
L0:
        HandleError()
    End Sub

#Region "Private Procedures"
    ''' <summary>
    ''' Pushes the current settings into the engine before each operation and links the routines
    ''' back to it, so engine and routines each hold the other. SetupTableMap must run first so the
    ''' engine receives the new map.
    ''' </summary>
    Private Sub InitializeEngine(ByVal oRoutines As IBaseRoutines)
        If (m_oImportExportEngine Is Nothing) Then
            m_oImportExportEngine = New ImportExportEngine
        End If
        With m_oImportExportEngine
            .CustomRoutines = oRoutines
            .TableMapCollection = m_oTableMapCollection
            .CallStack = m_oCallStack
            .TransferMode = m_eTransferMode
            .DataDefinitionType = m_eDataDefType
            .ExportDataDefinitionFile = m_strExportDataDefinitionFile
        End With
        oRoutines.Engine = m_oImportExportEngine
    End Sub

    Private Sub SetupTableMap(ByVal oSchema As KfxSchema, _
                              ByVal oRoutines As IBaseRoutines)
        Dim oSetup As New TableSetup
        oSetup.MappingSchema = oSchema
        oSetup.CallStack = m_oCallStack
        m_oTableMapCollection = New TableMapCollection
        ' Each root named by the routines adds its tables to the same new collection; routines
        ' with no roots leave the collection empty.
        For Each strRoot As String In oRoutines.MapRoots
            oSetup.GenerateTableMapCollection(strRoot, m_oTableMapCollection)
        Next

    End Sub

    ''' <summary>
    ''' Called only after a successful step, so on failure the call stack stays intact for
    ''' HandleError to report.
    ''' </summary>
    Private Sub Cleanup()
        m_oCallStack.Clear()
    End Sub

    Private Sub ExportDataDefinition(ByRef strDefFile As String, ByRef strRoot As String)
        On Error GoTo L0
        ' The root table's map must already exist, built by SetupTableMap, before the output
        ' format is chosen.
        Dim oTableMap As TableMap = m_oTableMapCollection(strRoot)
        Select Case m_eDataDefType
            Case ImportExportEngine.DataDefType.KfxAcXmlSchema
                Dim oXml As New XmlDump()
                oXml.OpenXml(strDefFile, "", "")
                Dim oSchema As New SchemaDump
                oSchema.TableMapCollection = m_oTableMapCollection
                oSchema.XmlDump = oXml
                oSchema.CallStack = m_oCallStack
                oSchema.ExportSchema(oTableMap)

            Case ImportExportEngine.DataDefType.KfxAcXmlDtd
                Dim oDtd As New DtdDump()
                oDtd.TableMapCollection = m_oTableMapCollection
                oDtd.DtdFile = strDefFile
                oDtd.CallStack = m_oCallStack
                oDtd.Export(oTableMap)

            Case ImportExportEngine.DataDefType.KfxAcHtmlDoc
                Dim oHtml As New HtmlDump
                oHtml.TableMapCollection = m_oTableMapCollection
                oHtml.HtmlFile = strDefFile
                oHtml.CallStack = m_oCallStack
                oHtml.Export(oTableMap)

            ' Any other data-definition type raises error 380, which then goes through
            ' HandleError.
            Case Else
                Err.Raise(380)
        End Select
        Exit Sub
L0:
        HandleError()
    End Sub

#Region " Engine Events "
    Private Sub m_oImportExportEngine_Status(ByRef strMsg As String) Handles m_oImportExportEngine.Status
        RaiseEvent Status(strMsg)
    End Sub
    Private Sub m_oImportExportEngine_Warning(ByRef strWarning As String) Handles m_oImportExportEngine.Warning
        RaiseEvent Warning(strWarning)
    End Sub
#End Region

    ''' <summary>
    ''' Logs the exception and discards the engine so the next operation starts a fresh one. It then
    ''' re-raises the current Err number, source and help details with the call stack appended in
    ''' brackets, so a description "X" becomes "X [" plus the stack text plus "]". Because it always
    ''' raises, code after a call to it never runs.
    ''' </summary>
    Private Sub HandleError()
        m_oCallStack.LogException()
        If (Not m_oImportExportEngine Is Nothing) Then
            m_oImportExportEngine.Dispose()
        End If
        m_oImportExportEngine = Nothing
        Err.Raise(Err.Number, Err.Source, Err.Description & " [" & _
                    m_oCallStack.GetCallStack & "]", Err.HelpFile, _
                            Err.HelpContext)
    End Sub

    ''' <summary>
    ''' Rebuilds the table map from the target database's schema and reconfigures the engine before
    ''' importing, so each call starts from a fresh map built from that schema.
    ''' </summary>
    Private Sub ImportFromXml(ByVal db As KdoDatabase, ByVal strXmlFile As String, ByVal oRoutines As IBaseRoutines)
        Try
            SetupTableMap(db.Schema, oRoutines)
            InitializeEngine(oRoutines)
            m_oImportExportEngine.ImportFromXml(db, strXmlFile, oRoutines.RootTable, 0)
        Catch ex As ArgumentException
            Throw
        Catch ex As Exception
            HandleError()
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the public wrappers, this does not clear the call stack; each caller's own Cleanup
    ''' does that after its bookkeeping.
    ''' </summary>
    Private Sub ExportToXml(ByVal db As KdoDatabase, ByVal strXmlFile As String, ByVal oRoutines As IBaseRoutines)
        On Error GoTo L0
        SetupTableMap(db.Schema, oRoutines)
        InitializeEngine(oRoutines)
        m_oImportExportEngine.ExportToXml(db, strXmlFile, oRoutines.RootTable)
        Exit Sub
L0:
        HandleError()
    End Sub

#End Region

#Region "Destructor"
    Public Sub New()
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Call the protected Dispose routine from the Disposable pattern.
        ' Mark this object as already having been explicitly disposed.
        Me.Dispose(True)
        ' Tell Garbage Collection (GC) to skip calling the finalizer, because
        ' we do not need it since "Dispose" will do.
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Guarded by m_bDisposed, so repeat calls do nothing. The call stack and engine are disposed
    ''' and released only when disposing is True.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        'If this object has already been disposed, exit the method.
        If Not Me.m_bDisposed Then
            ' Implement the method since this object is not yet disposed.
            If (disposing) Then
                ' Dispose of any reference objects using Dispose or Close
                '  NOT Finalize or ' set the reference to Nothing.
                If (Not m_oCallStack Is Nothing) Then
                    m_oCallStack.Dispose()
                    m_oCallStack = Nothing
                End If
                If Not (m_oImportExportEngine Is Nothing) Then
                    m_oImportExportEngine.Dispose()
                    m_oImportExportEngine = Nothing
                End If
            End If
            m_bDisposed = True
        End If
    End Sub
#End Region
End Class

''' <summary>
''' Holds a batch definition's destination ID, its own ID, its name, and whether it was newly
''' created or overwrote a duplicate; it has no behaviour of its own.
''' </summary>
Public Class BatchDefModifiedData
    Public Enum BatchDefDuplicateStatus
        NewBatchDef = 1
        OverwriteDuplicateBatchDef = 2
    End Enum
    Private m_lDestID As Integer
    Private m_eDuplicateStatus As BatchDefDuplicateStatus
    Public Property DestID() As Integer
        Get
            Return m_lDestID
        End Get
        Set(ByVal Value As Integer)
            m_lDestID = Value
        End Set
    End Property
    Public Property DuplicateStatus() As BatchDefDuplicateStatus
        Get
            Return m_eDuplicateStatus
        End Get
        Set(ByVal Value As BatchDefDuplicateStatus)
            m_eDuplicateStatus = Value
        End Set
    End Property
    ''' <summary>
    ''' The parameterless constructor leaves DestID at 0 and DuplicateStatus at 0, a value that
    ''' matches neither named member.
    ''' </summary>
    Public Sub New()

    End Sub
    Public Sub New(ByVal lDestID As Integer, ByVal eDuplicateStatus As BatchDefDuplicateStatus)
        m_lDestID = lDestID
        m_eDuplicateStatus = eDuplicateStatus
    End Sub
    Private m_lBatchDefID As Integer
    Public Property BatchDefID() As Integer
        Get
            Return m_lBatchDefID
        End Get
        Set(ByVal Value As Integer)
            m_lBatchDefID = Value
        End Set
    End Property
    Private m_strName As String
    Public Property Name() As String
        Get
            Return m_strName
        End Get
        Set(ByVal Value As String)
            m_strName = Value
        End Set
    End Property
End Class
