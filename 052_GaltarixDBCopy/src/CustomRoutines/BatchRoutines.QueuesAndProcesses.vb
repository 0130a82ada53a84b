Option Compare Text
Option Strict Off
Option Explicit On
Imports Galtarix.RENLETEC.Interop
Imports Galtarix.ACConfiguration
Imports System.IO

Namespace CustomRoutines
Partial Class BatchRoutines
    Implements IBaseRoutines, IDisposable

#Region "Custom column routines to transform data between tables (normally called by ImportExportEngine)"
    Private Sub CopyQueueProcessID(ByRef oOldTable As DBCopy.IO.IBaseTable, ByRef oNewTable As DBCopy.IO.IBaseTable, ByRef oColumn As DBCopy.Schema.ColumnMap)
        'If Batch.QueueProcessID is a primary key column 
        Dim bIsBatchStatsTable As Boolean = ("BatchStatistics" = oNewTable.TableMap.Name)
        Dim i As Integer
        Dim strProcID As String = oOldTable.ColumnValue(oColumn)

        'KDOs delivers default values (“0”) in an existing but unset Long field  –
        'in the Batch table, depending on the order in which the fields were assigned,
        'assignment of a non-existent ProcessID could result in an error (-2147221246)
        If strProcID = "0" Then strProcID = "" 'treat that like an empty value

        If oColumn.IsTranslated Then
            If oNewTable.IsExternal Then
                ' Copying to AsrSmall or Web Retrieval

                If bIsBatchStatsTable AndAlso strProcID <> "" Then
                    'Since AsrSmall DB doesn't have QueueProcessID in BatchStats table,
                    'Store the OriginalProcessID so that it can be used to fetch the QueueProcessID
                    'while transferring data to AsrSmall DB from Retrieval DB. 
                    'This is required as user doesn't select the Retrieval DB Processes table in connector migration selection
                    Using oKRS As New KcRecordset(m_oEngine.Translator.SourceDatabase.OpenRecordset("SELECT ProcessID FROM Processes WHERE OriginalProcessID=" & CLng(strProcID).ToString() & m_oEngine.AddBatchWhere(True, m_oTableMapCollection("Processes"), ImportExportEngine.tagSourceOrDest.eSourceTable, "", Nothing, Nothing)))
                        strProcID = oKRS.FieldValueLong("ProcessID").ToString
                    End Using
                End If

                strProcID = m_oEngine.Translator.TranslateKey(oColumn, strProcID)

            ElseIf oOldTable.IsExternal Then
                ' AsrSmall or Web Retrieval DB in Connector migration
                strProcID = m_oEngine.Translator.TranslateValue(oColumn, strProcID, True)

            ElseIf Not m_oEngine.OldDbVersion = 7 Then

                If (m_oEngine.OldDbVersion >= 18) And (bIsBatchStatsTable) Then
                    'get new ProcessId from old OriginalProcessId in Processes table

                    'First Check whether type of conversion
                    If IsConversion(oOldTable, oNewTable) AndAlso m_oEngine.OldDbVersion >= 22 Then
                        'In case of Galtarix Capture 10.0 the primary key for the Processes table has been changed from the ProcessId to OriginalProcessId.
                        'Now all the tables entries with Processes FK (i.e. ProcessId) will have the same OriginalProcessId. Hence to distinguish between 
                        'two different batch definitions whose tables entries are having the same OriginalProcessId (FK), use ProcessId only 
                        If strProcID <> "" Then
                            i = CInt(strProcID)
                            strProcID = GetNewProcessIDFromOldOriginalProcessID(i, oNewTable)
                        End If
                    Else
                        'In KC 5, the PK for the Processes table has been changed from a long to a GUID so you cant use the OriginalProcessID as the TranslateKey in ImportExportEngine
                        Using oKRS As New KcRecordset(m_oEngine.Translator.DestinationDatabase.OpenRecordset("SELECT ProcessID FROM Processes WHERE OriginalProcessID=" & m_oEngine.DestinationMdb.FormatValue("Processes", "OriginalProcessID", strProcID) & m_oEngine.AddBatchWhere(True, m_oTableMapCollection("Processes"), ImportExportEngine.tagSourceOrDest.eDestTable, "", Nothing, Nothing)))
                            strProcID = oKRS.FieldValueString("ProcessID")
                        End Using
                    End If
                Else
                    ' The process key is translated first. For BatchStatistics the destination
                    ' then stores that process's OriginalProcessID instead of its ProcessID.
                    strProcID = m_oEngine.Translator.TranslateKeyToKey(oColumn, strProcID)
                    If bIsBatchStatsTable Then
                        'get OriginalProcessID from the ProcessId in Processes table
                        Using oKRS As New KcRecordset(m_oEngine.Translator.DestinationDatabase.OpenRecordset("SELECT OriginalProcessID FROM Processes WHERE ProcessID=" & m_oEngine.DestinationMdb.FormatValue("Processes", "ProcessID", strProcID)))
                            strProcID = oKRS.FieldValueString("OriginalProcessID")
                        End Using
                    End If
                End If
            End If
        End If
        ' An empty result here also covers a source value of "0", so a source "0" ends up as the
        ' column default rather than as a process ID.
        If strProcID = "" Then strProcID = oColumn.DefaultValue
        oNewTable.ColumnValue(oColumn) = strProcID
    End Sub

    Private Sub CopyQueueID(ByRef oOldTable As DBCopy.IO.IBaseTable, ByRef oNewTable As DBCopy.IO.IBaseTable, ByRef oColumn As DBCopy.Schema.ColumnMap)
        Dim strQueueID As String = oOldTable.ColumnValue(oColumn)
        Dim strProcessName As String
        If oNewTable.IsExternal Then
            ' Copying to AsrSmall or Web Retrieval
            If oColumn.PrimaryKey Then
                ' AsrSmall never copies information in the Queue table
                Exit Sub
            Else
                strQueueID = m_oEngine.Translator.TranslateKey(oColumn, strQueueID)
            End If
        ElseIf oOldTable.IsExternal Then
            ' AsrSmall or Web Retrieval DB in Connector migration
            strQueueID = m_oEngine.Translator.TranslateValue(oColumn, strQueueID, True)
        ElseIf m_oEngine.OldDbVersion = 7 Then
            ' For version 7 sources, queues are matched by process name, because old queue IDs
            ' have no destination equivalent.
            Using oOldQueue As DBCopy.IO.IBaseTable = oOldTable.OpenChild(GetTable("Queue"), "SELECT ProcessID FROM Queue WHERE QueueID=" & CLng(strQueueID).ToString())
                Using oOldProcess As DBCopy.IO.IBaseTable = oOldTable.OpenChild(GetTable("Processes"), "SELECT Name FROM Processes WHERE ProcessID=" & CLng(oOldQueue.Value("ProcessID")).ToString())
                    strProcessName = oOldProcess.Value("Name")
                    ' Old process names are renamed to their current counterparts before the
                    ' destination lookup. Other names are used as they are.
                    Select Case strProcessName
                        Case "Forms Processing"   ' Thus avoid creating a new one named Recognition Server
                            strProcessName = "Recognition Server"
                        Case "Index"    ' Assume proper distinction here
                            strProcessName = "Validation"
                        Case "Index Verify"
                            strProcessName = "Verification"
                        Case Else
                    End Select
                    Using oNewProcess As DBCopy.IO.IBaseTable = oNewTable.OpenChild(GetTable("Processes"), "SELECT ProcessID FROM Processes WHERE Name=" & m_oEngine.DestinationMdb.FormatValue("Processes", "Name", strProcessName))
                        Using oNewQueue As DBCopy.IO.IBaseTable = oNewTable.OpenChild(GetTable("Queue"), "SELECT QueueID FROM Queue WHERE ProcessID=" & m_oEngine.DestinationMdb.FormatValue("Queue", "ProcessID", oNewProcess.Value("ProcessID")))
                            strQueueID = oNewQueue.Value("QueueID")
                        End Using
                    End Using
                End Using
            End Using
        Else
            strQueueID = m_oEngine.Translator.TranslateKeyToKey(oColumn, strQueueID)
        End If
        oNewTable.ColumnValue(oColumn) = strQueueID
    End Sub

    Private Sub CopyDictionary(ByRef oOldTable As DBCopy.IO.IBaseTable, ByRef oNewTable As DBCopy.IO.IBaseTable, ByRef oColumn As DBCopy.Schema.ColumnMap)
        Dim strPath As String = oOldTable.ColumnValue(oColumn)
        Dim strDictFile As String = strPath
        Dim oFleInfo As System.IO.FileInfo

        If Len(strPath) > 0 Then
            ' Get just the filename
            oFleInfo = New System.IO.FileInfo(strPath)
            strDictFile = oFleInfo.Name
            If Len(SourceOcrDictionaryPath) > 0 Then
                ' Paths are joined without a separator, so the configured folders must end with
                ' one. For example, "C:\Dict\" & "en.dic" gives "C:\Dict\en.dic".
                strPath = SourceOcrDictionaryPath & strDictFile
            End If
            If Len(DestOcrDictionaryPath) > 0 Then
                Dim m_oKFS As New KfxFileSys.KfxRobustFilesystem
                Dim m_oComDisposer As ComDisposer
                m_oComDisposer = New ComDisposer(m_oKFS)

                Try
                    m_oKFS.CreateDirectory(DestOcrDictionaryPath)
                    Dim copyFilePath As String = DestOcrDictionaryPath & strDictFile
                    ' The destination path is stored even when no copy happens because the
                    ' destination is not older.
                    strDictFile = copyFilePath
                    ' Copy only if source file is newer than the one at the destination
                    ' The copy will not occur if the source file DOES NOT exist
                    Dim destinationTime As Date, sourceTime As Date
                    Try
                        sourceTime = m_oKFS.GetLastWriteTime(strPath)
                    Catch oErr As Runtime.InteropServices.COMException
                    End Try
                    Try
                        destinationTime = m_oKFS.GetLastWriteTime(copyFilePath)
                    Catch oErr As Runtime.InteropServices.COMException
                    End Try
                    ' A failed time read leaves Date at its default minimum. A missing source
                    ' therefore never copies, and a missing destination copies whenever the source
                    ' exists.
                    If sourceTime > destinationTime Then
                        m_oKFS.CopyFile(strPath, copyFilePath)
                    End If
                Finally
                    ' Runs even if directory creation or copying throws, so the COM object is
                    ' always released.
                    m_oComDisposer.Dispose() ' Call Release() on the m_oKfs variable
                End Try
            End If
        End If
        ' Without a destination folder only the file name is stored. Without any source path the
        ' value is written unchanged.
        oNewTable.ColumnValue(oColumn) = strDictFile
    End Sub

    Private Sub CopyReleaseScriptName(ByRef oOldTable As DBCopy.IO.IBaseTable, ByRef oNewTable As DBCopy.IO.IBaseTable, ByRef oColumn As DBCopy.Schema.ColumnMap)
        'Release script names used to be used as key values, and replacement syntax was the name of the release script
        'Now, replacement syntax is the obi guid, so we can not use name as a key. (scripts imported in connector migration should be exact copy)
        'But, we have a problem when migrating a current version to a new version. 
        'This can happen in the same database, or importing between two different database versions.  This should also apply to export-import from build to build in Kc.
        'In these cases the unique script is the guid, and therefore has to be added to the database/batchdef.
        'Therefore, base script compare on name and batch def
        'TranslateKeyToKey may have updated the drop table.  So get it
        Dim issueWarning As Boolean

        Dim sScriptName As String = oOldTable.ColumnValue(oColumn)

        ' used to be keyed off name, new versions keyed off BatchDefId and obiguid (this is ok since batchDefID is now migrated correctly)
        '   skip this test if the destination is external db (log msg handled in schema edit)
        ' the all flag applies if we do not check all release scripts are in the xml
        ' otherwise, batch def id will be zero for all (unless duplicate), so send error, since we know it is not duplicated in dest (important if in connector we import a scan.xml and the releasescripts.xml)

        If Not (oNewTable.IsExternal) Then

            ' A missing script is reported only for rows with no duplicate, and only when release
            ' scripts are not allowed.
            If (m_oEngine.RowAction = ImportExportEngine.TransferModes.NoDuplicateFound) And Not (AllowReleaseScripts) Then

                ' With a destination published batch definition, an error is raised only if no
                ' unpublished script of this name exists. Without one, the error is always raised.
                If (m_oEngine.DestPubBatchDefID <> 0) Then
                    Dim sCriteria As String = m_oEngine.DestinationMdb.FormatValue("ReleaseScript", "Name", sScriptName) 'YWAC-5367 fix  
                    Using oKRS As Galtarix.DBCopy.IO.IBaseTable = oNewTable.OpenChild(oNewTable.TableMap, _
                        "SELECT Name FROM ReleaseScript WHERE " _
                        & "PublishedBatchDefID=0 AND " & m_oEngine.DestinationMdb.CreateWhereComparison("ReleaseScript", "Name", sCriteria))
                        issueWarning = oKRS.IsEOF
                    End Using
                Else
                    issueWarning = True
                End If

                If issueWarning Then
                    RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrReleaseScriptMissing, " (" & sScriptName & ")")
                End If

            End If

        End If
        ' The script name itself is never translated.
        oNewTable.ColumnValue(oColumn) = sScriptName

    End Sub
    'YWAC-5367 fix 
    'Fix copy PDF property document type id into database
    Private Sub CopyPDFPropertyDocDefID(ByRef oOldTable As DBCopy.IO.IBaseTable, ByRef oNewTable As DBCopy.IO.IBaseTable, ByRef oColumn As DBCopy.Schema.ColumnMap)
        ' This relies on CopyBatchDef_DocDefID having already run for the parent row. Otherwise
        ' the previous or an empty document type ID is written.
        oNewTable.ColumnValue(oColumn) = m_strNewParentDocDefID
    End Sub

    'YWAC-5380 
    'Fix  copy  document type id into database
    Private Sub CopyReleaseSetupDocDefID(ByRef oOldTable As DBCopy.IO.IBaseTable, ByRef oNewTable As DBCopy.IO.IBaseTable, ByRef oColumn As DBCopy.Schema.ColumnMap)
        oNewTable.ColumnValue(oColumn) = m_strNewParentDocDefID
    End Sub

    'YWAC-5380 
    'Fix the encryption and descryption for this column
    Private Sub CopyReleaseSetupEncryptedField(ByRef oOldTable As DBCopy.IO.IBaseTable, ByRef oNewTable As DBCopy.IO.IBaseTable, ByRef oColumn As DBCopy.Schema.ColumnMap)
        Dim m_objAcUtil As ACConfigUtil
        m_objAcUtil = New ACConfigUtil
        Dim sPwd As String = oOldTable.ColumnValue(oColumn)
        ' The destination receives the result of ACUtilExtended with the fixed key, not the source
        ' text.
        sPwd = m_objAcUtil.ACUtilExtended(1, "<export-import-key>", sPwd)
        oNewTable.ColumnValue(oColumn) = sPwd
    End Sub


    Private Sub CopyBatchDef_DocDefID(ByRef oOldTable As DBCopy.IO.IBaseTable, ByRef oNewTable As DBCopy.IO.IBaseTable, ByRef oColumn As DBCopy.Schema.ColumnMap)
        Dim strDocDefID As String = oOldTable.ColumnValue(oColumn)
        ' The old and new parent IDs are kept in fields so child column routines such as
        ' CopyPDFPropertyDocDefID can use the translated value.
        m_strOldParentDocDefID = strDocDefID
        If oColumn.IsTranslated Then
            If oNewTable.IsExternal Then
                strDocDefID = m_oEngine.Translator.TranslateKey(oColumn, strDocDefID)
            ElseIf oOldTable.IsExternal Then
                strDocDefID = m_oEngine.Translator.TranslateValue(oColumn, strDocDefID, True)
            Else
                strDocDefID = m_oEngine.Translator.TranslateKeyToKey(oColumn, strDocDefID)
            End If
        End If

        m_strNewParentDocDefID = strDocDefID
        oNewTable.ColumnValue(oColumn) = strDocDefID
    End Sub

    Private Sub CopyBatchDef_FolderDefID(ByRef oOldTable As DBCopy.IO.IBaseTable, ByRef oNewTable As DBCopy.IO.IBaseTable, ByRef oColumn As DBCopy.Schema.ColumnMap)
        Dim strFolderDefID As String = oOldTable.ColumnValue(oColumn)
        ' Same pattern for folder types: the old and new IDs are kept for routines that run later.
        m_strOldParentFolderDefID = strFolderDefID
        If oColumn.IsTranslated Then
            If oNewTable.IsExternal Then
                strFolderDefID = m_oEngine.Translator.TranslateKey(oColumn, strFolderDefID)
            ElseIf oOldTable.IsExternal Then
                strFolderDefID = m_oEngine.Translator.TranslateValue(oColumn, strFolderDefID, True)
            Else
                strFolderDefID = m_oEngine.Translator.TranslateKeyToKey(oColumn, strFolderDefID)
            End If
        End If
        m_strNewParentFolderDefID = strFolderDefID
        oNewTable.ColumnValue(oColumn) = strFolderDefID
    End Sub

    Private Sub CacheStatistics(ByRef oOldTable As DBCopy.IO.IBaseTable, ByRef oNewTable As DBCopy.IO.IBaseTable, ByRef oColumn As DBCopy.Schema.ColumnMap)
        ' Statistics are accumulated only when importing from an external source into an internal
        ' database. Zero values are ignored.
        If oNewTable.IsExternal Or Not oOldTable.IsExternal Then Exit Sub
        Dim i As Integer = CInt(oOldTable.ColumnValue(oColumn))
        If i = 0 Then Exit Sub
        ' Values are summed into the batch cache rather than copied. Two batches with PagesScanned
        ' 10 and 5 add 15. Any column not listed raises an error.
        Dim strColumn As String = oOldTable.TableMap.Name & "." & oColumn.Name
        ' Since DB doesn't maintain this information in Cache or table, we accumulate
        ' It is questionable whether we want to query the destination database at the
        ' end here, and account for partially copied batches at this point.
        ' This in turn could perform cleanup of statistics, for partially copied, but
        ' not completely converted batches.
        Select Case strColumn
            Case "Batch.PagesScanned"
                m_oBatchCache.AddPagesScanned(i)
            Case "Batch.PagesDeleted"
                m_oBatchCache.AddPagesDeleted(i)
            Case "Batch.DocumentsCreated"
                m_oBatchCache.AddDocumentsCreated(i)
            Case "Batch.DocumentsDeleted"
                m_oBatchCache.AddDocumentsDeleted(i)
            Case "Batch.ChangedFormTypes"
                m_oBatchCache.AddFormTypesChanged(i)
            Case "Batch.PagesReplaced"
                m_oBatchCache.AddPagesReplaced(i)
            Case "BatchDocument.Completed"
                ' Document statistics are accumulated per form type, looked up from the source
                ' row.
                m_oBatchCache.AddCompletedDocs(GetFormTypeID(oOldTable, oColumn), i)
            Case "BatchDocument.ManualKeystrokes"
                m_oBatchCache.AddFormTypeKeystrokes(GetFormTypeID(oOldTable, oColumn), FormTypeStatCache.KeystrokeTypes.lektMANUAL, i)
            Case "BatchDocument.OcrKeyStrokes"
                m_oBatchCache.AddFormTypeKeystrokes(GetFormTypeID(oOldTable, oColumn), FormTypeStatCache.KeystrokeTypes.lektOCR_REPAIR, i)
            Case "BatchDocument.IcrKeyStrokes"
                m_oBatchCache.AddFormTypeKeystrokes(GetFormTypeID(oOldTable, oColumn), FormTypeStatCache.KeystrokeTypes.lektICR_REPAIR, i)
            Case "BatchDocument.OmrKeyStrokes"
                m_oBatchCache.AddFormTypeKeystrokes(GetFormTypeID(oOldTable, oColumn), FormTypeStatCache.KeystrokeTypes.lektOMR_REPAIR, i)
            Case "BatchDocument.BarKeyStrokes"
                m_oBatchCache.AddFormTypeKeystrokes(GetFormTypeID(oOldTable, oColumn), FormTypeStatCache.KeystrokeTypes.lektBC_REPAIR, i)
            Case "BatchPage.Completed"
                m_oBatchCache.AddCompletedLoosePages(i)
            Case Else
                RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrCopyAutoColumn, "(" & oOldTable.TableMap.ExtName & "." & oColumn.ExtName & ")")
        End Select
    End Sub

    '*********************************************************
    '* Name: CheckDocID()
    '* Date: 5/25/07
    '* Purpose: In the Concerto database, the batchpage primary key is automatic and not dependent on docid.
    'in the original database the docid is a foreign key and as such can be and was occasionally set to NULL
    'to permit a finished receipt docid to be used for another batch.  This causes a problme migrating from
    'KC4 to a Concerto database if all the loose page docid's are set to null.
    'The solution is, first delete the unfinished receipt, in which case the copy column routine is called for every loose page
    'to fix the null docid's.
    '   Here we will add the call to the custom copy routine DocId column routine for batchpage
    Private Sub CheckDocID(ByRef oOldTable As DBCopy.IO.IBaseTable, ByRef oNewTable As DBCopy.IO.IBaseTable, _
            ByRef oColumn As DBCopy.Schema.ColumnMap)
        Dim lValue As Integer

        ' Only when copying from an internal database to an external one are non-zero document IDs
        ' collected. Duplicates are kept.
        If (oOldTable.IsExternal = False) And (oNewTable.IsExternal = True) Then

            ' Build a table that stores all doc ids
            lValue = CInt(oOldTable.ColumnValue(oColumn))
            If lValue <> 0 Then
                m_oDocIDs.Add(lValue)
            End If

        End If

        ' The column is always copied normally, whether or not the ID was collected.
        m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
    End Sub
