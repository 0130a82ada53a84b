' Decides, column by column, how batch-definition and batch tables are copied from an old store
' into a new one, and holds version-conversion helpers for the same class. FilterRoutine first
' handles the published batch-definition and batch ID columns from the engine's destination IDs.
' It then builds a "Table.Column" key and sends the column to a dedicated routine, a direct copy
' or a skip, and raises an error for any name it does not know. Primary-key values pass through
' the engine's Translator so that later foreign keys can be mapped from old IDs to new ones. The
' conversion helpers rebuild ProcessReplaces and BatchQueue rows and run a stored procedure,
' tracking the current table and row on m_oCallStack.
Option Compare Text

Imports Galtarix.DBCopy.Schema
Imports Galtarix.DBCopy.CustomRoutines
Imports Galtarix.DBCopy.IO
Imports DocProcs
Imports Galtarix.ImageProcessing
Imports EncryptDecrypt
Imports DBCustomRoutinesIfaces

Namespace CustomRoutines

    Partial Friend Class BatchRoutines
        Implements IBaseRoutines, IDisposable

        ''' <summary>Main function that routes copying of batch columns to specific routines.</summary>
        ''' <remarks></remarks>
        Public Sub FilterRoutine(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As ColumnMap) Implements IBaseRoutines.FilterRoutine
            ' Both ID columns are tested before any name match, so they never reach the Select
            ' Case; for an external destination the column is left unset and the routine still
            ' returns.
            If oColumn.IsPubBatchDefIdColumn Then
                ' inherit the batch def id
                If Not oNewTable.IsExternal Then
                    oNewTable.ColumnValue(oColumn) = m_oEngine.DestPubBatchDefID
                End If
                Exit Sub
            ElseIf oColumn.IsBatchIdColumn() Then
                ' inherit the batch id 
                If Not oNewTable.IsExternal Then
                    oNewTable.ColumnValue(oColumn) = m_oEngine.DestBatchID
                End If
                Exit Sub
            End If

            ' The key uses the internal TableMap.Name, not ExtName: table "Processes" with column
            ' "Before" gives "Processes.Before". Because Option Compare Text is set, the Select
            ' Case below matches case-insensitively, so "processes.before" hits the same branch.
            Dim strColumnFullName As String = oOldTable.TableMap.Name & "." & oColumn.Name

            Select Case strColumnFullName
                Case "Processes.Before", "Processes.After"
                    CopyProcessOrderColumn(oOldTable, oNewTable, oColumn)
                Case "Processes.UniqueID"
                    CopyProcessUniqueID(oOldTable, oNewTable, oColumn)
                Case "Queue.ProcessID", "BatchQueue.ProcessID", "AsnWorkflowAgent.ProcessID", _
                     "Queue.ExceptionID", "BatchQueue.ExceptionID", _
                     "BatchDef.ForwardErrorsProcessID", "BatchDef.SortStartProcessID", "BatchDef.FolderCreationStartProcessID", _
                     "BatchStatistics.ProcessID"
                    CopyQueueProcessID(oOldTable, oNewTable, oColumn)
                Case "Batch.NextSiteProcessID", "BatchDefQueue.ProcessID"
                    CopyTranslatedOriginalProcessID(oOldTable, oNewTable, oColumn)
                Case "FieldDef.Dictionary"
                    CopyDictionary(oOldTable, oNewTable, oColumn)
                Case "DocumentDef.FTDictionary"
                    CopyDictionary(oOldTable, oNewTable, oColumn)
                Case "DocumentDef.PDFDictionary"
                    CopyDictionary(oOldTable, oNewTable, oColumn)
                Case "Script.Num"
                    CopyScriptNum(oOldTable, oNewTable, oColumn)
                Case "BatchDef_DocDef.DocDefID"
                    CopyBatchDef_DocDefID(oOldTable, oNewTable, oColumn)
                Case "BatchDef_FolderDef.FolderDefID"
                    CopyBatchDef_FolderDefID(oOldTable, oNewTable, oColumn)
                Case "PDFProperty.DocDefID"
                    CopyPDFPropertyDocDefID(oOldTable, oNewTable, oColumn)
                Case "ReleaseSetup.DocDefID"
                    CopyReleaseSetupDocDefID(oOldTable, oNewTable, oColumn)
                Case "ReleaseSetup.RelSetupID"
                    ' The old key is copied only when the column is a primary key and the engine
                    ' copies keys; otherwise the destination keeps the value it generated. The old
                    ' key is then recorded first, and the new key is paired with it, so foreign
                    ' RelSetupID columns in other tables can be translated.
                    If oColumn.PrimaryKey And m_oEngine.CopyPrimaryKeys Then
                        oNewTable.ColumnValue(oColumn) = oOldTable.ColumnValue(oColumn)
                    End If
                    If Not oOldTable.IsExternal Then
                        Call m_oEngine.Translator.SaveOldPrimaryKey(oNewTable.TableMap, oColumn, oOldTable.ColumnValue(oColumn))
                    End If

                    ' For an external destination the old value is written straight through and no
                    ' new-key mapping is stored.
                    If oNewTable.IsExternal Then
                        oNewTable.ColumnValue(oColumn) = oOldTable.ColumnValue(oColumn)
                    Else
                        Call m_oEngine.Translator.SaveNewPrimaryKey(oNewTable.TableMap, oColumn, _
                                    oNewTable.ColumnValue(oColumn), oOldTable.ColumnValue(oColumn))
                    End If
                Case "ReleaseSetup.UserName", "ReleaseSetup.Password"
                    ' Sources below version 29 hold these fields in a form that
                    ' CopyReleaseSetupEncryptedField must convert; from 29 on they are copied
                    ' unchanged.
                    If m_oEngine.OldDbVersion < 29 Then
                        CopyReleaseSetupEncryptedField(oOldTable, oNewTable, oColumn)
                    Else
                        m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                    End If
                Case "ReleaseScript.Name"
                    CopyReleaseScriptName(oOldTable, oNewTable, oColumn)
                Case "FormDef.FormDefID"
                    CopySampleImages(oOldTable, oNewTable, oColumn)
                Case "FormDef.SamplePagePubNum"
                    CopySamplePagePubNum(oOldTable, oNewTable, oColumn)
                Case "FormDef.NewSamplePages"
                    CopyNewSamplePages(oOldTable, oNewTable, oColumn)
                Case "BatchDef.BatchDefID"
                    CopyBatchDefID(oOldTable, oNewTable, oColumn)
                Case "BatchDef.ExternalBatchDefID"
                    CopyExternalBatchDefID(oOldTable, oNewTable, oColumn)
                Case "BatchDef.PublishedBatchDefID"
                    ' Only an external destination receives this value; a database destination
                    ' keeps whatever the new row already has.
                    If oNewTable.IsExternal Then
                        oNewTable.ColumnValue(oColumn) = oOldTable.ColumnValue(oColumn)
                    End If
                Case "BatchDef.LastPublished"
                    CopyLastPublished(oOldTable, oNewTable, oColumn)
                Case "BatchDef.RelVersion"
                    CopyRelVersion(oOldTable, oNewTable, oColumn)
                Case "BatchDef.ImageDir"
                    CopyImageDir(oOldTable, oNewTable, oColumn)
                Case "BatchDef.OriginalBatchDefID"
                    ' A non-zero m_lOriginalBatchDefID takes precedence; zero means none is set,
                    ' so the old row's value is kept.
                    If m_lOriginalBatchDefID <> 0 Then
                        oNewTable.ColumnValue(oColumn) = m_lOriginalBatchDefID
                    Else
                        oNewTable.ColumnValue(oColumn) = oOldTable.ColumnValue(oColumn)
                    End If
                Case "BatchDef.DownloadedVersion", "BatchDef.CentralSiteImageDir"
                    If Not oNewTable.IsExternal And Not oOldTable.IsExternal Then
                        oNewTable.ColumnValue(oColumn) = oOldTable.ColumnValue(oColumn)
                    End If
                Case "BatchDefID.OriginalBatchDefID"
                    ' Written only for an external destination, even when m_lOriginalBatchDefID is
                    ' zero.
                    If oNewTable.IsExternal Then
                        oNewTable.ColumnValue(oColumn) = m_lOriginalBatchDefID
                    End If
                Case "Batch.BatchDefID"
                    ' The value is copied as-is and then registered as a new key of the table
                    ' named by TranslateTable, pairing the new value with the old one for later
                    ' lookups.
                    m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                    If Not oNewTable.IsExternal Then
                        Call m_oEngine.Translator.SaveNewPrimaryKey(GetTable(oColumn.TranslateTable), oColumn, oNewTable.ColumnValue(oColumn), oOldTable.ColumnValue(oColumn))
                    End If
                Case "Batch.QueueID"
                    CopyQueueID(oOldTable, oNewTable, oColumn)
                Case "Batch.ImageDir"
                    CopyImageDir(oOldTable, oNewTable, oColumn)
                ' Counter columns go to CacheStatistics instead of being written directly.
                Case "Batch.PagesScanned", "Batch.PagesDeleted", "Batch.DocumentsCreated", "Batch.DocumentsDeleted", "Batch.ChangedFormTypes", "Batch.PagesReplaced"
                    CacheStatistics(oOldTable, oNewTable, oColumn)
                Case "Batch.Priority"
                    CopyBatchPriority(oOldTable, oNewTable, oColumn)
                Case "BatchTotal.IndexFieldID"
                    CopyBatchTotalIndexField(oOldTable, oNewTable, oColumn)
                ' Intentionally left alone, so the destination keeps its own value.
                Case "BatchTotal.DocDefID"
                    ' nothing to do.
                Case "BatchDocument.Completed", "BatchDocument.ManualKeystrokes", "BatchDocument.OcrKeyStrokes", _
                "BatchDocument.IcrKeyStrokes", "BatchDocument.OmrKeyStrokes", "BatchDocument.BarKeyStrokes"
                    CacheStatistics(oOldTable, oNewTable, oColumn)
                Case "BatchDocument.UniqueID"
                    CheckDocID(oOldTable, oNewTable, oColumn)
                Case "BatchDocument.FolderID"
                    CopyParentFolderID(oOldTable, oNewTable, oColumn)
                Case "BatchDocument.BatchDocGUID"
                    CopyBatchDocGUID(oOldTable, oNewTable, oColumn)
                Case "BatchFolder.ParentFolderID"
                    CopyParentFolderID(oOldTable, oNewTable, oColumn)
                Case "BatchPage.Completed"
                    CacheStatistics(oOldTable, oNewTable, oColumn)
                Case "BatchPage.Extension"
                    m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                Case "BatchPage.PageID"
                    If oNewTable.IsExternal Then
                        m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                    End If
                Case "BatchField.RowNumber"
                    If Not oOldTable.IsExternal And Not oNewTable.IsExternal Then
                        m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                    End If
                Case "BatchField.Valid", "UserField.Valid"
                    ' do nothing, BL don't have this column since version 30,
                    ' batch has and it is NOT NULL
                    Exit Sub
                Case "BatchField.UserChanged", "UserField.UserChanged"
                    If oNewTable.IsExternal Then
                        ' For an external destination an empty or null old value leaves the column
                        ' untouched; a database destination always gets the copy.
                        If Not String.IsNullOrEmpty(oOldTable.ColumnValue(oColumn)) Then
                            m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                        End If
                    Else
                        m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                    End If
                Case "AbbyyRecogOpt.SpellCheckFlag"
                    CopyAbbyyMarkFlag(oOldTable, oNewTable, oColumn)
                Case "AbbyyRecogOpt.OutputResolution"
                    CopyAbbyyOutputResolution(oOldTable, oNewTable, oColumn)
                Case "AbbyyRecogOpt.ExportFormat"
                    CopyAbbyyExportFormat(oOldTable, oNewTable, oColumn)
                Case "AbbyyRecogOpt.JPEGQuality"
                    ' Only an upgrade (old version below new) converts the quality into
                    ' image-compression settings; equal versions, or an old version above the new
                    ' one, copy the column directly. The converter receives the two tables but not
                    ' the column.
                    If m_oEngine.OldDbVersion < m_oEngine.NewDbVersion Then
                        ConvertJpeqQualityToImageCompress(oOldTable, oNewTable)
                    Else
                        m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                    End If
                Case "AutoDocSep_IDOpt.GaltarixID", "ColorImgProcOpt.GaltarixID", "ImgProcOpt.GaltarixID", _
                "RecogOpt.GaltarixID", "ReleaseScript.GaltarixID", "ImgCompressOpt.GaltarixID"
                    ' Copied only when the source is a database; from an external source the
                    ' destination value is not set here.
                    If Not oOldTable.IsExternal Then
                        oNewTable.ColumnValue(oColumn) = oOldTable.ColumnValue(oColumn)
                    End If
                Case "RecogOpt.ImgCompressOptID"
                    ' Sources below version 28 have no such column, so its value comes from
                    ' resource 6024 passed through the Translator rather than from the old row.
                    If m_oEngine.OldDbVersion < 28 Then
                        oNewTable.ColumnValue(oColumn) = m_oEngine.Translator.TranslateValue(oColumn, GetResource(6024), False)
                    Else
                        m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                    End If
                Case "DatabaseVars.VersionNumber"
                    ' copy here, because copy value will be leaved if version are the same
                    If oOldTable.IsExternal Or oNewTable.IsExternal Or m_oEngine.OldDbVersion = m_oEngine.NewDbVersion Then
                        oNewTable.ColumnValue(oColumn) = oOldTable.ColumnValue(oColumn)
                    End If
                Case "BatchQueue.QueueID"
                    CopyQueueID(oOldTable, oNewTable, oColumn)
                Case "BatchCustomProperty.RelSetupID", "BatchDocumentPartialRel.RelSetupID"
                    ' The conversion path casts both tables to DaoTable, so on that path they must
                    ' be DaoTable instances or the cast throws.
                    If IsConversion(oOldTable, oNewTable) Then
                        ConvertRelSetupID(DirectCast(oOldTable, DaoTable), DirectCast(oNewTable, DaoTable))
                    Else
                        m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                    End If
                Case Else
                    ' Any unlisted column is an error, reported with the external names in
                    ' parentheses, e.g. "(Table.Column)".
                    RaiseError(DbXmlConverter.KfxAcXmlErr.eInvalidTable, _
                               "(" & oOldTable.TableMap.ExtName & "." & oColumn.ExtName & ")")
            End Select
        End Sub

        ''' <summary>Checks whether we are converting to the next version of database</summary>
        Private Function IsConversion(ByVal oOldTable As IBaseTable, ByVal oNewTable As IBaseTable) As Boolean
            ' When versions match, this counts as a conversion only for version 30 with
            ' IsConverting set, service pack 10010 or higher, and a database-to-database copy.
            If m_oEngine.OldDbVersion = m_oEngine.NewDbVersion Then
                Return (m_oEngine.NewDbVersion = 30 AndAlso (m_oEngine.IsConverting _
                      And m_oEngine.NewServicePackNum >= 10010 And IsCopyFromDbToDb(oOldTable, oNewTable)))
            End If

            ' Otherwise it requires an upgrade, a database-to-database copy and an old version
            ' above 7. Old 29 to new 30 gives True; old 7 to new 30 gives False. The
            ' non-short-circuit And evaluates IsCopyFromDbToDb in every case.
            Return (m_oEngine.OldDbVersion < m_oEngine.NewDbVersion) And IsCopyFromDbToDb(oOldTable, oNewTable) _
                        And (m_oEngine.OldDbVersion > 7)
        End Function

        ''' <summary>Checks whether table was moved through the DB versions.</summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function IsMove(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable) As Boolean
            ' Delegates to IsDatabaseMove, passing the engine so the version data it holds is
            ' available.
            Return IsDatabaseMove(m_oEngine, oOldTable, oNewTable)
        End Function

        ''' <summary>
        ''' Convert Processes table from version 7 to 10
        ''' </summary>
        ''' <param name="oOldParent">Parent of old table</param>
        ''' <param name="oNewParent">Parent of new table</param>
        ''' <param name="lOldVer">DB version number of the old database (omitted)</param>
        ''' <param name="lNewVer">DB version number of the new database</param>
        ''' <remarks></remarks>
        Private Sub ConvertProcess(ByRef oOldParent As IBaseTable, ByRef oNewParent As DaoTable, _
                                   ByRef lOldVer As Integer, ByRef lNewVer As Integer)
            ' Only a version-7 source imports anything; lNewVer is not used.
            If lOldVer = g_iVersion7 Then ' it imports only processes with BatchDefID=0
                ImportProcess(oOldParent, oNewParent)
            End If
        End Sub
        
        ''' <summary>
        ''' Convert ProcessReplaces table from version 7 to 8. In new DB are added
        ''' rows with ProcessID 1..7
        ''' </summary>
        ''' <param name="oOldParent">Parent of old table</param>
        ''' <param name="oNewParent">Parent of new table</param>
        ''' <param name="lOldVer">DB version number of the old database (omitted)</param>
        ''' <param name="lNewVer">DB version number of the new database</param>
        ''' <remarks></remarks>
        Private Sub ConvertProcessReplaces(ByVal oOldParent As IBaseTable, ByVal oNewParent As IBaseTable, _
                                           ByRef lOldVer As Integer, ByRef lNewVer As Integer)
            ' Only a version-7 source triggers this; the rows are fixed pairs and nothing is read
            ' from oOldParent.
            If lOldVer = 7 Then ' only in version 7
                m_oCallStack.EnterTable("ProcessReplaces")
                Using oNewTable As IBaseTable = oNewParent.OpenChild(GetTable("ProcessReplaces"))
                    ' Starts at 1, and AddReplaces advances it through ByRef, so the call stack
                    ' reports rows 1 to 10 for the ten pairs.
                    Dim Count As Integer = 1

                    ' Each call adds one (ProcessID, FunctionID) pair. Process IDs run 1 to 7, and
                    ' process 3 gets four functions (5, 13, 6, 7).
                    AddReplaces(Count, oNewTable, 1, 2)
                    AddReplaces(Count, oNewTable, 2, 4)
                    AddReplaces(Count, oNewTable, 3, 5)
                    AddReplaces(Count, oNewTable, 3, 13)
                    AddReplaces(Count, oNewTable, 3, 6)
                    AddReplaces(Count, oNewTable, 3, 7)
                    AddReplaces(Count, oNewTable, 4, 8)
                    AddReplaces(Count, oNewTable, 5, 9)
                    AddReplaces(Count, oNewTable, 6, 10)
                    AddReplaces(Count, oNewTable, 7, 11)
                End Using ' dispose the table
                ' Balances EnterTable and runs after the Using block has disposed the table; an
                ' exception inside the block skips it.
                m_oCallStack.ExitTable()
            End If
        End Sub

        ''' <summary>
        ''' Add replaces rows to the table.
        ''' </summary>
        ''' <param name="lCount">Row number - will be incremented.</param>
        ''' <param name="oNewTable">Table to add rows</param>
        ''' <param name="lProcessID">ProcessID value to store</param>
        ''' <param name="lFunctionID">FunctionID value to store</param>
        ''' <remarks></remarks>
        Private Sub AddReplaces(ByRef lCount As Integer, ByRef oNewTable As IBaseTable, _
                                  ByRef lProcessID As Integer, ByRef lFunctionID As Integer)
            ' The row number is set before the new row is created so any failure while writing
            ' reports this row.
            m_oCallStack.Row = lCount
            oNewTable.GetNewRow()
            oNewTable.Value("ProcessID") = lProcessID
            oNewTable.Value("FunctionID") = lFunctionID
            oNewTable.Update()
            ' Incrementing the caller's counter here keeps row numbers consecutive across
            ' successive calls.
            lCount += 1
        End Sub

        ''' <summary>
        ''' Update processes which run agent SP_RunAgentAsProc
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub ConvertFromStoredProc(ByRef oTableMap As TableMap, ByRef strCommand As String)
            ' Runs only when the source predates the table map's DBVersion. It executes the stored
            ' procedure named by strCommand with a single PublishedBatchDefID parameter set to the
            ' destination's published batch-definition ID.
            If m_oEngine.OldDbVersion < oTableMap.DBVersion Then
                Using oCommand As New KcCommand(m_oEngine.DestinationMdb.GetNewCommand(strCommand, Galtarix.IKdoLib.CommandType.KFCOMMANDTYPE_STOREDPROC))
                    Using oKdoParam As New KcParameter(oCommand.AddParameter("PublishedBatchDefID", m_oEngine.DestPubBatchDefID, 0, 0))
                        oCommand.Execute(True)
                    End Using
                End Using
            End If
        End Sub

        ''' <summary>
        ''' Convert BatchQueue table from version 7 to 8. In new DB exists indexID column.
        ''' It is filled as follows:
        '''     QueueID_1 = IdxID_1, QueueID_2 = IdxID_2 ...
        ''' IdxID inherited with BatchDefID
        ''' SETTING DESTINATION BATCHDEFID MUST BE CALLED BEFORE CopyFields OTHERWISE
        ''' batchDefID will not be copied. (properties order = 2)
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub ConvertBatchQueue(ByVal oOldParent As IBaseTable, ByVal oNewParent As IBaseTable)
            ' Both tables are opened from the same BatchQueue map. Per old row, only the automatic
            ' columns and BatchDefID are copied, then the row is saved and the source advances.
            m_oCallStack.EnterTable("BatchQueue")
            Dim oTableMap As TableMap = GetTable("BatchQueue")
            Using oOldTable As IBaseTable = oOldParent.OpenChild(oTableMap)
                Using oNewTable As IBaseTable = oNewParent.OpenChild(oTableMap)
                    ' Existing destination rows in the batch scope chosen by AddBatchWhere are
                    ' deleted first, so running the conversion again does not duplicate rows.
                    Dim strDelete As String = "DELETE From BatchQueue" & m_oEngine.AddBatchWhere(False, oTableMap, _
                                                ImportExportEngine.tagSourceOrDest.eDestTable, "", Nothing, Nothing)
                    m_oEngine.DestinationMdb.Execute(strDelete, True)
                    Dim Count As Integer = 1

                    ' The BatchDefID column is looked up once and reused on every row of the loop.
                    Dim oColumn As ColumnMap = oTableMap.Columns("BatchDefID")
                    ' An empty source leaves BatchQueue cleared for that scope after the delete
                    ' above.
                    Do While Not oOldTable.IsEOF
                        oNewTable.GetNewRow()
                        m_oCallStack.Row = Count
                        Count += 1
                        m_oEngine.CopyAutomaticColumns(oOldTable, oNewTable)
                        m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                        ' Each new row is saved before the source moves on, so one destination row
                        ' matches each source row in order.
                        oNewTable.Update()
                        oOldTable.MoveNext()
                    Loop
                End Using ' dispose the table
            End Using ' dispose the table
            m_oCallStack.ExitTable()
        End Sub
    End Class
End Namespace
