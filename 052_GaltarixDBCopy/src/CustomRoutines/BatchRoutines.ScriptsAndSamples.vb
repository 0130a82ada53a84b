' Holds the batch-copy helpers that clear destination tables and the per-column copy routines for
' batch class IDs, scripts, sample images and process columns. The delete helpers recurse so that
' rows referencing other rows go first: TableMap.Children for ordinary tables, ParentFolderID for
' BatchFolder. Each copy routine takes the old row, the new row and a ColumnMap, and writes the
' destination value into oNewTable.ColumnValue. Where a key can change, it records old and new
' keys with m_oEngine.Translator, sometimes drawing new numbers from DatabaseVars through
' IncrementCounter. CopySampleFiles fills m_oUpdatedSamples for admin databases, and
' CopyNewSamplePages reads it, so sample IDs must be copied before that column for the flag to be
' set. Option Compare Text makes literal comparisons such as strTable = "BatchPage"
' case-insensitive.
Option Compare Text
Option Explicit On

Imports System.IO
Imports Galtarix.IValvoNia
Imports Galtarix.Log
Imports Galtarix.DBCopy.IO
Imports Galtarix.DBCopy.Schema
Imports Galtarix.RENLETEC.Interop
Imports Galtarix.KfxFileSys


Namespace CustomRoutines
Partial Friend Class BatchRoutines
    Implements IBaseRoutines
    Implements IDisposable

#Region " Data Members "
#End Region