#End Region

#Region "Batch table"

#Region "BatchTotals"
    Private Sub ImportBatchTotals(ByVal oOldParent As DBCopy.IO.IBaseTable, ByVal oNewParent As DBCopy.IO.IBaseTable)
        Dim blnDummy As Boolean, oTableMap As Schema.TableMap
        Dim strQuery As String
        oTableMap = m_oTableMapCollection("BatchTotal")
        strQuery = m_oEngine.BuildQuery(oTableMap, oOldParent, blnDummy, Nothing)

        ' False from BuildQuery means there is nothing to copy. The exit comes before EnterTable
        ' so the call stack stays balanced.
        If blnDummy = False Then Exit Sub
        m_oCallStack.EnterTable(oTableMap.ExtName)
        ' If we've chosen to create fresh Batch Total accumulators or use only the current batch
        ' for bank counters we still have to rely on whatever GUIDs we have in the XML file.
        ' This is different than the document id's used to track processing.
        Using oKrsOld As DBCopy.IO.IBaseTable = oOldParent.OpenChild(oTableMap, strQuery), _
              oKrsNew As DBCopy.IO.IBaseTable = oNewParent.OpenChild(oTableMap)

            Dim intRow As Integer = 1
            Do Until oKrsOld.IsEOF
                m_oCallStack.Row = intRow
                ' The target row is either new or an existing destination batch total, so Update
                ' may overwrite existing totals.
                GetBatchTotalRowToUpdate(oKrsOld, oKrsNew)

                m_oEngine.CopyAutomaticColumns(oKrsOld, oKrsNew)
                oKrsNew.Update()
                ' Children are copied after Update so they can reference the saved row.
                m_oEngine.CopyAutomaticChildren(oKrsOld, oKrsNew)
                oKrsOld.MoveNext()
                intRow += 1
            Loop
        End Using
        ' Old keys are cleared only after all rows, so translations stay available for children
        ' within this table.
        m_oEngine.Translator.ClearOldPrimaryKeys(oTableMap)
        m_oCallStack.ExitTable()

    End Sub
    Friend Sub GetBatchTotalRowToUpdate(ByRef oOldTable As DBCopy.IO.IBaseTable, _
                        ByRef oNewTable As DBCopy.IO.IBaseTable)

        ' Internal sources and external destinations always get a new row. Matching only happens
        ' on import from an external file.
        If oNewTable.IsExternal Or Not oOldTable.IsExternal Then
            oNewTable.GetNewRow()
        Else
            'iterate through all batchtotals
            ' lookup indexfield & doctype in configured dest db
            'use them to find a match to update
            'get the indexfield ID
            'Find the batchtotal corresponding to the batchtotalname indexfieldid in the dest db
            Dim oTableMap As Schema.TableMap
            Dim strBatchTotalID As String, strIndexFieldID As String, strDocDefID As String
            ' The source IndexFieldID value is matched against index field names below.
            Dim strBatchTotalName As String = oOldTable.Value("IndexFieldID")
            Dim strDocType As String

            strDocType = oOldTable.Value("DocDefID")
            oTableMap = Me.GetTable("DocumentDef")
            ' NOTE: This select CAN find multiple rows. We arbitrarily return the first one
            Using oKrsNew As DBCopy.IO.IBaseTable = oNewTable.OpenChild( _
                    oTableMap, _
                    "SELECT * FROM viewDocumentDefUC WHERE NameX=" & m_oEngine.DestinationMdb.FormatValue("DocumentDef", "Name", UCase(strDocType)) & " " & m_oEngine.AddBatchWhere(True, oTableMap, ImportExportEngine.tagSourceOrDest.eDestTable, "viewDocumentDefUC", Nothing, Nothing))
                strDocDefID = oKrsNew.Value("DocDefID")
            End Using
            oTableMap = Me.GetTable("IndexField")
            Using oKrsNew As DBCopy.IO.IBaseTable = oNewTable.OpenChild(oTableMap, "SELECT * FROM viewIndexFieldUC WHERE NameX=" & m_oEngine.DestinationMdb.FormatValue("IndexField", "Name", UCase(strBatchTotalName)) & " AND DocDefID=" & m_oEngine.DestinationMdb.FormatValue("IndexField", "DocDefID", strDocDefID) & m_oEngine.AddBatchWhere(True, oTableMap, ImportExportEngine.tagSourceOrDest.eDestTable, "viewIndexFieldUC", Nothing, Nothing))
                strIndexFieldID = oKrsNew.Value("IndexFieldID")
            End Using

            oTableMap = Me.GetTable("BatchTotal")
            Using oKrsTemp As DBCopy.IO.IBaseTable = oNewTable.OpenChild(oTableMap, "SELECT * FROM BatchTotal where IndexFieldID=" & m_oEngine.DestinationMdb.FormatValue("BatchTotal", "IndexFieldID", strIndexFieldID) & m_oEngine.AddBatchWhere(True, oTableMap, ImportExportEngine.tagSourceOrDest.eDestTable, "", Nothing, Nothing))
                strBatchTotalID = oKrsTemp.Value("BatchTotalID")
            End Using

            ' When no batch total is found for the index field, a new row is created instead.
            If Len(strBatchTotalID) = 0 Then
                oNewTable.GetNewRow()
                Exit Sub
            End If
            ' Now find the batchtotal in the dest db
            oNewTable.GetNewRow( _
                            strBatchTotalID)
        End If
    End Sub
