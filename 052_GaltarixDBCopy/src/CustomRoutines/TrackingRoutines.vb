' Adapts the generic copy engine to the statistics tables. Through the IBaseRoutines callbacks it
' picks which rows to export by transfer ID, decides for each incoming row whether a destination
' row is inserted, updated or skipped, and computes each column's value. On import from an
' external source, NewRowRoutine runs GetModuleRowToUpdate or GetBatchRowToUpdate, which record
' old-to-central IDs in m_oBatchIDs and m_oModLaunchIDs. FilterRoutine later reads those maps so
' StatsBatchModule rows point at the central batch and module launch IDs. Engine must be set
' before any table lookup, and the caller's public fields override the closing columns of
' still-open rows.
Option Compare Text

Imports Galtarix.BCDBCom
Imports Galtarix.IKdoLib
Imports Galtarix.BCDBCom.modTracking
Imports Galtarix.DBCopy.Schema
Imports Galtarix.DBCopy.modUtilites
Imports Galtarix.DBCopy.IO

Namespace CustomRoutines
    ''' <summary>
    ''' Option Compare Text makes every Select Case on table and column names here case-insensitive,
    ''' so "statsbatch" dispatches the same as "StatsBatch". One instance keeps its ID maps and
    ''' cached module details for all rows it handles, so parent rows must be processed before the
    ''' child rows that look them up.
    ''' </summary>
    Friend Class TrackingRoutines
        Implements IBaseRoutines

        ''' <summary>
        ''' Both root names are returned by MapRoots, but RootTable reports only ROOT_TRACKING.
        ''' </summary>
        Private Const ROOT_BATCH_CAT As String = "AscentCaptureAdministrativeCatalog"
        Private Const ROOT_TRACKING As String = "AscentCaptureStats"

        ''' <summary>
        ''' Set only by the Engine setter; GetTable fails until that has happened.
        ''' </summary>
        Private m_oTableMapCollection As Galtarix.DBCopy.Schema.TableMapCollection
        Private m_oCallStack As CallStack
        Private m_oEngine As ImportExportEngine
        ''' <summary>
        ''' Transfer ID that drives export filtering. ExportRoutine acts only when it is 38
        ''' characters long, the length of a braced GUID such as those GetGuidID returns. It is also
        ''' written into every new AcisC5ModuleLaunch mapping row.
        ''' </summary>
        Private m_strTid As String
        ''' <summary>
        ''' Appears only in the text of errors 2027 and 2028 to identify the site.
        ''' </summary>
        Private m_lCSiteID As Integer
        ''' <summary>
        ''' Maps a source row's ExternalBatchID, as a string, to the batch ID given to it at the
        ''' destination. GetBatchRowToUpdate fills it, and FilterRoutine reads it for
        ''' StatsBatchModule.ExternalBatchID. A batch module whose batch was never mapped makes the
        ''' dictionary lookup throw.
        ''' </summary>
        Private m_oBatchIDs As New Dictionary(Of String, String)
        ''' <summary>
        ''' Maps BuildModuleLaunchKey strings to central ModuleLaunchID GUIDs. GetModuleRowToUpdate
        ''' fills it, and GetCentralModuleLaunchID checks it before going to the database.
        ''' </summary>
        Private m_oModLaunchIDs As New Dictionary(Of String, String)
        ''' <summary>
        ''' Read only by ExportRoutine, which skips the ExportBySql call for StatsBatch,
        ''' StatsBatchModule and StatsFormType but still returns True for them.
        ''' </summary>
        Private m_bExcludeBatch As Boolean
        ''' <summary>
        ''' Read only by ExportRoutine, where it suppresses the StatsModuleLaunch query while the
        ''' routine still returns True.
        ''' </summary>
        Private m_bExcludeML As Boolean

        ''' <summary>
        ''' EndDateTime through PagesPerDocument are written by CopyAcisStatsColumn only when
        ''' ProcessID is nonzero and the source row is neither orphaned nor already ended.
        ''' </summary>
        Public EndDateTime As Date
        Public ProcessID As Integer
        Public State As Integer
        Public ErrorCode As Integer
        Public ErrorText As String
        ''' <summary>
        ''' A nonzero value overrides the ExternalBatchID chosen for StatsBatch and StatsBatchModule
        ''' rows.
        ''' </summary>
        Public NewBatchID As Integer
        ''' <summary>
        ''' A non-empty value replaces every copied BatchName.
        ''' </summary>
        Public NewBatchName As String
        Public BatchDescription As String
        Public Priority As Integer
        Public ExpectedPages As Integer
        Public ExpectedDocs As Integer
        Public PagesPerDocument As Integer
        ''' <summary>
        ''' If the caller leaves it empty, CopyAcisStatsColumn fills it from the first destination
        ''' row it overrides.
        ''' </summary>
        Public BatchModuleID As String
        ''' <summary>
        ''' Loaded from the Processes table on the first override and never reset, so one ProcessID
        ''' lookup serves every later row for the life of this object.
        ''' </summary>
        Private m_strModuleUniqueID As String
        Private m_strModuleName As String

        Public ReadOnly Property CanUseCacheTable As Boolean Implements IBaseRoutines.CanUseCacheTable
            Get
                Return True
            End Get
        End Property

        Public ReadOnly Property RootType As Galtarix.IKdoLib.KfxTableRootType
            Get
                Return CType(2, Galtarix.IKdoLib.KfxTableRootType)
            End Get
        End Property

        Public ReadOnly Property RootTable As String Implements IBaseRoutines.RootTable
            Get
                RootTable = ROOT_TRACKING
            End Get
        End Property

        Public ReadOnly Property MapRoots As String() Implements IBaseRoutines.MapRoots
            Get
                Dim strRoots As String()
                ' ReDim with upper bound 1 gives exactly two slots, indices 0 and 1.
                ReDim strRoots(1)
                strRoots(0) = ROOT_BATCH_CAT
                strRoots(1) = ROOT_TRACKING
                MapRoots = strRoots
            End Get
        End Property

        ''' <summary>
        ''' Besides keeping the engine, it caches the engine's table map collection and call stack.
        ''' Assigning Nothing therefore fails on the first member access.
        ''' </summary>
        Public WriteOnly Property Engine As ImportExportEngine Implements IBaseRoutines.Engine
            Set(value As ImportExportEngine)
                m_oEngine = value
                m_oTableMapCollection = value.TableMapCollection
                m_oCallStack = value.CallStack
            End Set
        End Property

        Public Property TID As String
            Get
                TID = m_strTid
            End Get
            Set(value As String)
                m_strTid = value
            End Set
        End Property

        Public Property CSiteID As Integer
            Get
                CSiteID = m_lCSiteID
            End Get
            Set(value As Integer)
                m_lCSiteID = value
            End Set
        End Property

        Public Property ExcludeBatch As Boolean
            Get
                ExcludeBatch = m_bExcludeBatch
            End Get
            Set(value As Boolean)
                m_bExcludeBatch = value
            End Set
        End Property

        Public Property ExcludeML As Boolean
            Get
                ExcludeML = m_bExcludeML
            End Get
            Set(value As Boolean)
                m_bExcludeML = value
            End Set
        End Property

        ''' <summary>
        ''' No table is ever skipped here; the flag is always cleared.
        ''' </summary>
        Public Sub InitializeTransfer(ByRef oOldTable As Galtarix.DBCopy.IO.IBaseTable, ByRef oNewTable As Galtarix.DBCopy.IO.IBaseTable, strRoot As String, ByRef bSkipTransfer As Boolean) Implements IBaseRoutines.InitializeTransfer
            bSkipTransfer = False
        End Sub

        Private Function GetTable(ByRef strTable As String) As TableMap
            Return m_oTableMapCollection(strTable)
        End Function 'GetTable

        ''' <summary>
        ''' Returns True without adding any names to collNames.
        ''' </summary>
        Public Function AddNaturalKeyValue(ByRef collNames As List(Of String), ByRef oTable As Galtarix.DBCopy.IO.IBaseTable) As Boolean Implements IBaseRoutines.AddNaturalKeyValue
            Return True
        End Function

        ''' <summary>
        ''' Only identical database versions are accepted; there is no cross-version path.
        ''' </summary>
        Public Function CanConvertDb(ByRef lOldDbVer As Integer, ByRef lNewDbVer As Integer) As Boolean Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.CanConvertDb
            If (lOldDbVer = lNewDbVer) Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Accepts equal schema versions and the single upgrade from 1 to 2. For example, 1 to 2
        ''' gives True, while 2 to 1 or 1 to 3 gives False.
        ''' </summary>
        Public Function CanConvertSchema(ByRef lOldSchemaVer As Integer, ByRef lNewSchemaVer As Integer) As Boolean Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.CanConvertSchema
            If lOldSchemaVer = lNewSchemaVer Or (lOldSchemaVer = 1 And lNewSchemaVer = 2) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Function CanImportTable(ByRef oTableMap As TableMap) As Boolean Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.CanImportTable
            Return True
        End Function

        Public Function ConvertRoutineMarking(ByRef oChildTable As TableMap, ByRef oOldParent As Galtarix.DBCopy.IO.IBaseTable, ByRef lOldDbVer As Integer, ByRef lOldSchemaVer As Integer) As Boolean Implements IBaseRoutines.ConvertRoutineMarking
            Return False
        End Function

        ''' <summary>
        ''' Restructures the loaded map: StatsFormType becomes a child of StatsBatchModule, and its
        ''' BatchModuleID column takes its parent key from StatsBatchModule. It relies on the Engine
        ''' setter having filled the map collection, and it must run before the transfer walks these
        ''' tables.
        ''' </summary>
        Public Sub ModifyStatsSchemaForV5()
            Dim oRoot As TableMap = GetTable(RootTable)
            Dim oBatchMod As TableMap = GetTable("StatsBatchModule")

            oBatchMod.AddChild("StatsFormType")

            Dim oCol As ColumnMap
            Dim oTable As TableMap = GetTable("StatsFormType")
            oCol = oTable.Columns("BatchModuleID")
            oCol.ParentKeyTable = "StatsBatchModule"
        End Sub

        Public Function ConvertRoutine(ByRef oChildTable As TableMap, ByRef oOldParent As Galtarix.DBCopy.IO.IBaseTable, ByRef oNewParent As Galtarix.DBCopy.IO.IBaseTable, ByRef lOldDbVer As Integer, ByRef lNewDbVer As Integer, ByRef lOldSPNum As Integer,
        ByRef lNewSPNum As Integer, ByRef lOldSchemaVer As Integer, ByRef lNewSchemaVer As Integer) As Boolean Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.ConvertRoutine

            Return False
        End Function

        ''' <summary>
        ''' The result is True only when all three conditions hold and a known table was handled.
        ''' Otherwise it stays False and no query is issued. Because And does not short-circuit,
        ''' oNewParent.IsExternal is read even when TID has the wrong length.
        ''' </summary>
        Public Function ExportRoutine(ByRef oChildTable As TableMap, ByRef oOldParent As Galtarix.DBCopy.IO.IBaseTable, ByRef oNewParent As Galtarix.DBCopy.IO.IBaseTable) As Boolean Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.ExportRoutine
            ExportRoutine = False

            If Len(TID) = 38 And oNewParent.IsExternal And oChildTable.ExportRoutine Then
                Select Case oChildTable.Name
                    ' A module launch row belongs to the transfer if either its completed or its
                    ' in-process TID matches. Single quotes in TID are doubled so the string
                    ' literal stays intact.
                    Case "StatsModuleLaunch"
                        If Not m_bExcludeML Then
                            m_oEngine.ExportBySql(oChildTable, oOldParent, oNewParent, "SELECT * FROM StatsModuleLaunch WHERE CompletedTID='" & Replace(TID, "'", "''") & "' OR InProcessTID='" & Replace(TID, "'", "''") & "'")
                        End If
                    Case "StatsBatch"
                        If Not m_bExcludeBatch Then
                            m_oEngine.ExportBySql(oChildTable, oOldParent, oNewParent, "SELECT * FROM StatsBatch WHERE TransferID='" & Replace(TID, "'", "''") & "'")
                        End If
                    Case "StatsBatchModule"
                        If Not m_bExcludeBatch Then
                            m_oEngine.ExportBySql(oChildTable, oOldParent, oNewParent, "SELECT * FROM StatsBatchModule WHERE TransferID='" & Replace(TID, "'", "''") & "'")
                        End If
                    Case "StatsFormType"
                        If Not m_bExcludeBatch Then
                            m_oEngine.ExportBySql(oChildTable, oOldParent, oNewParent, "SELECT * FROM StatsFormType WHERE TransferID='" & Replace(TID, "'", "''") & "' ")
                        End If
                    ' Any other table flagged for an export routine raises error 2002, with that
                    ' table's ExportRoutine value appended to the resource text.
                    Case Else
                        Err.Raise(2002, "", My.Resources.ResourceManager.GetString("str" & CStr(2002)) & "(" & oChildTable.ExportRoutine & ")")
                End Select

                ExportRoutine = True
            End If
        End Function

        ''' <summary>
        ''' This class offers no custom import. A table flagged for one raises error 2003, and an
        ''' unflagged table returns False.
        ''' </summary>
        Public Function ImportRoutine(ByRef oChildTable As TableMap, ByRef oOldParent As Galtarix.DBCopy.IO.IBaseTable, ByRef oNewParent As Galtarix.DBCopy.IO.IBaseTable) As Boolean Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.ImportRoutine
            If oChildTable.ImportRoutine Then
                Err.Raise(2003, "", My.Resources.ResourceManager.GetString("str" & CStr(2003)) & "(" & oChildTable.ImportRoutine & ")")
            End If
            Return False
        End Function

        ''' <summary>
        ''' Runs once per incoming row to position oNewTable and set the engine's RowAction. Module
        ''' launches and batches need ID translation and go to their helpers. Batch module and form
        ''' type rows are matched by their primary key turned into a GUID: a True result from
        ''' GetNewRow(key) is recorded as NoDuplicateFound and False as UpdateDuplicates.
        ''' </summary>
        Public Function NewRowRoutine(ByRef oOldTable As Galtarix.DBCopy.IO.IBaseTable, ByRef oNewTable As Galtarix.DBCopy.IO.IBaseTable) As Boolean Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.NewRowRoutine
            Select Case oOldTable.TableMap.Name
                Case "StatsModuleLaunch"
                    Return GetModuleRowToUpdate(oNewTable.TableMap, oOldTable, oNewTable)
                Case "StatsBatch"
                    Return GetBatchRowToUpdate(oNewTable.TableMap, oOldTable, oNewTable)
                Case "StatsBatchModule", "StatsFormType"
                    If oNewTable.GetNewRow(GetGuidID(oOldTable, oNewTable.TableMap.PrimaryKey)) Then
                        m_oEngine.RowAction = ImportExportEngine.TransferModes.NoDuplicateFound
                    Else
                        m_oEngine.RowAction = ImportExportEngine.TransferModes.UpdateDuplicates
                    End If
                    Return True
                Case Else
                    ' Any table outside the four statistics tables raises error 2026 naming it.
                    Err.Raise(2026, "", My.Resources.ResourceManager.GetString("str" & CStr(2026)) & "(" & oOldTable.TableMap.Name & ")")
                    Return False
            End Select   'Select Case oTable.Name
        End Function

        ''' <summary>
        ''' Called for each column of each row after NewRowRoutine has positioned the destination
        ''' row. Every column of these tables must have a case below, and any table or column not
        ''' handled raises error 2013 with "Table.Column". A column added to one of these tables
        ''' therefore needs a new case here.
        ''' </summary>
        Public Sub FilterRoutine(ByRef oOldTable As Galtarix.DBCopy.IO.IBaseTable, ByRef oNewTable As Galtarix.DBCopy.IO.IBaseTable, ByRef oColumn As ColumnMap) Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.FilterRoutine
            Dim bHandled As Boolean = False
            Dim lRemoteModuleLaunchID As Integer
            Dim strOldModuleLaunchTID As String
            Dim strRemoteStationID As String
            Dim strModuleLaunchStartDate As String

            Select Case oOldTable.TableMap.Name
                Case "StatsModuleLaunch"
                    Select Case oColumn.Name
                        Case "ModuleLaunchID"
                            ' This is the same test GetModuleRowToUpdate uses. Non-external
                            ' sources and rows already keyed by a 38-character GUID get their ID
                            ' normalized. External rows with integer IDs are left alone, because
                            ' GetModuleRowToUpdate already chose their central ID.
                            If Not oOldTable.IsExternal Or Len(CStr(oOldTable.Value("ModuleLaunchID"))) = 38 Then
                                oNewTable.ColumnValue(oColumn) = GetGuidID(oOldTable, oColumn.Name)
                            End If
                            bHandled = True
                        Case "InProcessTID", "CompletedTID"
                            CopyTransferIdColumn(oOldTable, oNewTable, oColumn)
                            bHandled = True
                        Case "StartDateTime", "EndDateTime"
                            CopyDateColumn(oOldTable, oNewTable, oColumn)
                            bHandled = True
                    End Select
                Case "StatsBatch"
                    Select Case oColumn.Name
                        Case "ExternalBatchID"
                            ' A caller-supplied NewBatchID wins. An external source falls through
                            ' untouched because GetBatchRowToUpdate has already written the
                            ' translated ID into this column.
                            If NewBatchID <> 0 Then
                                oNewTable.ColumnValue(oColumn) = NewBatchID
                            ElseIf Not oOldTable.IsExternal Then
                                oNewTable.ColumnValue(oColumn) = oOldTable.ColumnValue(oColumn)
                            End If
                            bHandled = True
                        Case "BatchName"
                            ' Len returns an integer that is coerced to Boolean, so any non-empty
                            ' NewBatchName counts as true.
                            If Len(NewBatchName) Then
                                oNewTable.ColumnValue(oColumn) = NewBatchName
                            Else
                                oNewTable.ColumnValue(oColumn) = oOldTable.ColumnValue(oColumn)
                            End If
                            bHandled = True
                        ' Transfer IDs are written only in a database-to-database copy; otherwise
                        ' the column is not set here.
                        Case "TransferID"
                            CopyTransferIdColumn(oOldTable, oNewTable, oColumn)
                            bHandled = True
                    End Select
                Case "StatsBatchModule"
                    Select Case oColumn.Name
                        Case "BatchModuleID"
                            ' An empty source ID gets a fresh GUID. The old and new keys are then
                            ' registered with the engine's translator: the old key only when the
                            ' source is not external, and the new key only when the destination is
                            ' not external.
                            oNewTable.ColumnValue(oColumn) = GetGuidID(oOldTable, oColumn.Name, True)
                            If Not oOldTable.IsExternal Then
                                m_oEngine.Translator.SaveOldPrimaryKey(oNewTable.TableMap, oColumn, oOldTable.ColumnValue(oColumn))
                            End If
                            If Not oNewTable.IsExternal Then
                                m_oEngine.Translator.SaveNewPrimaryKey(oNewTable.TableMap, oColumn, oNewTable.ColumnValue(oColumn), oOldTable.ColumnValue(oColumn))
                            End If
                            bHandled = True
                        Case "ExternalBatchID"
                            ' For an external source, rows map through m_oBatchIDs using the
                            ' batch's original ExternalBatchID. That means the StatsBatch row must
                            ' already have passed GetBatchRowToUpdate, or the dictionary lookup
                            ' throws.
                            If oOldTable.IsExternal Then
                                If NewBatchID <> 0 Then
                                    oNewTable.ColumnValue(oColumn) = NewBatchID
                                Else
                                    oNewTable.ColumnValue(oColumn) = CStr(m_oBatchIDs.Item(oOldTable.ColumnValue(oColumn)))
                                End If
                            Else
                                oNewTable.ColumnValue(oColumn) = oOldTable.ColumnValue(oColumn)
                            End If
                            bHandled = True
                        Case "ModuleLaunchID"
                            If oOldTable.IsExternal Then
                                ' A remote integer launch ID is translated into a central GUID.
                                ' The in-process TID is preferred and the completed TID is used
                                ' when it is empty. This is the same preference
                                ' GetModuleRowToUpdate uses, so both build the same cache key when
                                ' the station and start date values agree.
                                If Len(CStr(oOldTable.Value("ModuleLaunchID"))) <> 38 Then
                                    lRemoteModuleLaunchID = oOldTable.Value(oColumn.Name)
                                    strOldModuleLaunchTID = GetGuidID(oOldTable, "ModInProcessTid")
                                    strRemoteStationID = oOldTable.Value("StationID")
                                    strModuleLaunchStartDate = oOldTable.Value("ModuleLaunchStartDateTime")
                                    If Len(strOldModuleLaunchTID) = 0 Then
                                        strOldModuleLaunchTID = GetGuidID(oOldTable, "ModCompletedTid")
                                    End If
                                    oNewTable.ColumnValue(oColumn) = GetCentralModuleLaunchID(oNewTable, lRemoteModuleLaunchID, strOldModuleLaunchTID, strRemoteStationID, strModuleLaunchStartDate)
                                Else
                                    oNewTable.ColumnValue(oColumn) = oOldTable.ColumnValue(oColumn)
                                End If
                            Else
                                ' From a non-external source, the value "0" gets a brand-new GUID
                                ' instead of being converted. Any other value is normalized by
                                ' GetGuidID, so 255 becomes
                                ' "{000000FF-0000-0000-0000-000000000000}".
                                If oOldTable.Value("ModuleLaunchID") = "0" Then
                                    oNewTable.ColumnValue(oColumn) = GenerateGuid()
                                Else
                                    oNewTable.ColumnValue(oColumn) = GetGuidID(oOldTable, oColumn.Name)
                                End If
                            End If
                            bHandled = True
                        Case "StartDateTime"
                            CopyDateColumn(oOldTable, oNewTable, oColumn)
                            bHandled = True
                        ' These columns are copied and may then be overwritten with the caller's
                        ' closing values by CopyAcisStatsColumn.
                        Case "EndDateTime", "ModuleCloseUniqueID", "ModuleName", "BatchStatus", "ErrorCode", "ErrorText", "BatchDescription", "Priority", "ExpectedPages", "ExpectedDocs", "PagesPerDocument"
                            CopyAcisStatsColumn(oOldTable, oNewTable, oColumn)
                            bHandled = True
                        Case "TransferID"
                            CopyTransferIdColumn(oOldTable, oNewTable, oColumn)
                            bHandled = True
                    End Select
                Case "StatsFormType"
                    Select Case oColumn.Name
                        ' An empty entry ID gets a generated GUID so every form type row has a
                        ' key.
                        Case "FormTypeEntryID"
                            oNewTable.ColumnValue(oColumn) = GetGuidID(oOldTable, oColumn.Name, True)
                            bHandled = True
                        Case "TransferID"
                            CopyTransferIdColumn(oOldTable, oNewTable, oColumn)
                            bHandled = True
                    End Select
            End Select

            If Not bHandled Then
                Err.Raise(2013, "", My.Resources.ResourceManager.GetString("str" & CStr(2013)) & "(" & oOldTable.TableMap.Name & "." & oColumn.Name & ")")
            End If
        End Sub

        ''There are two related tables (ACIS and Central) that need to be kept in 
        ''sync when copying from remote to central.
        ''
        ''The copy logic in the copy-from-TID case is as follows with ModuleLaunchID as primary key.
        ''(ignore batchcategories for now.  This logic is for AcisC5ModuleLaunch and
        ''StatsModuleLaunch tables only.)
        ''
        ''If the ModuleLaunch ID is "new" (0) in the remote, a new ModuleLaunch row needs to be created at central.
        ''If the ModuleLaunch ID exists at remote then if there is no AcisC5ModuleLaunch record for that ModuleLaunchID then add the
        ''new ModuleLaunchID to AcisC5ModuleLaunch, set the RemoteModuleLaunchID to the remote ModuleLaunchID (same as original
        ''ModuleLaunchID. Then complete the ModuleLaunch row (add/update) according to whether the [InProcessTID, CompletedTID, RemoteStationID,
        ''RemoteModuleLaunchStartDateTime] match or not:
        '' [1.] If record exists in central StatsModuleLaunch table which matches those four columns, the primary key to the existing
        ''     ModuleLaunchID is returned for the remote ModuleLaunchID and then the row is updated.
        '' [2.] If the record does not exist then a new ModuleLaunchID is generated and inserted with the original column values.
        '' [3.] There is the very useful case of merging remote modules to occur into an 'open' module launch that was started earlier and
        ''     due to continuously batches from multiple remote modules to be transferred concurrently, in which case the module
        ''     launches have to be merged as imported and have an accurate record of what really happened. In this case the
        ''     [StartDateTime] will not match between the remote and central module launches so the imported ModuleLaunchID must not be used.
        ''     Instead a new StatsModuleLaunch record is created with a new ModuleLaunchID but the correct AcisC5ModuleLaunch record add so
        ''     it can be found in the remote->central translation index when imported by KB copy.
        ''
        '' [4.] If the record does exist (in AcisC5ModuleLaunch table or StatsModuleLaunch table based on primary key match) then
        ''     a new row is not added for the [ModuleLaunchID, RemoteModuleLaunchID] values. The corresponding central mod launch
        ''     values are retrieved and the central ModuleLaunch row is updated.

        Private Function GetModuleRowToUpdate(ByRef oTableMap As TableMap, ByRef oOldTable As Galtarix.DBCopy.IO.IBaseTable, ByRef oNewTable As Galtarix.DBCopy.IO.IBaseTable) As Boolean
            ' Any runtime error jumps to the handler, which raises it again with the same number,
            ' source and description. The function therefore returns True only on normal
            ' completion, after it has set m_oEngine.RowAction.
            On Error GoTo GetModuleRowToUpdate_Error

            ' Rows from a non-external source, or whose ModuleLaunchID is already a 38-character
            ' GUID, are matched directly on that GUID. Only external rows with integer IDs go
            ' through the mapping logic below.
            If Not oOldTable.IsExternal Or Len(CStr(oOldTable.Value("ModuleLaunchID"))) = 38 Then
                If oNewTable.GetNewRow(GetGuidID(oOldTable, "ModuleLaunchID")) Then
                    m_oEngine.RowAction = ImportExportEngine.TransferModes.NoDuplicateFound
                Else
                    m_oEngine.RowAction = ImportExportEngine.TransferModes.UpdateDuplicates
                End If
            Else
                ' Handle the transfer accordingly
                Dim bUseRow As Boolean = False
                Dim transferMethod As ImportExportEngine.TransferModes = ImportExportEngine.TransferModes.NoDuplicateFound
                Dim strNewModuleLaunchID As String = String.Empty

                Dim strOldModuleLaunchID As String = CStr(oOldTable.Value("ModuleLaunchID"))
                Dim strRemoteStationID As String = CStr(oOldTable.Value("StationID"))
                Dim strRemoteModuleLaunchStartDate As String = CStr(oOldTable.Value("StartDateTime"))
                Dim strInProcessTID As String = GetGuidID(oOldTable, "InProcessTID")
                Dim strCompletedTID As String = GetGuidID(oOldTable, "CompletedTID")
                ' IIf evaluates both branches, which is harmless here. The chosen TID is the
                ' in-process one unless it is empty, in which case the completed one is used.
                Dim strTID As String = CStr(IIf(Len(strInProcessTID) = 0, strCompletedTID, strInProcessTID))

                'get the central module launch ID which we currently have in our KIL
                'We have to keep the remote -> central module launch ID mapping in the local table

                If Len(strInProcessTID) <> 0 And Len(strCompletedTID) <> 0 And StrComp(strInProcessTID, strCompletedTID) <> 0 Then
                    strNewModuleLaunchID = GetCentralModuleLaunchIDFromDB(oNewTable, CInt(strOldModuleLaunchID), strTID, strRemoteStationID, strRemoteModuleLaunchStartDate)

                    ' The empty string returned when no mapping exists makes such a row be
                    ' skipped with warning 4003 rather than inserted.
                    If Len(strNewModuleLaunchID) = 0 Then
                        transferMethod = ImportExportEngine.TransferModes.SkipDuplicates
                        m_oEngine.RaiseWarning(Replace(Replace(My.Resources.ResourceManager.GetString("str" & CStr(4003)), "%1", "AcisC5ModuleLaunch"), "%2", oOldTable.Value("ModuleLaunchID")))
                    Else
                        ' A mapping alone is not enough: the central ID it names must still exist
                        ' in the destination table, or the row is skipped with warning 4003 naming
                        ' StatsModuleLaunch.
                        Using oNewts As IBaseTable = oNewTable.OpenChild(oTableMap, "SELECT ModuleLaunchID FROM " & oTableMap.Name & " WHERE ModuleLaunchID=" & m_oEngine.DestinationMdb.FormatValue(oTableMap.Name, "ModuleLaunchID", strNewModuleLaunchID))
                            If oNewts.IsEOF Then
                                transferMethod = ImportExportEngine.TransferModes.SkipDuplicates
                                m_oEngine.RaiseWarning(Replace(Replace(My.Resources.ResourceManager.GetString("str" & CStr(4003)), "%1", "StatsModuleLaunch"), "%2", oOldTable.Value("ModuleLaunchID")))
                            Else
                                transferMethod = ImportExportEngine.TransferModes.UpdateDuplicates
                            End If
                        End Using
                    End If
                End If

                ' Switch on the result of the previous block
                Select Case transferMethod
                    ' If the updated or added record replaces the old one then we need to 
                    ' make a record that the old ModuleLaunchID == new ModuleLaunchID
                    Case ImportExportEngine.TransferModes.NoDuplicateFound
                        ' GetNewRow without a key starts a fresh row whose ModuleLaunchID is a new
                        ' GUID. A matching AcisC5ModuleLaunch row is written at once, so later
                        ' imports can find the remote-to-central link through
                        ' GetCentralModuleLaunchIDFromDB.
                        oNewTable.GetNewRow()
                        bUseRow = True
                        oNewTable.Value("ModuleLaunchID") = GenerateGuid()
                        Using oACT5ts As Galtarix.DBCopy.IO.IBaseTable = oNewTable.OpenChild(GetTable("AcisC5ModuleLaunch"))
                            With oACT5ts
                                .GetNewRow()
                                ' The mapping row records this object's transfer ID, not the row's
                                ' own in-process or completed TID.
                                .Value("TID") = TID
                                .Value("RemoteModuleLaunchID") = oOldTable.Value("ModuleLaunchID")
                                .Value("CentralModuleLaunchID") = oNewTable.Value("ModuleLaunchID")
                                .Value("RemoteStationID") = oOldTable.Value("StationID")
                                .Value("RemoteModuleLaunchStartDate") = oOldTable.Value("StartDateTime")
                                .Update()
                            End With
                        End Using
                        'Make sure if a module launch with a new ModuleLaunchID is generated
                        'then the remote to central module launchID mapping is saved to the table
                        strNewModuleLaunchID = oNewTable.Value("ModuleLaunchID")

                    Case ImportExportEngine.TransferModes.SkipDuplicates
                        'Data with matching unique key found in the local table.
                        'We don't need to do anything.
                        bUseRow = False

                    Case ImportExportEngine.TransferModes.UpdateDuplicates
                        ' The row is positioned on the mapped central ID. If GetNewRow reports
                        ' True, the action becomes SkipDuplicates, but the mapping is still cached
                        ' because bUseRow stays True.
                        If oNewTable.GetNewRow(strNewModuleLaunchID) Then
                            transferMethod = ImportExportEngine.TransferModes.SkipDuplicates
                        End If
                        bUseRow = True
                End Select

                If bUseRow Then
                    ' The key joins remote ID, TID, station and start date, for example
                    ' "17_{TID}_ST1_<date>". CInt requires the remote ModuleLaunchID to be an
                    ' integer string, which holds on this branch because 38-character GUIDs were
                    ' handled above.
                    m_oModLaunchIDs(BuildModuleLaunchKey(CInt(strOldModuleLaunchID), strTID, strRemoteStationID, strRemoteModuleLaunchStartDate)) = strNewModuleLaunchID
                End If
                ' SkipDuplicates reaches the engine only when no usable central row was found;
                ' otherwise the engine inserts or updates.
                m_oEngine.RowAction = transferMethod
            End If

            GetModuleRowToUpdate = True
            Exit Function
GetModuleRowToUpdate_Error:
            Err.Raise(Err.Number, Err.Source, Err.Description, Nothing, Nothing)
        End Function

        ''' <summary>
        ''' Non-external sources are matched on their existing ExternalBatchID. An external batch
        ''' always becomes a new destination row, and this method chooses its ExternalBatchID and
        ''' remembers the old-to-new pair in m_oBatchIDs for the batch module rows that follow.
        ''' </summary>
        Private Function GetBatchRowToUpdate(ByRef oTableMap As TableMap, ByRef oOldTable As Galtarix.DBCopy.IO.IBaseTable, ByRef oNewTable As Galtarix.DBCopy.IO.IBaseTable) As Boolean
            If Not oOldTable.IsExternal Then
                If oNewTable.GetNewRow(oOldTable.Value("ExternalBatchID")) Then
                    m_oEngine.RowAction = ImportExportEngine.TransferModes.NoDuplicateFound
                Else
                    m_oEngine.RowAction = ImportExportEngine.TransferModes.UpdateDuplicates
                End If
                GetBatchRowToUpdate = True
            Else
                Dim strNewBatchID As String = String.Empty
                Dim strErr As String

                oNewTable.GetNewRow()
                m_oEngine.RowAction = ImportExportEngine.TransferModes.NoDuplicateFound
                GetBatchRowToUpdate = True

                ' Order of choice: a caller's NewBatchID; then, when TID is non-empty, the one
                ' SBatchID recorded in AcisC5Batch for this row's BatchTID; then the next value
                ' from the KGlobal counter. With NewBatchID zero and TID empty, an empty string is
                ' written as the ID.
                If NewBatchID <> 0 Then
                    strNewBatchID = CStr(NewBatchID)
                ElseIf Len(TID) Then
                    'New batch ID not supplied, check if there is another batch from the 
                    'same site.  If not, generate a new external batch ID
                    Using oKLBt As Galtarix.DBCopy.IO.IBaseTable = oNewTable.OpenChild(GetTable("AcisC5Batch"), "SELECT SBatchID FROM AcisC5Batch WHERE AcisC5Batch.TID='" & Replace(GetGuidID(oOldTable, "BatchTID"), "'", "''") & "'")
                        If Not oKLBt.IsEOF Then
                            strNewBatchID = CStr(oKLBt.Value("SBatchID"))
                            oKLBt.MoveNext()
                            ' A second AcisC5Batch row for the same BatchTID makes the choice
                            ' ambiguous, so error 2028 is raised with site, BatchTID and
                            ' ExternalBatchID.
                            If Not oKLBt.IsEOF Then
                                strNewBatchID = ""
                                strErr = My.Resources.ResourceManager.GetString("str" & CStr(2028))
                                strErr = Replace(strErr, "%1", CStr(CSiteID))
                                strErr = Replace(strErr, "%2", GetGuidID(oOldTable, "BatchTID"))
                                strErr = Replace(strErr, "%3", CStr(oOldTable.Value("ExternalBatchID")))
                                Err.Raise(2028, "", strErr)
                            End If
                        End If
                    End Using

                    If Len(strNewBatchID) = 0 Then
                        strNewBatchID = CStr(getNextManualIDValue(oNewTable, GetTable("KGlobal").Name, "NextExternalBatchID"))
                    End If
                End If

                'Save the old ExternalBatchID
                m_oBatchIDs(oOldTable.Value("ExternalBatchID") & "") = strNewBatchID
                oNewTable.Value("ExternalBatchID") = strNewBatchID
            End If
        End Function

        ''' <summary>
        ''' Reads the counter column from the first row of the named table, returns it and stores
        ''' the value plus one. With lExtValue positive: if the counter is larger, lExtValue is
        ''' returned and nothing is stored (counter 10, ext 7 gives 7 and the counter stays 10);
        ''' otherwise lExtValue is returned and lExtValue + 1 is stored (counter 5, ext 7 gives 7
        ''' and stores 8).
        ''' </summary>
        Private Function getNextManualIDValue(ByRef oNewTable As Galtarix.DBCopy.IO.IBaseTable, ByRef strTable As String, ByRef strField As String, Optional ByRef lExtValue As Integer = 0) As Integer

            Using ts As IBaseTable = oNewTable.OpenChild(GetTable(strTable), "SELECT * FROM " & strTable)
                getNextManualIDValue = CInt(ts.Value(strField))
                If lExtValue > 0 Then
                    If getNextManualIDValue > lExtValue Then
                        ' we have a 'better' id value.
                        getNextManualIDValue = lExtValue
                        Exit Function
                    End If
                    getNextManualIDValue = lExtValue

                End If
                ts.Value(strField) = getNextManualIDValue + 1
                ts.Update()
            End Using
        End Function

        ''' <summary>
        ''' First copies the source value: columns whose ColumnType equals the value cast from 12 go
        ''' through CopyDateColumn, ErrorText is cut to the column size, and everything else is
        ''' copied as is. It can then overwrite that value with the caller's fields.
        ''' </summary>
        Private Sub CopyAcisStatsColumn(ByRef oOldTable As Galtarix.DBCopy.IO.IBaseTable, ByRef oNewTable As Galtarix.DBCopy.IO.IBaseTable, ByRef oColumn As ColumnMap)
            If oColumn.ColumnType = CType(12, Galtarix.IKdoLib.KfxDataType) Then
                CopyDateColumn(oOldTable, oNewTable, oColumn)
            Else
                Select Case oColumn.Name
                    Case "ErrorText"
                        oNewTable.ColumnValue(oColumn) = Left(oOldTable.ColumnValue(oColumn), oColumn.ColumnSize)
                    Case Else
                        oNewTable.ColumnValue(oColumn) = oOldTable.ColumnValue(oColumn)
                End Select
            End If

            ' The override applies only to rows that are not orphaned and still have no
            ' EndDateTime, and only when a ProcessID was supplied.
            If ProcessID <> 0 Then
                If oOldTable.Value("Orphaned") = 0 And Len(CStr(oOldTable.Value("EndDateTime"))) = 0 Then
                    If Len(m_strModuleUniqueID) = 0 Then
                        ' The process's UniqueID and Name are fetched once and cached in the
                        ' private fields for all later rows.
                        Using oSITs As IBaseTable = oNewTable.OpenChild(GetTable("Processes"), "SELECT UniqueID, Name FROM PROCESSES WHERE ProcessID=" & ProcessID)
                            m_strModuleUniqueID = oSITs.Value("UniqueID")
                            m_strModuleName = oSITs.Value("Name")
                        End Using

                        BatchModuleID = oNewTable.Value("BatchModuleID")
                    End If
                    ' A caller that named the module itself skips the lookup; the BatchModuleID is taken all the same.
                    If Len(BatchModuleID) = 0 Then BatchModuleID = oNewTable.Value("BatchModuleID")

                    Select Case oColumn.Name
                        Case "EndDateTime"
                            oNewTable.ColumnValue(oColumn) = EndDateTime
                        Case "ModuleName"
                            oNewTable.ColumnValue(oColumn) = m_strModuleName
                        Case "ModuleCloseUniqueID"
                            oNewTable.ColumnValue(oColumn) = m_strModuleUniqueID
                        Case "BatchStatus"
                            oNewTable.ColumnValue(oColumn) = State
                        Case "ErrorCode"
                            oNewTable.ColumnValue(oColumn) = ErrorCode
                        Case "ErrorText"
                            ' Truncated to the column size, as the copied ErrorText is above.
                            oNewTable.ColumnValue(oColumn) = Left(ErrorText, oColumn.ColumnSize)
                        Case "BatchDescription"
                            oNewTable.ColumnValue(oColumn) = BatchDescription
                        Case "Priority"
                            oNewTable.ColumnValue(oColumn) = Priority
                        Case "ExpectedPages"
                            oNewTable.ColumnValue(oColumn) = ExpectedPages
                        Case "ExpectedDocs"
                            oNewTable.ColumnValue(oColumn) = ExpectedDocs
                        Case "PagesPerDocument"
                            oNewTable.ColumnValue(oColumn) = PagesPerDocument
                    End Select
                End If
            End If
        End Sub

        ''' <summary>
        ''' Outside a database-to-database copy the transfer ID column is not written at all by this
        ''' routine.
        ''' </summary>
        Private Sub CopyTransferIdColumn(ByRef oOldTable As Galtarix.DBCopy.IO.IBaseTable, ByRef oNewTable As Galtarix.DBCopy.IO.IBaseTable, ByRef oColumn As ColumnMap)
            If IsCopyFromDbToDb(oOldTable, oNewTable) Then
                oNewTable.ColumnValue(oColumn) = GetGuidID(oOldTable, oColumn.Name)
            End If
        End Sub

        ''' <summary>
        ''' Date strings are shifted only when non-empty and the source schema version is at least
        ''' 2. They go to UTC when the destination is external, otherwise to local time when the
        ''' source is external, and stay unchanged between two databases. CStr formats the converted
        ''' Date in the current culture.
        ''' </summary>
        Private Sub CopyDateColumn(ByRef oOldTable As Galtarix.DBCopy.IO.IBaseTable, ByRef oNewTable As Galtarix.DBCopy.IO.IBaseTable, ByRef oColumn As ColumnMap)
            Dim strDate As String

            strDate = oOldTable.ColumnValue(oColumn)
            If Len(strDate) > 0 And m_oEngine.OldSchemaVersion >= 2 Then
                If oNewTable.IsExternal Then
                    strDate = CStr(CDate(strDate).ToUniversalTime)
                ElseIf oOldTable.IsExternal Then 'Should not be needed, but add anyway
                    strDate = CStr(CDate(strDate).ToLocalTime)
                End If
            End If
            oNewTable.ColumnValue(oColumn) = strDate
        End Sub

        ''' <summary>
        ''' The in-memory map filled by GetModuleRowToUpdate is checked first. A missing entry, or a
        ''' cached empty string, falls through to the database lookup.
        ''' </summary>
        Private Function GetCentralModuleLaunchID(ByVal oNewTable As Galtarix.DBCopy.IO.IBaseTable, ByVal lRemoteID As Integer, ByVal strModuleLaunchTID As String,
                                                    ByVal strRemoteStationID As String, ByVal strStartDate As String) As String
            Dim strCentralID As String = String.Empty
            Dim strModLaunchKey As String = BuildModuleLaunchKey(lRemoteID, strModuleLaunchTID, strRemoteStationID, strStartDate)

            If m_oModLaunchIDs.ContainsKey(strModLaunchKey) Then
                strCentralID = m_oModLaunchIDs.Item(strModLaunchKey)
            End If

            If Len(strCentralID) > 0 Then
                Return strCentralID
            Else
                Return GetCentralModuleLaunchIDFromDB(oNewTable, lRemoteID, strModuleLaunchTID, strRemoteStationID, strStartDate)
            End If
        End Function

        ''' <summary>
        ''' With both start date and station known, it looks for an exact match on TID, remote ID,
        ''' station and start date. Otherwise, or when nothing matches, it falls back to TID plus
        ''' remote ID in QueryOldModuleLaunchRecord. An empty string means no central launch could
        ''' be found.
        ''' </summary>
        Private Function GetCentralModuleLaunchIDFromDB(ByVal oNewTable As Galtarix.DBCopy.IO.IBaseTable, ByVal lRemoteID As Integer, ByVal strModuleLaunchTID As String,
                                                    ByVal strRemoteStationID As String, ByVal strStartDate As String) As String
            Dim oV5TableMap As TableMap = GetTable("AcisC5ModuleLaunch")
            Dim strSql As String
            Dim strErr As String
            Dim strCentralID As String


            If Len(strStartDate) > 0 And Len(strRemoteStationID) > 0 Then
                strSql = "SELECT CentralModuleLaunchID FROM AcisC5ModuleLaunch WHERE TID='" & Replace(strModuleLaunchTID, "'", "''")
                strSql = strSql & "' AND RemoteModuleLaunchID=" & CStr(lRemoteID)
                ' Station and date literals are formatted through the destination database, while
                ' the TID literal is quoted by doubling single quotes.
                strSql = strSql & " AND RemoteStationID=" & FormatValue(oV5TableMap.Columns("RemoteStationID"), strRemoteStationID)
                strSql = strSql & " AND RemoteModuleLaunchStartDate=" & FormatValue(oV5TableMap.Columns("RemoteModuleLaunchStartDate"), strStartDate)
            Else
                Return QueryOldModuleLaunchRecord(strModuleLaunchTID, lRemoteID, oV5TableMap, oNewTable)
            End If

            Using oModLaunchTs As Galtarix.DBCopy.IO.IBaseTable = oNewTable.OpenChild(oV5TableMap, strSql)
                If Not oModLaunchTs.IsEOF Then
                    strCentralID = CStr(oModLaunchTs.Value("CentralModuleLaunchID"))
                    oModLaunchTs.MoveNext()
                    ' More than one mapping for the same key is ambiguous and raises error 2027
                    ' naming site, TID and remote ID.
                    If Not oModLaunchTs.IsEOF Then
                        strErr = My.Resources.ResourceManager.GetString("str" & CStr(2027))
                        strErr = Replace(strErr, "%1", CStr(CSiteID))
                        strErr = Replace(strErr, "%2", strModuleLaunchTID)
                        strErr = Replace(strErr, "%3", CStr(lRemoteID))
                        Err.Raise(2027, "", strErr)
                    End If
                Else
                    Return QueryOldModuleLaunchRecord(strModuleLaunchTID, lRemoteID, oV5TableMap, oNewTable)
                End If
            End Using

            Return strCentralID
        End Function

        ''' <summary>
        ''' Looser lookup on TID and remote ID only. It returns the single central ID, raises error
        ''' 2027 on duplicates, or returns an empty string after raising warning 2029 when no row
        ''' exists.
        ''' </summary>
        Private Function QueryOldModuleLaunchRecord(strModuleLaunchTID As String, lRemoteID As Integer, oV5TableMap As TableMap, ByVal oNewTable As Galtarix.DBCopy.IO.IBaseTable) As String
            Dim strSql, strCentralID, strErr As String
            strSql = "SELECT CentralModuleLaunchID FROM AcisC5ModuleLaunch WHERE AcisC5ModuleLaunch.TID='" & Replace(strModuleLaunchTID, "'", "''")
            strSql = strSql & "' AND AcisC5ModuleLaunch.RemoteModuleLaunchID=" & CStr(lRemoteID)

            Using oModLaunchTs As Galtarix.DBCopy.IO.IBaseTable = oNewTable.OpenChild(oV5TableMap, strSql)
                If Not oModLaunchTs.IsEOF Then
                    strCentralID = CStr(oModLaunchTs.Value("CentralModuleLaunchID"))
                    oModLaunchTs.MoveNext()
                    If Not oModLaunchTs.IsEOF Then
                        strErr = My.Resources.ResourceManager.GetString("str" & CStr(2027))
                        strErr = Replace(strErr, "%1", CStr(CSiteID))
                        strErr = Replace(strErr, "%2", strModuleLaunchTID)
                        strErr = Replace(strErr, "%3", CStr(lRemoteID))
                        Err.Raise(2027, "", strErr)
                    End If
                Else
                    'There is no way to find the old module launch ID
                    strCentralID = ""
                    m_oEngine.RaiseWarning(My.Resources.ResourceManager.GetString("str" & CStr(2029)))
                End If
            End Using
            Return strCentralID
        End Function

        ''' <summary>
        ''' Joins the four parts with underscores, for example 17, "{TID}", "ST1" and a start date
        ''' give "17_{TID}_ST1_&lt;date&gt;". The same inputs always give the same cache key.
        ''' </summary>
        Private Function BuildModuleLaunchKey(ByVal lRemoteID As Integer, ByVal strModuleLaunchTID As String, ByVal strRemoteStationID As String, ByVal strStartDate As String) As String
            Return CStr(lRemoteID) & "_" & strModuleLaunchTID & "_" & strRemoteStationID & "_" & strStartDate
        End Function

        ''' <summary>
        ''' Normalizes a column value to the 38-character braced GUID form. An empty value gives a
        ''' new GUID when bGenerate is set, otherwise an empty string. A 38-character value is
        ''' returned unchanged, and a parseable GUID is reformatted with braces. Anything else must
        ''' be an integer, which is zero-padded to 8 hex digits, so 255 gives
        ''' "{000000FF-0000-0000-0000-000000000000}".
        ''' </summary>
        Private Function GetGuidID(ByRef oTable As Galtarix.DBCopy.IO.IBaseTable, ByRef strColumn As String, Optional ByRef bGenerate As Boolean = False) As String
            Dim oValue As Object
            Dim g As Guid

            oValue = oTable.Value(strColumn)

            If Len(oValue) = 0 And bGenerate Then
                Return GenerateGuid()
            ElseIf oTable.ColumnValueIsNull(oTable.TableMap.Columns(strColumn)) Or Len(oValue) = 0 Then
                Return String.Empty
            ElseIf Len(oValue) = 38 Then
                Return CStr(oValue)
            ElseIf Guid.TryParse(CStr(oValue), g) Then
                Return g.ToString("B")
            Else
                Return "{" & Right("00000000" & Hex(CInt(oValue)), 8) & "-0000-0000-0000-000000000000}"
            End If
        End Function

        ''' <summary>
        ''' Formats a literal for SQL against the destination database using the column's own table
        ''' and name. It serves the station and start date filters in
        ''' GetCentralModuleLaunchIDFromDB.
        ''' </summary>
        Private Function FormatValue(oColumn As ColumnMap, strValue As String) As String
            Return m_oEngine.Translator.DestinationDatabase.FormatValue(oColumn.Table, oColumn.Name, strValue)
        End Function

    End Class

End Namespace