#Region " Helper Methods "
    ''' <summary>
    ''' Recurses depth-first through the table map, so every child table's rows are deleted before
    ''' the rows of the table that owns them.
    ''' </summary>
    Private Sub DeleteChildrenFirst(ByVal strTable As String)

        Dim bUseBatchWhere As Boolean
        Dim nChild As Integer

        ' Pairs with ExitTable at the end of the method, so the call stack always reflects the
        ' table currently being cleared.
        m_oCallStack.EnterTable(strTable)

        Dim otblMap As TableMap = m_oTableMapCollection.Item(strTable)
        Dim vChildren As List(Of String) = otblMap.Children
        Dim nChildren As Integer = vChildren.Count
        Dim strChild As String

        If nChildren > 0 Then
            ' Walks the children from last to first, so a table with children A, B and C visits C,
            ' then B, then A. Each visit clears that child's own subtree before returning.
            For nChild = nChildren - 1 To 0 Step -1
                strChild = vChildren(nChild)
                DeleteChildrenFirst(strChild)
            Next
        End If

        Dim strSQL As String = String.Empty

        ' Root and memory-only tables keep their rows, but their children have already been
        ' cleared by the recursion above.
        If Not otblMap.Root And Not otblMap.MemoryOnlyTable Then
            bUseBatchWhere = False
            ' FirstDoc selects the mode. A value of -1 clears whole tables, a positive value
            ' clears only rows of documents whose OrderNumber lies in FirstDoc..LastDoc, and 0
            ' clears orphan pages plus other tables. Any other negative value builds no SQL.
            If FirstDoc = -1 Then
                strSQL = "DELETE FROM " & strTable
            ElseIf FirstDoc > 0 Then
                'Description of the page custom data 
                If strTable = "PageCustomStringStorage" Then
                    ' This table has PageId rather than DocID, so it reaches the document range
                    ' through BatchPage. With FirstDoc 3 and LastDoc 5, pages of documents with
                    ' OrderNumber 3, 4 and 5 are removed.
                    strSQL = "Delete from " & strTable & " where " & strTable & ".PageId in ( Select PageId from BatchPage where BatchPage.DocID in ( Select DocId from BatchDocument where BatchDocument.OrderNumber >= " & FirstDoc & " and BatchDocument.OrderNumber <=" & LastDoc & "))"
                Else
                    strSQL = "Delete from " & strTable & " where " & strTable & ".DocID in ( Select DocId from BatchDocument where BatchDocument.OrderNumber >=" & FirstDoc & " and BatchDocument.OrderNumber <=" & LastDoc & ")"
                End If
                ' Every call in this file passes True exactly when the SQL already contains a
                ' WHERE clause, and this flag follows the same rule.
                bUseBatchWhere = True
            ElseIf FirstDoc = 0 Then
                ' With FirstDoc 0, only BatchPage rows whose DocID is null are deleted from
                ' BatchPage.
                If strTable = "BatchPage" Then
                    strSQL = "Delete from " & strTable & " where " & strTable & ".DocID Is Null"
                    bUseBatchWhere = True
                ElseIf strTable <> "BatchDocument" And strTable <> "BatchField" Then
                    strSQL = "DELETE FROM " & strTable
                End If
            End If
            ' An empty statement means this table is skipped entirely, without adding the batch
            ' restriction.
            If Len(strSQL) > 0 Then
                strSQL = strSQL & m_oEngine.AddBatchWhere(bUseBatchWhere, otblMap, ImportExportEngine.tagSourceOrDest.eDestTable, "", Nothing, Nothing)
                m_oEngine.DestinationMdb.Execute((strSQL), True)
            End If
        End If

        m_oCallStack.ExitTable()

    End Sub

    ''' <summary>
    ''' Batch folder records need to be deleted first for delta because it is self referenced and has no identity var
    ''' </summary>
    Private Sub DeleteExistingFolders()
        ' BatchFolder references itself through ParentFolderID, so its rows are removed leaf-first
        ' by DeleteFolderChildren rather than by one DELETE.
        Dim otbl As TableMap = m_oTableMapCollection.Item("BatchFolder")

        ' Reads only the three columns the recursion needs, limited to the current batch by
        ' AddBatchWhere. False is passed because the query has no WHERE yet.
        Dim strSqlCmd As String = "SELECT FolderID, ParentFolderID, BatchID FROM BatchFolder" & _
        m_oEngine.AddBatchWhere(False, otbl, ImportExportEngine.tagSourceOrDest.eDestTable, "", Nothing, Nothing)
        Using oIndexedRecordset As New KcRecordset(m_oEngine.DestinationMdb.OpenRecordset(strSqlCmd))
            ' The index on ParentFolderID lets IndexedOpenChildRecordset fetch the children of any
            ' given folder ID.
            oIndexedRecordset.Index("", "ParentFolderID", "")
            ' Starts the recursion at -1, which the delete criterion turns into "is null", the
            ' top-level folders.
            DeleteFolderChildren(oIndexedRecordset, otbl, -1)
        End Using
    End Sub

    ''' <summary>
    ''' Delete folder records and its children
    ''' </summary>
    Private Sub DeleteFolderChildren(ByRef oIndexedRecordset As IKdoLib.IKdoRecordset, _
                                    ByRef oTableMap As TableMap, _
                                    ByRef lParentFolderID As Integer)
        Dim strFolderIDCrit As String
        ' Recurses into each child folder before deleting, then removes all rows whose parent is
        ' lParentFolderID in one statement. For folders 1 (no parent) → 2 → 3, the call for folder
        ' 3 deletes nothing. The call for 2 deletes where parent = 2 (folder 3), the call for 1
        ' deletes folder 2, and the call for -1 deletes folder 1.
        KfxAssert(oTableMap.Name = "BatchFolder", "")
        Dim bFolderHasChildren As Boolean
        Dim lFolderID As Integer
        Using oChildRecordset As New KcRecordset(oIndexedRecordset.IndexedOpenChildRecordset(lParentFolderID))
            ' Taken before the loop moves the cursor, so folders without children issue no DELETE.
            bFolderHasChildren = Not oChildRecordset.EOF
            Do While Not oChildRecordset.EOF
                lFolderID = oChildRecordset.FieldValueLong("FolderID")
                DeleteFolderChildren(oIndexedRecordset, oTableMap, lFolderID)
                oChildRecordset.MoveNext()
            Loop
        End Using

        If bFolderHasChildren Then
            ' Any parent ID of zero or below is treated as a null parent. The starting value of -1
            ' therefore targets the top-level rows.
            strFolderIDCrit = If(lParentFolderID > 0, " =" & lParentFolderID, " is null")
            m_oEngine.DestinationMdb.Execute(("DELETE FROM BatchFolder WHERE ParentFolderID" & strFolderIDCrit & _
                    m_oEngine.AddBatchWhere(True, oTableMap, ImportExportEngine.tagSourceOrDest.eDestTable, "", Nothing, Nothing)), True)
        End If
    End Sub

    ''' <summary>
    ''' Uses the DatabaseVars row with PublishedBatchDefID=0. Without lExtValue, it returns the
    ''' current value and stores value+1, so 10 returns 10 and stores 11. With lExtValue, the
    ''' counter is moved past an externally supplied ID. Current 5 with ext 7 returns 7 and stores
    ''' 8, and current 10 with ext 10 returns 10 and stores 11. Current 10 with ext 7 returns 7 and
    ''' leaves the counter unchanged. Zero or negative ext values are ignored.
    ''' </summary>
    Private Function IncrementCounter(ByRef oParent As IBaseTable, ByRef strField As String, Optional ByRef lExtValue As Integer = 0) As Integer
        Using otbl As IBaseTable = oParent.OpenChild(GetTable(cm_strTblDatabaseVars), "SELECT * FROM DatabaseVars WHERE PublishedBatchDefID=0")
            Dim nCurrVal As Integer = otbl.Value(strField)
            If lExtValue > 0 Then
                If nCurrVal > lExtValue Then
                    Return lExtValue
                End If
                nCurrVal = lExtValue
            End If
            otbl.Value(strField) = nCurrVal + 1
            otbl.Update()
            Return nCurrVal
        End Using
    End Function
#End Region

#Region " Routines "
    ''' <summary>
    ''' Chooses the destination batch class ID. UpdateDuplicates keeps the ID already on the
    ''' destination row. Otherwise the old ID is used, unless an internal destination with
    ''' IncrementCounters already carries its own value.
    ''' </summary>
    Private Sub CopyBatchDefID(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As ColumnMap)
        ' Saves old and new values of primary key
        Dim lOldValue As Integer = oOldTable.ColumnValue(oColumn)
        Dim lDestValue As Integer
        Dim oBatchDefData As BatchDefModifiedData = New BatchDefModifiedData()

        lDestValue = lOldValue

        If m_oEngine.RowAction = ImportExportEngine.TransferModes.UpdateDuplicates Then
            oBatchDefData.DuplicateStatus = BatchDefModifiedData.BatchDefDuplicateStatus.OverwriteDuplicateBatchDef
            lDestValue = oNewTable.ColumnValue(oColumn)
        Else
            oBatchDefData.DuplicateStatus = BatchDefModifiedData.BatchDefDuplicateStatus.NewBatchDef
            If Not oNewTable.IsExternal AndAlso IncrementCounters Then
                lDestValue = oNewTable.ColumnValue(oColumn)
            End If
        End If

        ' In UpdateDuplicates mode the existing destination ID is left as is, so nothing is
        ' written back.
        If m_oEngine.RowAction <> ImportExportEngine.TransferModes.UpdateDuplicates Then
            oNewTable.ColumnValue(oColumn) = CStr(lDestValue)
        End If

        ' Records the old-to-new mapping and name in m_oBatchDefsModified, keyed by the old ID.
        ' External destinations and SkipDuplicates runs are not recorded.
        If Not oNewTable.IsExternal AndAlso Not m_oEngine.RowAction = ImportExportEngine.TransferModes.SkipDuplicates Then
            oBatchDefData.DestID = lDestValue
            oBatchDefData.BatchDefID = lOldValue
            oBatchDefData.Name = oNewTable.Value("Name")
            m_oBatchDefsModified.Add(lOldValue, oBatchDefData)
        End If

        ' The old key is saved only when the source is internal, and the new key only when the
        ' destination is internal. Both are stored with the old value so Translator can pair them.
        If Not oOldTable.IsExternal Then
            m_oEngine.Translator.SaveOldPrimaryKey(oNewTable.TableMap, oColumn, oOldTable.ColumnValue(oColumn))
        End If
        If Not oNewTable.IsExternal Then
            m_oEngine.Translator.SaveNewPrimaryKey(oNewTable.TableMap, oColumn, CStr(lDestValue), oOldTable.ColumnValue(oColumn))
        End If
    End Sub

    Private Sub CopyExternalBatchDefID(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As ColumnMap)
        ' An internal destination with IncrementCounters keeps any value it already has and takes
        ' a fresh number from NextExternalBatchDefID only when the column is empty.
        If Not oNewTable.IsExternal And IncrementCounters Then
            If Len(oNewTable.ColumnValue(oColumn)) = 0 Then
                oNewTable.ColumnValue(oColumn) = IncrementCounter(oNewTable, "NextExternalBatchDefID")
            End If
        Else
            ' Otherwise a non-empty source value is copied. For internal destinations the counter
            ' is pushed past it, so copying 42 onto a counter at 30 leaves the counter at 43.
            If Len(oOldTable.ColumnValue(oColumn)) > 0 Then
                Dim lVal As Integer
                lVal = oOldTable.ColumnValue(oColumn)
                oNewTable.ColumnValue(oColumn) = lVal
                If Not oNewTable.IsExternal Then
                    IncrementCounter(oNewTable, "NextExternalBatchDefID", lVal)
                End If
            End If
        End If
    End Sub

    Private Sub CopyLastPublished(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As ColumnMap)
        ' During a conversion the column is not written at all. Otherwise an internal destination
        ' with ClearPubDate gets an empty value, and every other case copies the source value.
        If Not IsConversion(oOldTable, oNewTable) Then
            If Not oNewTable.IsExternal And ClearPubDate Then
                oNewTable.ColumnValue(oColumn) = ""
            Else
                oNewTable.ColumnValue(oColumn) = oOldTable.ColumnValue(oColumn)
            End If
        End If
    End Sub

    Private Sub CopyRelVersion(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As ColumnMap)
        Dim strRelVersion As String
        strRelVersion = oOldTable.ColumnValue(oColumn)
        ' Release versions 2 and below are reported through RaiseError unless AllowReleaseScripts
        ' is set. An empty or non-numeric value makes CInt throw.
        If CInt(strRelVersion) <= 2 Then
            If Not AllowReleaseScripts Then
                RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrV2BatchClass, " (" & oOldTable.Value("Name") & ")")
            ElseIf m_oEngine.OldDbVersion <> m_oEngine.NewDbVersion And IsCopyFromDbToDb(oOldTable, oNewTable) Then
                strRelVersion = "3"
            End If
        End If
        oNewTable.ColumnValue(oColumn) = strRelVersion
    End Sub

    Private Sub CopyImageDir(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As ColumnMap)
        ' For an internal destination copied from database version 7, the value is read from the
        ' ImageDirCopy table instead of the row itself.
        If Not oNewTable.IsExternal And m_oEngine.OldDbVersion = 7 Then
            ' Actually this field was stored inside ImageDirCopy table in 6.0
            Try
                Using oImageDirTable As IBaseTable = oOldTable.OpenChild(oOldTable.TableMap, "select ImageDirCopy.* from ImageDirCopy")
                    oNewTable.ColumnValue(oColumn) = oImageDirTable.ColumnValue(oColumn)
                End Using
                ' Skips the normal copy once the ImageDirCopy value is written. Any exception
                ' during the lookup falls through to CopyNormalColumn below.
                Exit Sub
            Catch ex As System.Exception
            End Try
        End If
        m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
    End Sub

    Private Sub CopyBatchDocGUID(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As ColumnMap)
        Dim strBatchDocGUID As String = oOldTable.ColumnValue(oColumn)
        ' An empty document GUID is synthesized as the batch GUID followed by the DocID, so batch
        ' GUID "ABC" and DocID 5 give "ABC5". m_strBatchGUID must be set before this runs.
        If Len(strBatchDocGUID) = 0 Then
            KfxAssert(Len(m_strBatchGUID) > 0, "Batch GUID is required")
            strBatchDocGUID = m_strBatchGUID & oOldTable.Value("DocID")
        End If

        oNewTable.ColumnValue(oColumn) = strBatchDocGUID
    End Sub

    Private Sub CopyScriptNum(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As ColumnMap)
        Dim strScriptID As String
        Dim strScriptDestName As String
        Dim strSrcPath As String
        Dim strDestPath As String
        Dim bIsFile As Boolean
        Dim nLanguage As Integer
        Dim bIsLanguageVisible As Boolean

        strScriptID = oOldTable.ColumnValue(oColumn)

        ' External destinations keep the source script number. Internal rows keep their own number
        ' unless it is "0".
        If oNewTable.IsExternal Then
            strScriptDestName = strScriptID
        Else
            strScriptDestName = oNewTable.ColumnValue(oColumn)
            If strScriptDestName = "0" Then
                ' A "0" gets a new NextScriptNum value, with the mapping recorded, when
                ' IncrementCounters is set and this is not a conversion. Otherwise the source
                ' number is kept and the counter is moved past it.
                If IncrementCounters And Not IsConversion(oOldTable, oNewTable) Then
                    strScriptDestName = IncrementCounter(oNewTable, "NextScriptNum")
                    m_oEngine.Translator.SaveNewPrimaryKey(oNewTable.TableMap, oColumn, strScriptDestName, strScriptID)
                Else
                    strScriptDestName = strScriptID
                    IncrementCounter(oNewTable, "NextScriptNum", CInt(strScriptID))
                End If
            End If
        End If

        oNewTable.ColumnValue(oColumn) = strScriptDestName
        ' Script files are copied only when CopySblScripts is set and both external file roots are
        ' non-empty.
        If CopySblScripts And Len(SourceExternalFilesPath) > 0 And Len(DestExternalFilesPath) > 0 Then
            nLanguage = oOldTable("LanguageShort")
            bIsLanguageVisible = True
            ' SBL scripts of special batch classes are skipped in every database type except
            ' admin.
            If oOldTable.Value("Type") = CStr(DbXmlConverter.KfxAcBatchType.KfxAcBatchSpecial) AndAlso nLanguage = DbXmlConverter.KfxAcLanguage.KfxAcLanguageSBL _
               And (m_eDbType <> DbXmlConverter.KfxAcDatabaseType.KfxAcDbAdmin) Then
                bIsLanguageVisible = False
            End If
            If bIsLanguageVisible Then
                Dim strSrcName As String
                strSrcName = oOldTable.Value("Name")
                strSrcPath = GetScriptPath(SourceExternalFilesPath, strScriptID, strSrcName, nLanguage)
                If Not oNewTable.IsExternal Then
                    strSrcName = oNewTable.Value("Name")
                End If
                strDestPath = GetScriptPath(DestExternalFilesPath, strScriptDestName, strSrcName, nLanguage)

                Dim oRobustFS As New KfxRobustFilesystem
                Using New ComDisposer(oRobustFS)
                    ' An SBL script is a single file, while other languages are checked as a
                    ' directory. bIsFile holds whichever check applies.
                    If nLanguage = DbXmlConverter.KfxAcLanguage.KfxAcLanguageSBL Then
                        bIsFile = oRobustFS.FileExists(strSrcPath, False)
                    Else
                        bIsFile = oRobustFS.DirectoryExists(strSrcPath, False)
                    End If
                    ' Equivalent to "not a batch-database conversion whose source is missing". A
                    ' conversion into a batch database proceeds only when the source exists, and
                    ' every other case proceeds.
                    If ((m_eDbType = DbXmlConverter.KfxAcDatabaseType.KfxAcDbBatch And IsConversion(oOldTable, oNewTable) And bIsFile) Or
                        Not (m_eDbType = DbXmlConverter.KfxAcDatabaseType.KfxAcDbBatch And IsConversion(oOldTable, oNewTable))) Then
                        ' In a publish database, the compiled companion of an SBL script is copied
                        ' whether or not the source .sbl was found.
                        If m_eDbType = DbXmlConverter.KfxAcDatabaseType.KfxAcDbPublish And nLanguage = DbXmlConverter.KfxAcLanguage.KfxAcLanguageSBL Then
                            oRobustFS.CopyFile(GetCompiledScriptName(strSrcPath), GetCompiledScriptName(strDestPath))
                        End If
                        If nLanguage = DbXmlConverter.KfxAcLanguage.KfxAcLanguageSBL And bIsFile Then
                            oRobustFS.CopyFile(strSrcPath, strDestPath)

                            ' Copies and then compiles the script, except for external
                            ' destinations and special batch classes.
                            If Not oNewTable.IsExternal AndAlso Not oOldTable.Value("Type") = CStr(DbXmlConverter.KfxAcBatchType.KfxAcBatchSpecial) Then
                                CompileScript(strSrcPath, strDestPath)
                            End If
                        ElseIf bIsFile And _
                            (nLanguage = DbXmlConverter.KfxAcLanguage.KfxAcLanguageVBSCr Or _
                             nLanguage = DbXmlConverter.KfxAcLanguage.KfxAcLanguageJScript) Then
                            ' VBScript and JScript scripts are stored as a directory, which is
                            ' copied as a whole.
                            oRobustFS.CopyDirectory(strSrcPath, strDestPath)
                        End If
                    End If
                End Using
            End If
        End If
    End Sub

    Private Function GetScriptPath(ByRef strAscentPath As String, ByRef strScriptID As String, ByRef strScriptName As String, ByRef nLanguage As Integer) As String
        Dim strFolderPath As String
        ' Creates the Scripts folder under the given root on every call, so callers can write into
        ' the returned path directly.
        strFolderPath = Path.Combine(strAscentPath, "Scripts")

        Dim oFileSystem As New KfxRobustFilesystem
        Using New ComDisposer(oFileSystem)
            oFileSystem.CreateDirectory(strFolderPath)
        End Using
        If nLanguage = DbXmlConverter.KfxAcLanguage.KfxAcLanguageSBL Then
            ' An SBL script is the file named from the Convert2HexStr of its ID plus ".sbl". Other
            ' languages use a folder with that name, containing a file with the script name. The
            ' ID must be numeric for CInt.
            Return Path.Combine(strFolderPath, Convert2HexStr(CInt(strScriptID)) & ".sbl")
        End If
        Return Path.Combine(Path.Combine(strFolderPath, Convert2HexStr(CInt(strScriptID))), strScriptName)
    End Function

    Private Function GetCompiledScriptName(ByRef strSblFile As String) As String
        ' InStr gives the 1-based position of ".sbl", and Left keeps everything up to and
        ' including the dot. So "C:\S\X.sbl" becomes "C:\S\X.sbx". Without ".sbl", InStr returns 0
        ' and the result is just "sbx".
        Return Left(strSblFile, InStr(1, strSblFile, ".sbl", vbTextCompare)) & "sbx"
    End Function

    Private Sub CompileScript(ByRef strSrcFile As String, ByRef strDestFile As String)
        Dim nGrade As Integer
        Dim strCompileFile As String

        ' Compiles the source file, which matches the destination just copied, into the compiled
        ' name next to the destination.
        strCompileFile = GetCompiledScriptName(strDestFile)
        Dim oCompiler As New Galtarix.SBLCompile.Compile
        Dim oFileSystem As New KfxRobustFilesystem
        Using New ComDisposer(oFileSystem)
            oFileSystem.OperationStart(strSrcFile, strCompileFile)
            ' Recompiles while OperationNeedsRetry, given whether the last grade signalled
            ' failure, asks for another attempt.
            Do
                nGrade = oCompiler.Compile(strSrcFile, strCompileFile, 0)
            Loop While oFileSystem.OperationNeedsRetry(nGrade > 0)
        End Using
        ' A grade still above zero after the retries produces a warning rather than an error, so
        ' the copy continues.
        If nGrade > 0 Then
            m_oEngine.RaiseWarning(GetResource(4001) & " (" & strDestFile & ")")
        End If
    End Sub

    Private Sub CopySampleImages(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As ColumnMap)
        Dim strOldID As String = oOldTable.ColumnValue(oColumn)
        Dim strNewID As String

        ' The destination sample ID is the source ID, except for internal destinations with
        ' IncrementCounters, which keep the value already on the new row.
        If oNewTable.IsExternal Then
            strNewID = strOldID
        Else
            If IncrementCounters Then
                strNewID = oNewTable.ColumnValue(oColumn)
            Else
                strNewID = strOldID
            End If
        End If

        If Not oOldTable.IsExternal Then
            m_oEngine.Translator.SaveOldPrimaryKey(oNewTable.TableMap, oColumn, strOldID)
        End If
        If Not oNewTable.IsExternal Then
            m_oEngine.Translator.SaveNewPrimaryKey(oNewTable.TableMap, oColumn, strNewID, strOldID)
        End If

        ' The ID is written unless this is an UpdateDuplicates run into an internal table on a key
        ' or preserved-key column. That case keeps the existing destination key.
        If m_oEngine.RowAction <> ImportExportEngine.TransferModes.UpdateDuplicates Or _
            oNewTable.IsExternal Or Not (oColumn.PreservePrimaryKey Or oColumn.PrimaryKey) Then
            oNewTable.ColumnValue(oColumn) = strNewID
        End If

        ' Only admin databases copy sample files here. Publish and batch databases copy them
        ' through CopySamplePagePubNum.
        If m_eDbType = DbXmlConverter.KfxAcDatabaseType.KfxAcDbAdmin Then
            CopySampleFiles(strOldID, strNewID)
        End If
    End Sub

    Private Sub CopySamplePagePubNum(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As ColumnMap)
        Dim strSampleID As String = oOldTable.ColumnValue(oColumn)

        Select Case m_eDbType
            ' Admin databases reset the column to its default for internal destinations. The
            ' source number is kept only for a same-version database-to-database copy.
            Case DbXmlConverter.KfxAcDatabaseType.KfxAcDbAdmin
                Dim bPreserve As Boolean
                bPreserve = m_oEngine.NewDbVersion = m_oEngine.OldDbVersion And IsCopyFromDbToDb(oOldTable, oNewTable)
                If Not oNewTable.IsExternal And Not bPreserve Then
                    oNewTable.ColumnValue(oColumn) = oColumn.DefaultValue
                Else
                    oNewTable.ColumnValue(oColumn) = strSampleID
                End If
            Case DbXmlConverter.KfxAcDatabaseType.KfxAcDbPublish
                Dim strNewID As String
                strNewID = strSampleID
                ' Publish databases take a new NextSamplePagePubNum, with the mapping recorded,
                ' for internal destinations with IncrementCounters outside a conversion. Files are
                ' then copied from the old number's folder to the new one.
                If Not oNewTable.IsExternal AndAlso (IncrementCounters And Not IsConversion(oOldTable, oNewTable)) Then
                    strNewID = IncrementCounter(oNewTable, "NextSamplePagePubNum")

                    m_oEngine.Translator.SaveNewPrimaryKey(oNewTable.TableMap, oColumn, strNewID, strSampleID)
                End If

                oNewTable.ColumnValue(oColumn) = strNewID
                CopySampleFiles(strSampleID, strNewID)
            ' Batch databases keep the number and copy the files onto the same ID. Any other
            ' database type leaves the column unwritten.
            Case DbXmlConverter.KfxAcDatabaseType.KfxAcDbBatch
                oNewTable.ColumnValue(oColumn) = strSampleID
                CopySampleFiles(strSampleID, strSampleID)
        End Select
    End Sub

    Private Sub CopySampleFiles(ByRef strOldID As String, ByRef strNewID As String)
        Dim nFileIndex As Integer
        Dim strSrcPath As String
        Dim strDestPath As String
        Dim astrFiles(0) As String 'array of files

        ' Nothing happens unless CopySamples is set and both external roots are non-empty.
        If CopySamples And Len(SourceExternalFilesPath) > 0 And Len(DestExternalFilesPath) > 0 Then
            strSrcPath = GetSamplesPath(SourceExternalFilesPath, strOldID)
            strDestPath = GetSamplesPath(DestExternalFilesPath, strNewID)

            Dim oRobustFS As New KfxRobustFilesystem
            Using New ComDisposer(oRobustFS)
                ' The destination folder is always emptied and recreated, so a missing source
                ' leaves an empty folder rather than stale files.
                If oRobustFS.DirectoryExists(strDestPath, False) Then
                    RemoveDirectory(strDestPath, False)
                End If

                oRobustFS.CreateDirectory(strDestPath)

                If oRobustFS.DirectoryExists(strSrcPath, False) Then
                    ' GetFiles fills astrFiles with the file names found in the source folder,
                    ' which are joined to both folders for each copy.
                    oRobustFS.GetFiles(strSrcPath, "\*.*", astrFiles)

                    For nFileIndex = 0 To UBound(astrFiles)
                        oRobustFS.CopyFile(Path.Combine(strSrcPath, astrFiles(nFileIndex)), Path.Combine(strDestPath, astrFiles(nFileIndex)))
                    Next

                    ' Admin databases record the new ID only when a source folder existed.
                    ' CopyNewSamplePages later uses that record to flag the matching rows.
                    If m_eDbType = DbXmlConverter.KfxAcDatabaseType.KfxAcDbAdmin Then
                        If m_oUpdatedSamples Is Nothing Then
                            m_oUpdatedSamples = New List(Of String)
                        End If
                        m_oUpdatedSamples.Add(strNewID)
                    End If
                End If
            End Using
        End If
    End Sub

    Private Function GetSamplesPath(ByRef strAscentPath As String, ByRef strFormDefID As String) As String
        Dim strSamplePath As String

        strSamplePath = strAscentPath
        strSamplePath = Path.Combine(strSamplePath, "Samples")
        ' Builds root\Samples\ followed by the Convert2HexStr of the numeric ID. Unlike
        ' GetScriptPath, it creates no folder.
        strSamplePath = Path.Combine(strSamplePath, Convert2HexStr(CInt(strFormDefID)))

        Return strSamplePath
    End Function

    Private Sub CopyNewSamplePages(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As ColumnMap)
        If oNewTable.IsExternal Then
            oNewTable.ColumnValue(oColumn) = oOldTable.ColumnValue(oColumn)
        Else
            ' Internal rows whose FormDefID was recorded by CopySampleFiles are set to "True".
            ' List.Contains compares strings ordinally, regardless of Option Compare Text.
            If m_oUpdatedSamples IsNot Nothing AndAlso m_oUpdatedSamples.Contains(oNewTable.Value("FormDefID")) Then
                oNewTable.ColumnValue(oColumn) = CStr(True)
            Else
                oNewTable.ColumnValue(oColumn) = oOldTable.ColumnValue(oColumn)
            End If
        End If
    End Sub

    Private Sub CopyProcessOrderColumn(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As ColumnMap)
        Dim strOldBatchClassID As String = oOldTable.ColumnValue(oColumn)
        ' And binds tighter than Or. An empty value therefore always becomes "0", while "0" stays
        ' "0" only for internal destinations. Every other value, including "0" going to an
        ' external table, goes through TranslateValue.
        If Len(strOldBatchClassID) = 0 Or (strOldBatchClassID = "0") And Not oNewTable.IsExternal Then
            strOldBatchClassID = "0"
        Else
            strOldBatchClassID = m_oEngine.TranslateValue(oColumn, strOldBatchClassID, oOldTable.IsExternal, oNewTable.IsExternal)
        End If
        oNewTable.ColumnValue(oColumn) = strOldBatchClassID
    End Sub

    Private Sub CopyProcessUniqueID(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As ColumnMap)
        Dim strOldProcessID As String = oOldTable.ColumnValue(oColumn)
        ' When an admin database imports from an external source, the process ID must already
        ' match the destination row. A mismatch is reported through RaiseError.
        If Not oNewTable.IsExternal And m_eDbType = DbXmlConverter.KfxAcDatabaseType.KfxAcDbAdmin And oOldTable.IsExternal Then
            If strOldProcessID <> oNewTable.ColumnValue(oColumn) Then
                RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrProcessMissing, " (" & strOldProcessID & ")")
            End If
        End If
        ' The source process ID is written in every case, whether or not the check above reported
        ' an error.
        oNewTable.ColumnValue(oColumn) = strOldProcessID
    End Sub
#End Region

End Class
End Namespace