#End Region
#End Region

#Region "Release script"
    Private Sub ImportReleaseScripts(ByVal oOldParent As DBCopy.IO.IBaseTable, ByVal oNewParent As DBCopy.IO.IBaseTable)
        'This is the routine responsible for handling release scripts based on the
        'new runtime option to always overwrite and not have matching ones point to
        'run time scripts.
        Dim oldMode As ImportExportEngine.TransferModes = m_oEngine.TransferMode
        ' SkipDuplicates applies only while release scripts are copied. The caller's mode is
        ' restored afterwards.
        m_oEngine.TransferMode = ImportExportEngine.TransferModes.SkipDuplicates
        ' Do not use CopyAutomaticChildren, it calls ImportProduction
        ' This will call into here again and recopy export/report definitions
        m_oEngine.CopyAutomaticTable(oOldParent, oNewParent, "ReleaseScript")
        m_oEngine.TransferMode = oldMode
    End Sub
#End Region

#Region "Processes"
    Private Sub ImportProcess(ByVal oOldParent As DBCopy.IO.IBaseTable, ByRef oNewParent As DBCopy.IO.DaoTable)
        Dim oTableMap As Schema.TableMap, blnDummy As Boolean, strQuery As String
        oTableMap = m_oTableMapCollection("Processes")
        strQuery = m_oEngine.BuildQuery(oTableMap, oOldParent, blnDummy, Nothing)

        ' Nothing to copy. The exit comes before EnterTable so the call stack stays balanced.
        If blnDummy = False Then Exit Sub
        m_oCallStack.EnterTable(oTableMap.ExtName)
        Using oKrsOld As DBCopy.IO.IBaseTable = oOldParent.OpenChild(oTableMap, strQuery), _
              oKrsNew As DBCopy.IO.IBaseTable = oNewParent.OpenChild(oTableMap)
            Dim intRow As Integer = 1
            Dim blnCustom As Boolean, blnWorkfowAgent As Boolean, lngOrgProcID As String = String.Empty
            Do Until oKrsOld.IsEOF
                m_oCallStack.Row = intRow
                If GetProcessRowToUpdate(oKrsOld, oKrsNew) Then
                    m_oEngine.CopyAutomaticColumns(oKrsOld, oKrsNew)

                    ' An empty flag column leaves the value from the previous row.
                    If Len(oKrsOld.Value("Custom")) > 0 Then blnCustom = CBool(oKrsOld.Value("Custom"))
                    If Len(oKrsOld.Value("WorkflowAgent")) > 0 Then blnWorkfowAgent = CBool(oKrsOld.Value("WorkflowAgent"))

                    'only handle original process conversion here (old version < 19),
                    'may also be processing another version, or just copying data
                    'in no processes have been created, create a new agent
                    If (m_oEngine.OldDbVersion < 19 And _
                        oKrsNew.Value("OriginalProcessID") = "" _
                        And oKrsOld.IsExternal = False) _
                        Or (IsConversion(oKrsOld, oKrsNew) Or (blnCustom Or blnWorkfowAgent)) Then

                        ' With no destination published batch definition, the new row becomes its
                        ' own original process, so OriginalProcessID equals the new ProcessID.
                        If m_oEngine.DestPubBatchDefID = 0 Then
                            ' This is a local (non-publishing batchdef) conversion
                            ' set OriginalProcessID = ProcessID
                            oKrsNew.Value("OriginalProcessID") = oKrsNew.Value("ProcessID")
                        Else
                            ' Get ID and Deleted flag
                            ' If we want processes for this dest batch def, that are non-deleted and not custom
                            '  make sure our passed in table is actually for this batch def.  Must check uniqueid,
                            '  since originalProcessID may match originalProcessID of pub process of another batchdef.
                            '  for edit lists with appended names (or those imported by Kc4 Prodinst)
                            Dim sSql As String = "SELECT OriginalProcessID, Deleted FROM Processes WHERE " _
                                  & "PublishedBatchDefID=0 AND UniqueID=" _
                                  & oNewParent.Database.FormatValue("Processes", "UniqueID", oKrsOld.Value("UniqueID"))
                            ' Only unpublished processes (PublishedBatchDefID=0) with the same
                            ' UniqueID count. If none exists, a custom module row is created when
                            ' allowed; otherwise an error is raised.
                            Using oKrs As DBCopy.IO.IBaseTable = oKrsNew.OpenChild(oKrsNew.TableMap, sSql)
                                If oKrs.IsEOF Then
                                    ' May need to add a custom module
                                    If AllowCopyCustomModules Then
                                        lngOrgProcID = Me.CreateAdminProcessRowForCustomModule(oKrsOld, oNewParent, oTableMap)
                                    Else
                                        RaiseCustomModuleMissingError(oKrsOld, oKrsNew, oKrsOld.Value("UniqueID"), CBool(oKrsOld.Value("WorkflowAgent")))
                                    End If
                                Else
                                    ' check deleted flag - different commands available for workflow and task modules
                                    If Not AllowCopyCustomModules AndAlso (Not CBool(oKrsOld.Value("Deleted")) And CBool(oKrs.Value("Deleted"))) Then
                                        RaiseCustomModuleMissingError(oKrsOld, oKrsNew, oKrsOld.Value("UniqueID"), CBool(oKrsOld.Value("WorkflowAgent")))
                                    End If
                                    lngOrgProcID = oKrs.Value("OriginalProcessID")
                                End If
                            End Using
                            oKrsNew.Value("OriginalProcessID") = lngOrgProcID
                            Dim sBefore As String = oKrsOld.Value("OriginalProcessID")
                            ' The old-to-new OriginalProcessID pair is recorded only when it
                            ' changed, so later rows referring to the old ID translate to this
                            ' one.
                            If sBefore <> lngOrgProcID Then
                                m_oEngine.Translator.SaveNewPrimaryKey(oTableMap, oTableMap.Columns("OriginalProcessID"), lngOrgProcID, oKrsOld.Value("OriginalProcessID"))
                            End If
                        End If
                    End If
                    'end default ProcID conversion

                    oKrsNew.Update()
                    ' Children are copied after Update so the new process row exists before rows
                    ' that reference it.
                    m_oEngine.CopyAutomaticChildren(oKrsOld, oKrsNew)
                End If
                oKrsOld.MoveNext()
                intRow += 1
            Loop
        End Using
        ' Old keys are cleared after all processes and their children have been copied.
        m_oEngine.Translator.ClearOldPrimaryKeys(oTableMap)
        m_oCallStack.ExitTable()
    End Sub
    Friend Function GetProcessRowToUpdate(ByRef oOldTable As DBCopy.IO.IBaseTable, ByRef oNewTable As DBCopy.IO.IBaseTable) As Boolean
        Dim blnNewRow As Boolean
        Dim oTableMap As Schema.TableMap
        Dim strQuery As String, err As DbXmlConverter.KfxAcXmlErr
        oTableMap = oOldTable.TableMap

        If Not oNewTable.IsExternal Then
            Dim strUniqueID As String = oOldTable.Value("UniqueID")
            ' A missing process is treated as an error only when the copy is not database to
            ' database and the destination is not a publish database.
            blnNewRow = ((Not IsCopyFromDbToDb(oOldTable, oNewTable)) And (m_eDbType <> DbXmlConverter.KfxAcDatabaseType.KfxAcDbPublish))
            ' get production
            ' Might want to check workflow indicator but with UniqueID's
            ' it may be pointless. Import of an older DB ensures the new DB
            ' of current info regardless of old values.
            ' Get matching or new row, after the last column of schema is handled
            If blnNewRow Then
                ' We do care if a deleted processes matches with an options
                ' We'd rather copy a process than ignore it.
                strQuery = "SELECT * FROM Processes WHERE UniqueID=" & m_oEngine.DestinationMdb.FormatValue("Processes", "UniqueID", strUniqueID) & " AND Deleted=0"
            ElseIf Len(strUniqueID) = 0 Then ' old db before ver 19 test
                ' this is a kc4 xml file with no uniqueid, so use processid
                strQuery = "SELECT * FROM Processes WHERE ProcessID=" & m_oEngine.DestinationMdb.FormatValue("Processes", "ProcessID", oOldTable.Value("ProcessID"))
            Else
                ' we need to find the process regardless of deleted flag.
                ' this is most likely matching previous settings.
                ' duplicate root code is designed to catch all dups and decide later
                ' duplicate order code will set the flag to false to trigger copy or not.
                strQuery = "SELECT * FROM Processes WHERE UniqueID=" & m_oEngine.DestinationMdb.FormatValue("Processes", "UniqueID", strUniqueID)
            End If
            ' Every lookup is limited to the current destination batch definition, so a process
            ' with the same UniqueID under another definition is not matched.
            strQuery &= m_oEngine.AddBatchWhere(True, oTableMap, ImportExportEngine.tagSourceOrDest.eDestTable, "", Nothing, Nothing)
            Using oKrsTemp As DBCopy.IO.IBaseTable = oNewTable.OpenChild(oTableMap, strQuery)
                If oKrsTemp.IsEOF Then
                    ' Only the blnNewRow case reports a missing process. The other cases fall
                    ' through and create a new row.
                    If blnNewRow Then
                        ' we need to create a new process row for the new parent batch def
                        If CBool(oOldTable.Value("WorkflowAgent")) Then
                            err = DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrProcessWfMissing
                        Else
                            err = DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrProcessMissing
                        End If

                        RaiseError(err, " (" & strUniqueID & ")")
                    End If
                Else
                    ' A matching destination process already exists, so the caller skips this
                    ' source row entirely: no columns, update or children.
                    Return False
                End If
            End Using
        End If

        oNewTable.GetNewRow()
        'BCO 8507 - Remove Schema defined DefaultValues feature from Export/Import tool
        'Always select an entire batch in a connector migration 
        m_oEngine.RowAction = ImportExportEngine.TransferModes.NoDuplicateFound
        Return True
    End Function
#End Region

End Class
End Namespace
