' Copies batch-related tables from an old (source) database into a new (destination) one: document
' and loose pages with their custom string storage, batch tables and fields, document children,
' release setup and links, index zones, document and folder definitions, database variables, and
' BatchDef rows with their catalog entries. Each routine brackets its work with
' m_oCallStack.EnterTable/ExitTable and sets Row for context, opens child IBaseTable cursors with
' OpenChild, then adds a destination row, copies columns through m_oEngine.CopyAutomaticColumns,
' calls Update, and, where children exist, calls CopyAutomaticChildren. The page and
' document-child routines walk a source cursor grouped by DocID and stop at the first row of
' another document, so the caller must position that cursor and call them once per document in
' order. Shared state includes the m_lLastPageID counter, the m_oDocDefIDs cache, the Translator's
' old/new primary-key maps and its IndexFieldParentContext.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Galtarix.DBCopy.Schema
Imports Galtarix.DBCopy.IO
Imports Bcdbcom.Util
Imports Galtarix.DBCopy.XmlData
Imports Galtarix.KfxDistribution
Imports Galtarix.KfxBatchReleasePackUtils


Namespace CustomRoutines
Partial Friend Class BatchRoutines
	Implements IBaseRoutines, IDisposable

#Region " Constants"
   ''' <summary>
   ''' Key used by ImportDatabaseVars to look up the DatabaseVars table map in
   ''' m_oTableMapCollection.
   ''' </summary>
   Private Const cm_strTblDatabaseVars As String = "DatabaseVars"
#End Region

#Region " Private Methods"
   ''' <summary>
   ''' Column handler with the (old table, new table, column) signature; the destination is left
   ''' alone when external, otherwise it gets m_lNewBatchFolderParentID when positive, e.g. 0 or -1
   ''' writes an empty string instead.
   ''' </summary>
   Private Sub CopyParentFolderID(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As ColumnMap)
      If oNewTable.IsExternal Then
         Return
      Else
         If m_lNewBatchFolderParentID > 0 Then
            oNewTable.ColumnValue(oColumn) = m_lNewBatchFolderParentID
         Else
            oNewTable.ColumnValue(oColumn) = ""
         End If
      End If
   End Sub
   ''' <summary>
   ''' Looks up the DocDefID of a FormDefID in the destination FormDef table and caches it per form
   ''' in m_oDocDefIDs, which is created on the first call.
   ''' </summary>
   Private Function GetDocDefID(ByRef oTable As IBaseTable, ByRef nFormID As Integer) As Integer
      Dim oChild As IBaseTable
      Dim oTableMap As TableMap
      Dim lDocDefID As Integer

      lDocDefID = 0
      If Not m_oDocDefIDs Is Nothing Then
         If m_oDocDefIDs.ContainsKey(nFormID) Then
            lDocDefID = m_oDocDefIDs.Item(nFormID)
         End If
      Else
         m_oDocDefIDs = New Dictionary(Of Integer, Integer)
      End If
      If lDocDefID = 0 Then
         oTableMap = Me.GetTable("FormDef")
         ' The FormDefID is concatenated into the SQL and restricted by the destination batch
         ' filter (eDestTable), so the lookup sees destination rows only.
         oChild = oTable.OpenChild(oTableMap, "select * from FormDef where FormDefID=" & nFormID & m_oEngine.AddBatchWhere(True, oTableMap, ImportExportEngine.tagSourceOrDest.eDestTable, "", Nothing, Nothing))
         Try
            ' Reads DocDefID from the row the child cursor is positioned on; the Finally disposes
            ' the cursor even when the read fails.
            lDocDefID = oChild("DocDefID")
         Finally
            If Not oChild Is Nothing Then oChild.Dispose()
         End Try
         ' Cached so later calls for the same form skip the query.
         m_oDocDefIDs.Add(nFormID, lDocDefID)
      End If
      GetDocDefID = lDocDefID
   End Function
   ''' <summary>
   ''' Copies source rows for one document from a cursor grouped by DocID, leaving it on the first
   ''' row of the next document for the following call; e.g. DocIDs 5,5,7 with lCurrentDocID 5 copy
   ''' two rows and stop on 7. With lCurrentDocID 0 the DocID is never read, so every remaining row
   ''' is copied; a negative ID copies nothing.
   ''' </summary>
   Private Sub ImportDocumentChild(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef lCurrentDocID As Integer)
      Dim lPrevDocID As Integer

      m_oCallStack.EnterTable(oOldTable.TableMap.ExtCollectionName)

      lPrevDocID = 0
      ' Reads the DocID of the current row only when a positive document ID was given.
      If (Not oOldTable.IsEOF) And lCurrentDocID > 0 Then
         lPrevDocID = CInt(oOldTable.Value("DocID"))
      End If

      Do While (Not oOldTable.IsEOF) And lPrevDocID = lCurrentDocID
         oNewTable.GetNewRow()
         ' The call-stack row is the destination OrderNumber rather than a loop counter.
         m_oCallStack.Row = oNewTable.OrderNumber
         m_oEngine.CopyAutomaticColumns(oOldTable, oNewTable)

         oNewTable.Update()
         oOldTable.MoveNext()
         If (Not oOldTable.IsEOF) And lCurrentDocID > 0 Then
            lPrevDocID = CInt(oOldTable.Value("DocID"))
         End If
      Loop
      m_oCallStack.ExitTable()

   End Sub
   ''' <summary>
   ''' Accepts only external sources (asserted): for each batch table it opens its BatchTableRow
   ''' children and hands them to ImportBatchTableRows, and all fields of all tables end up in the
   ''' one oNewBatchFieldTable cursor.
   ''' </summary>
   Private Sub ImportBatchTables(ByRef oOldTable As IBaseTable, ByRef oNewBatchFieldTable As IBaseTable)
      Dim lRowNumber As Integer
      Dim oChild As IBaseTable


      modUtilites.KfxAssert(oOldTable.IsExternal, "BatchTable collections don't support joins")

      m_oCallStack.EnterTable(oOldTable.TableMap.ExtCollectionName)
      ' One-based row index, used only for call-stack context here.
      lRowNumber = 1
      Do While (Not oOldTable.IsEOF)
         m_oCallStack.Row = lRowNumber
         oChild = oOldTable.OpenChild(Me.GetTable("BatchTableRow"))
         Try
            ImportBatchTableRows(oChild, oNewBatchFieldTable)
         Finally
            If Not oChild Is Nothing Then oChild.Dispose()
         End Try
         lRowNumber = lRowNumber + 1
         oOldTable.MoveNext()
      Loop
      m_oCallStack.ExitTable()

   End Sub
   ''' <summary>
   ''' For each table row opens its BatchField children and passes the one-based row index down, so
   ''' every field knows which row it belongs to; the index restarts at 1 for each batch table.
   ''' </summary>
   Private Sub ImportBatchTableRows(ByRef oOldTable As IBaseTable, ByRef oNewBatchFieldTable As IBaseTable)
      Dim lRowNumber As Integer
      Dim oChild As IBaseTable

      modUtilites.KfxAssert(oOldTable.IsExternal, "BatchTable collections don't support joins")

      m_oCallStack.EnterTable(oOldTable.TableMap.ExtCollectionName)
      lRowNumber = 1
      Do While (Not oOldTable.IsEOF)
         m_oCallStack.Row = lRowNumber
         oChild = oOldTable.OpenChild(Me.GetTable("BatchField"))
         Try
            ImportTableRowBatchFields(oChild, oNewBatchFieldTable, lRowNumber)
         Finally
            If Not oChild Is Nothing Then oChild.Dispose()
         End Try
         lRowNumber = lRowNumber + 1
         oOldTable.MoveNext()
      Loop
      m_oCallStack.ExitTable()
   End Sub
   ''' <summary>
   ''' Adds one destination row per source field and tags it with the parent row index passed in,
   ''' e.g. the second field of table row 3 is written with RowNumber 3.
   ''' </summary>
   Private Sub ImportTableRowBatchFields(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef lRowNumber As Integer)
      Dim lRow As Integer

      modUtilites.KfxAssert(oOldTable.IsExternal, "BatchTable collections don't support joins")

      m_oCallStack.EnterTable(oOldTable.TableMap.ExtCollectionName)
      lRow = 1
      Do While (Not oOldTable.IsEOF)
         m_oCallStack.Row = lRow

         oNewTable.GetNewRow()
         m_oEngine.CopyAutomaticColumns(oOldTable, oNewTable)
         ' Set after CopyAutomaticColumns so the automatic copy cannot overwrite the row index.
         oNewTable.Value("RowNumber") = lRowNumber

         ' Update comes before CopyAutomaticChildren so the parent row is already saved when its
         ' children are copied.
         oNewTable.Update()
         'import child I.E. TableField
         m_oEngine.CopyAutomaticChildren(oOldTable, oNewTable)

         lRow = lRow + 1
         oOldTable.MoveNext()
      Loop

      m_oCallStack.ExitTable()

   End Sub
   ''' <summary>
   ''' Copies one document's pages from the DocID-grouped cursor in the same way as
   ''' ImportDocumentChild; for each page it records the old key, chooses the new PageID, copies
   ''' columns, stamps the signature and GUID, saves, and then copies that page's custom string
   ''' storage when the source version is 13 or later.
   ''' </summary>
   Private Sub ImportDocumentPages(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef lCurrentDocID As Integer)
      Dim oNewPageTable As IBaseTable
      Dim oColumn As ColumnMap
      Dim oTable As TableMap
      Dim lPrevDocID As Integer
      Dim lNewPageID As Integer = 0
      Dim oOldPageID As String
      Dim oChild As IBaseTable
      Dim bExternalTable As Boolean

      m_oCallStack.EnterTable(oOldTable.TableMap.ExtCollectionName)

      bExternalTable = oOldTable.IsExternal

      ' One destination storage cursor is opened for the whole document, reused for every page and
      ' disposed in the Finally.
      oNewPageTable = oNewTable.OpenChild(Me.GetTable("PageCustomStringStorage"))
      Try
         oTable = oNewTable.TableMap
         lPrevDocID = 0
         If (Not oOldTable.IsEOF) And lCurrentDocID > 0 Then
            lPrevDocID = CInt(oOldTable.Value("DocID"))
         End If
         Do While ((Not oOldTable.IsEOF) And (lPrevDocID = lCurrentDocID))
            oNewTable.GetNewRow()

            oOldPageID = oOldTable.Value("PageID")
            ' The old key is saved before the new one is chosen so the Translator can pair them.
            m_oEngine.Translator.SaveOldPrimaryKey(oTable, oTable.Columns("PageID"), oOldPageID)

            ' A source row without a PageID gets the next value of the shared m_lLastPageID
            ' counter, e.g. counter 41 gives page 42 and leaves the counter at 42; otherwise the
            ' old ID is kept, converted to Integer under Option Strict Off.
            If Len(oOldPageID) = 0 Then
               m_lLastPageID = m_lLastPageID + 1
               lNewPageID = m_lLastPageID
            Else
               lNewPageID = oOldPageID
            End If

            oNewTable.Value("PageID") = lNewPageID
            ' Pairs the new PageID with the old one so later references to the old page can be
            ' translated.
            m_oEngine.Translator.SaveNewPrimaryKey(oTable, oTable.Columns("PageID"), oNewTable.Value("PageID"), oOldTable.Value("PageID"))

            m_oCallStack.Row = oNewTable.OrderNumber
            m_oEngine.CopyAutomaticColumns(oOldTable, oNewTable)

            ' Written after CopyAutomaticColumns, so the fixed text "ComputeSig" replaces any
            ' copied signature.
            oColumn = oTable.Columns("PageSignature")
            oNewTable.ColumnValue(oColumn) = "ComputeSig"

            UpdateGUID(oNewTable)

            oNewTable.Update()

            '---
            'Import PageCustomStringStorage
            '---
            If m_oEngine.OldDbVersion >= 13 Then
               ' External sources open the child directly; database sources use OpenIndexedChild
               ' keyed on the current page row.
               If bExternalTable Then
                  oChild = oOldTable.OpenChild(Me.GetTable("PageCustomStringStorage"))
               Else
                  oChild = Me.OpenIndexedChild(Me.GetTable("PageCustomStringStorage"), oOldTable)
               End If
               ' The Using block disposes the source storage cursor after each page.
               Using oChild
                  ImportPageChild(oChild, oNewPageTable, lNewPageID)
               End Using
            End If


            ' Advancing first and then reading the next DocID decides whether the loop stays in
            ' this document.
            oOldTable.MoveNext()
            If (Not oOldTable.IsEOF) And lCurrentDocID > 0 Then
               lPrevDocID = CInt(oOldTable.Value("DocID"))
            End If
         Loop
      Finally
         If Not oNewPageTable Is Nothing Then oNewPageTable.Dispose()
      End Try
      m_oCallStack.ExitTable()
   End Sub
   ''' <summary>
   ''' Copies pages that belong to no document: database sources select BatchPage rows with a null
   ''' DocID inside the batch filter, ordered by OrderNumber, while external sources open the
   ''' BatchPage child. Each page then goes through the same steps as in ImportDocumentPages.
   ''' </summary>
   Private Sub ImportLoosePages(ByVal oOldParent As IBaseTable, ByVal oNewParent As IBaseTable)
      Dim oTable As TableMap
      Dim oCstmStrgTable As TableMap
      Dim oNewTable As IBaseTable
      Dim oNewPageTable As IBaseTable
      Dim oOldTable As IBaseTable
      Dim oOldPageTable As IBaseTable
      Dim lNewPageID As Integer = 0
      Dim oOldPageID As String
      Dim oColumn As ColumnMap
      Dim bExternalTable As Boolean

      ' The call-stack label is the fixed name "Page" because no source cursor exists yet.
      m_oCallStack.EnterTable("Page")

      bExternalTable = oOldParent.IsExternal

      oTable = Me.GetTable("BatchPage")
      oCstmStrgTable = Me.GetTable("PageCustomStringStorage")
      oNewTable = oNewParent.OpenChild(oTable)
      Try
         oNewPageTable = oNewTable.OpenChild(oCstmStrgTable)
         Try
            If bExternalTable Then
               oOldTable = oOldParent.OpenChild(oTable)
            Else
               oOldTable = oOldParent.OpenChild(oTable, "SELECT * From BatchPage WHERE DocID is null " & m_oEngine.AddBatchWhere(True, oTable, ImportExportEngine.tagSourceOrDest.eSourceTable, "", Nothing, Nothing) & " ORDER BY OrderNumber")
            End If

            ' Alias of the source cursor so the inner Finally can dispose it; the three nested Try
            ' blocks dispose cursors in the reverse order of opening.
            Dim oRecSet As IBaseTable = oOldTable
            Try
               Do While Not oOldTable.IsEOF()
                  oNewTable.GetNewRow()

                  oOldPageID = oOldTable.Value("PageID")
                  m_oEngine.Translator.SaveOldPrimaryKey(oTable, oTable.Columns("PageID"), oOldPageID)

                  If Len(oOldPageID) = 0 Then
                     m_lLastPageID = m_lLastPageID + 1
                     lNewPageID = m_lLastPageID
                  Else
                     lNewPageID = oOldPageID
                  End If

                  oNewTable.Value("PageID") = lNewPageID
                  m_oEngine.Translator.SaveNewPrimaryKey(oTable, oTable.Columns("PageID"), oNewTable.Value("PageID"), oOldTable.Value("PageID"))

                  m_oCallStack.Row = oNewTable.OrderNumber
                  m_oEngine.CopyAutomaticColumns(oOldTable, oNewTable)

                  oColumn = oTable.Columns("PageSignature")
                  oNewTable.ColumnValue(oColumn) = "ComputeSig"

                  UpdateGUID(oNewTable)

                  oNewTable.Update()

                  'only call ImportPage ifthe oldDb > V12.6
                  If m_oEngine.OldDbVersion >= 13 Then
                     If (bExternalTable) Then
                        oOldPageTable = oOldTable.OpenChild(oCstmStrgTable)
                     Else
                        oOldPageTable = Me.OpenIndexedChild(oCstmStrgTable, oOldTable)
                     End If
                     Using oOldPageTable
                        ImportPageChild(oOldPageTable, oNewPageTable, lNewPageID)
                     End Using
                  End If
                  oOldTable.MoveNext()
               Loop
            Finally
               If oRecSet IsNot Nothing Then
                  oRecSet.Dispose()
               End If
            End Try

         Finally
            If Not oNewPageTable Is Nothing Then oNewPageTable.Dispose()
         End Try
      Finally
         If Not oNewTable Is Nothing Then oNewTable.Dispose()
      End Try
      ' Both key maps for BatchPage are cleared after the loop so the pairs recorded here do not
      ' answer later lookups.
      m_oEngine.Translator.ClearNewPrimaryKeys(oTable)
      m_oEngine.Translator.ClearOldPrimaryKeys(oTable)
      m_oCallStack.ExitTable()

   End Sub
   ''' <summary>
   ''' Copies custom string storage rows for one page and writes them all with lPageID. For database
   ''' sources with a positive lPageID the loop runs while the source row's PageID equals lPageID;
   ''' for external sources the PageID is never read, so all rows until EOF are copied.
   ''' </summary>
   Private Sub ImportPageChild(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef lPageID As Integer)
      Dim nPageID As Integer
      Dim oColumn As ColumnMap
      Dim oTable As TableMap


      m_oCallStack.EnterTable(oOldTable.TableMap.ExtCollectionName)

      oTable = oNewTable.TableMap
      ' This column map comes from the destination table but is also used to read PageID from the
      ' source row.
      oColumn = oTable.Columns("PageID")

      nPageID = lPageID


      If (Not oOldTable.IsEOF) And lPageID > 0 And Not oOldTable.IsExternal Then
         nPageID = oOldTable.ColumnValue(oColumn)
      End If

      Do While (Not oOldTable.IsEOF) And (nPageID = lPageID)
         oNewTable.GetNewRow()
         m_oCallStack.Row = oNewTable.OrderNumber
         m_oEngine.CopyAutomaticColumns(oOldTable, oNewTable)

         'always set the page ID to new value.
         oNewTable.ColumnValue(oColumn) = lPageID

         oNewTable.Update()

         oOldTable.MoveNext()
         If (Not oOldTable.IsEOF) And lPageID > 0 And Not oOldTable.IsExternal Then
            nPageID = oOldTable.ColumnValue(oColumn)
         End If
      Loop
      m_oCallStack.ExitTable()

   End Sub
   Private Sub ImportReleaseSetup(ByVal oOldParent As IBaseTable, ByVal oNewParent As IBaseTable)
      ' Release setup rows are copied as a BatchDef/DocDef child, with the parent-key filter and
      ' delete-then-copy in CopyBatchDef_DocDefChild.
      CopyBatchDef_DocDefChild(oOldParent, oNewParent, Me.m_oTableMapCollection.Item("ReleaseSetup"))
   End Sub

   Private Sub ImportReleaseLink(ByVal oOldParent As IBaseTable, ByVal oNewParent As IBaseTable)
      ' Sources that support joins or are external use the engine's generic table copy; other
      ' sources go through ImportTableWithoutOrderBy.
      If oOldParent.SupportsJoins() Or oOldParent.IsExternal Then
         m_oEngine.CopyAutomaticTable(oOldParent, oNewParent, "ReleaseLink")
      Else
         Dim oTableMap As TableMap = Me.m_oTableMapCollection.Item("ReleaseLink")
         Me.ImportTableWithoutOrderBy(oOldParent, oNewParent, oTableMap)
      End If
   End Sub

   Private Sub ImportPDFProperty(ByVal oOldParent As IBaseTable, ByVal oNewParent As IBaseTable)
      Dim oTableMap As TableMap = Me.m_oTableMapCollection.Item("PDFProperty")
      ' Skips the table when its map's version is newer than the source database, e.g. map version
      ' 20 with source 18 copies nothing.
      If oTableMap.DBVersion > m_oEngine.OldDbVersion Then return
      CopyBatchDef_DocDefChild(oOldParent, oNewParent, oTableMap)
   End Sub

   Private Sub ImportDocumentDef(ByVal oOldParent As IBaseTable, ByVal oNewParent As IBaseTable)
      ' The context is switched to DocDef only for this copy so index fields under DocumentDef
      ' resolve against the document definition, and the previous value is restored afterwards.
      Dim context As Translator.IndexFieldParentContextEnum = m_oEngine.Translator.IndexFieldParentContext
      m_oEngine.Translator.IndexFieldParentContext = Translator.IndexFieldParentContextEnum.indexfieldparentDocDef
      m_oEngine.CopyAutomaticTable(oOldParent, oNewParent, "DocumentDef")
      m_oEngine.Translator.IndexFieldParentContext = context
   End Sub

   Private Sub ImportFolderDef(ByVal oOldParent As IBaseTable, ByVal oNewParent As IBaseTable)
      Dim context As Translator.IndexFieldParentContextEnum = m_oEngine.Translator.IndexFieldParentContext
      ' Same save, switch and restore as ImportDocumentDef, with the FolderDef context.
      m_oEngine.Translator.IndexFieldParentContext = Translator.IndexFieldParentContextEnum.indexfieldparentFolderDef
      m_oEngine.CopyAutomaticTable(oOldParent, oNewParent, "FolderDef")
      m_oEngine.Translator.IndexFieldParentContext = context
   End Sub

   Private Sub ImportIndexZone(ByVal oOldParent As IBaseTable, ByVal oNewParent As IBaseTable)
      ' Same split as ImportReleaseLink, for IndexZone.
      If oOldParent.SupportsJoins() Or oOldParent.IsExternal Then
         m_oEngine.CopyAutomaticTable(oOldParent, oNewParent, "IndexZone")
      Else
         Dim oTableMap As TableMap = Me.m_oTableMapCollection.Item("IndexZone")
         Me.ImportTableWithoutOrderBy(oOldParent, oNewParent, oTableMap)
      End If
   End Sub

   Private Sub CopyAbbyyMarkFlag(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As ColumnMap)
      ' Upgrading from source version 12, 13 or 14 to a newer version fills SpellCheckFlag from
      ' the old MarkFlag column, e.g. 13→20 reads MarkFlag, while 13→13 copies SpellCheckFlag as
      ' is.
      If (m_oEngine.OldDbVersion = 12 Or m_oEngine.OldDbVersion = 13 Or m_oEngine.OldDbVersion = 14) _
       And m_oEngine.NewDbVersion > m_oEngine.OldDbVersion Then
         oNewTable.Value("SpellCheckFlag") = oOldTable.Value("MarkFlag")
      Else
         oNewTable.value("SpellCheckFlag") = oOldTable.value("SpellCheckFlag")
      End If
   End Sub
   Private Sub CopyAbbyyOutputResolution(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As ColumnMap)
      ' A source value of 1 is not copied, so the destination keeps the value it already has; any
      ' other value is copied.
      If oOldTable.Value("OutputResolution") <> 1 Then
         oNewTable.Value("OutputResolution") = oOldTable.Value("OutputResolution")
      Else
         oNewTable.Value("OutputResolution") = oNewTable.Value("OutputResolution")
      End If
   End Sub
   ''' <summary>
   ''' Copies ExportFormat, but for sources below version 24 the m_lLastRecogOptType saved from an
   ''' earlier row picks the value: 13 gives 1003, 14 gives 1004, and any other type keeps the
   ''' source value. That field must therefore be set before this handler runs.
   ''' </summary>
   Private Sub CopyAbbyyExportFormat(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As ColumnMap)
      Dim lExportFormat As Integer
      lExportFormat = oOldTable.Value("ExportFormat")

      If m_oEngine.OldDbVersion < 24 Then
         Select Case m_lLastRecogOptType
            Case 13 'kflnEX_AbbyyFineReader5
               lExportFormat = 1003
            Case 14 'kflnEX_AbbyyFineReader6
               lExportFormat = 1004
         End Select
      End If

      oNewTable.Value("ExportFormat") = lExportFormat

      Exit Sub
   End Sub

   ''' <summary>
   ''' Replaces the destination rows of a BatchDef/DocDef child table with the source rows. Database
   ''' sources get a SELECT filtered by the old parent keys and the batch filter; external sources
   ''' get the bare table name for versions below 10 and no query otherwise. Matching destination
   ''' rows are then deleted, all rows copied, and the table's old-key map cleared.
   ''' </summary>
   Private Sub CopyBatchDef_DocDefChild(ByVal oOldParent As IBaseTable, ByVal oNewParent As IBaseTable, ByRef oTableMap As TableMap)
      Dim bWhere As Boolean
      Dim strWhere As String = String.Empty
      Dim strSQL As String = String.Empty
      Dim oOldTable As IBaseTable
      Dim oNewTable As IBaseTable

      If Not oOldParent.IsExternal Then
         strWhere = BuildBatchDef_DocDefChildWhere(oTableMap, True)
         ' Tells AddBatchWhere whether a WHERE clause has already been started by the parent-key
         ' filter.
         bWhere = (Len(strWhere) > 0)
         strSQL = "SELECT * FROM " & oTableMap.Name & strWhere & m_oEngine.AddBatchWhere(bWhere, oTableMap, ImportExportEngine.tagSourceOrDest.eSourceTable, "", Nothing, Nothing)
         If oTableMap.Name = "ReleaseSetup" And oOldParent.SupportsJoins Then
            ' With join support, sources above version 7 sort ReleaseSetup by OrderNumber and then
            ' RelSetupID; older ones sort by RelSetupID alone.
            If m_oEngine.OldDbVersion > 7 Then
               strSQL = strSQL & " ORDER BY ReleaseSetup.OrderNumber, ReleaseSetup.RelSetupID "
            Else
               strSQL = strSQL & " ORDER BY ReleaseSetup.RelSetupID "
            End If
         End If
      'bug 2094 - don't copy ReleaseSetup between dbh and dbd for V7 batch folder types
      ElseIf m_oEngine.OldDbVersion < 10 Then
         strSQL = oTableMap.Name
      End If
      m_oCallStack.EnterTable(oTableMap.ExtName)
      oOldTable = oOldParent.OpenChild(oTableMap, strSQL)
      Try
         oNewTable = oNewParent.OpenChild(oTableMap)
         Try
            'very important to delete the records before searching the
            'newtable - the child requeries the parent to back it up to 
            'the parent (because child is the OLD table) which means that
            'we want to turn off any query associated with the new table
            'that screws things up.
            'this is different from the deletion of parents in the bindupdates
            'in that the select does not need the keys of this table and therefore
            'it doesn't matter whether or not they were cut before they were 
            'copied.
            If Not oNewTable.IsExternal Then
               ' The delete uses the new parent keys (bOld False) and the destination batch
               ' filter, unlike the source query.
               strWhere = BuildBatchDef_DocDefChildWhere(oTableMap, False)
               bWhere = (Len(strWhere) > 0)
               m_oEngine.DestinationMdb.Execute("delete from " & oTableMap.Name & strWhere & m_oEngine.AddBatchWhere(bWhere, oTableMap, ImportExportEngine.tagSourceOrDest.eDestTable, "", Nothing, Nothing), True)
            End If
            m_oEngine.CopyAutomaticRows(oOldTable, oNewTable)
         Finally
            If Not oNewTable Is Nothing Then oNewTable.Dispose()
         End Try
      Finally
         If Not oOldTable Is Nothing Then oOldTable.Dispose()
      End Try
      ' Old keys for this table are cleared once its rows are copied.
      m_oEngine.Translator.ClearOldPrimaryKeys(oTableMap)
      m_oCallStack.ExitTable()
   End Sub

   ''' <summary>
   ''' Builds one equality per ParentQueryColumns entry, the first joined with " WHERE " and the
   ''' rest with " AND "; no parent columns gives an empty string. DocDefID takes the stored old or
   ''' new parent DocDefID, other columns take the Translator's old or new parent key. Values are
   ''' concatenated unquoted, e.g. " WHERE BatchDefID = 4 AND DocDefID = 9".
   ''' </summary>
   Private Function BuildBatchDef_DocDefChildWhere(ByRef oTableMap As TableMap, ByRef bOld As Boolean) As String
      Dim oParentKey As ColumnMap
      Dim strWhere As String = String.Empty

      For Each oParentKey In oTableMap.ParentQueryColumns
         If Len(strWhere) = 0 Then
            strWhere = strWhere & " WHERE "
         Else
            strWhere = strWhere & " AND "
         End If
         strWhere = strWhere & oParentKey.Name & " = "
         If oParentKey.Name = "DocDefID" Then
            If bOld Then
               strWhere = strWhere & m_strOldParentDocDefID
            Else
               strWhere = strWhere & m_strNewParentDocDefID
            End If
         Else
            If bOld Then
               strWhere = strWhere & m_oEngine.Translator.GetOldParentKey(oParentKey)
            Else
               strWhere = strWhere & m_oEngine.Translator.GetNewParentKey(oParentKey)
            End If
         End If
      Next 'oParentKey
      BuildBatchDef_DocDefChildWhere = strWhere
   End Function
   ''' <summary>
   ''' Copies the DatabaseVars table when the destination's batch-filtered query finds no rows.
   ''' Otherwise, when both sides are databases and the source is above version 7, it overwrites
   ''' only the destination row the cursor is on with the source row's columns.
   ''' </summary>
   Private Sub ImportDatabaseVars(ByVal oOldParent As IBaseTable, ByVal oNewParent As IBaseTable)
      Dim oTableMap As TableMap
      Dim strSQL As String
      Dim oOldTable As IBaseTable
      Dim oNewTable As IBaseTable

      oTableMap = m_oTableMapCollection.Item(cm_strTblDatabaseVars)
      m_oCallStack.EnterTable(oTableMap.ExtName)
      ' bWhere is False because this query has no filter of its own for AddBatchWhere to extend.
      strSQL = "SELECT * FROM " & oTableMap.Name & m_oEngine.AddBatchWhere(False, oTableMap, ImportExportEngine.tagSourceOrDest.eDestTable, "", Nothing, Nothing)
      oOldTable = oOldParent.OpenChild(oTableMap)
      Try
         oNewTable = oNewParent.OpenChild(oTableMap, strSQL)
         Try
            'if the new destination table is empty then turn off the triggers and copy the values.
            If oNewTable.IsEOF Then
               m_oEngine.CopyAutomaticRows(oOldTable, oNewTable)
            Else
               'otherwise assume that we have an old database that had the row in it already but 
               'no records so now we have replaced those records but cannot figure out a way to change it
               'to No records without turning the database active flag off at LSL which we may do in a future
               'version at which time we can remove this code
               If Not oOldTable.IsExternal And Not oNewTable.IsExternal And m_oEngine.OldDbVersion > 7 Then
                  m_oEngine.CopyAutomaticColumns(oOldTable, oNewTable)
                  oNewTable.Update()
               End If
            End If
         Finally
            If Not oNewTable Is Nothing Then oNewTable.Dispose()
         End Try
      Finally
         If Not oOldTable Is Nothing Then oOldTable.Dispose()
      End Try
      m_oCallStack.ExitTable()

   End Sub
   ''' <summary>
   ''' Copies BatchDef rows using the query from BuildQuery, returning before any call-stack entry
   ''' when BuildQuery reports none. Existing destination rows are handled by DeleteExistingRecords,
   ''' then each source row that GetRowToUpdate accepts is copied, adjusted, synced to the batch
   ''' catalog, saved, and has its children copied.
   ''' </summary>
   Private Sub ImportBatchDef(ByVal oOldParent As IBaseTable, ByVal oNewParent As IBaseTable)
      Dim bSqlExists As Boolean
      Dim oTableMap As TableMap
      Dim strSQL As String
      Dim oOldTable As IBaseTable
      Dim oNewTable As IBaseTable
      Dim lRow As Integer

      oTableMap = m_oTableMapCollection.Item("BatchDef")
      'For Bug 3151 - There is duplication in Batchdef Table for where condition will not be applicable for Oracle Db. 
      strSQL = m_oEngine.BuildQuery(oTableMap, oOldParent, bSqlExists, Nothing)

      If Not bSqlExists Then Return

      m_oCallStack.EnterTable(oTableMap.ExtName)
      oOldTable = oOldParent.OpenChild(oTableMap, strSQL)
      Try
         oNewTable = oNewParent.OpenChild(oTableMap)
         Try
            m_oEngine.DeleteExistingRecords(oOldTable, oNewTable)

            lRow = 1
            Do While Not oOldTable.IsEOF
               m_oCallStack.Row = lRow
               If m_oEngine.GetRowToUpdate(oOldTable, oNewTable) Then
                  If Not m_oEngine.OldNameMap Is Nothing Then
                     ' When OldNameMap exists, it maps the source Name to the destination
                     ' BatchDefID.
                     m_oEngine.OldNameMap.Add(oOldTable.Value("Name").ToString(), oNewTable("BatchDefID"))
                  End If

                  m_oEngine.CopyAutomaticColumns(oOldTable, oNewTable)
                  ' Conversions from a source below version 24 also run UpdatePublishedBatchDef on
                  ' the new row.
                  If IsConversion(oOldTable, oNewTable) AndAlso m_oEngine.OldDbVersion < 24 Then
                     UpdatePublishedBatchDef(oNewTable)
                  End If
                  ' Set before ImportBatchDefToBatchCat, which reads OriginalBatchDefID as its
                  ' catalog key.
                  If DatabaseType = DbXmlConverter.KfxAcDatabaseType.KfxAcDbAdmin Then oNewTable.Value("OriginalBatchDefID") = oNewTable.Value("BatchDefID")
                  ImportBatchDefToBatchCat(oOldTable, oNewTable)

                  oNewTable.Update()

                  ' Children are copied after Update so the saved BatchDef row exists first.
                  m_oEngine.CopyAutomaticChildren(oOldTable, oNewTable)
               End If
               oOldTable.MoveNext()
               lRow = lRow + 1
            Loop
         Finally
            If Not oNewTable Is Nothing Then oNewTable.Dispose()
         End Try
      Finally
         If Not oOldTable Is Nothing Then oOldTable.Dispose()
      End Try

      m_oEngine.Translator.ClearOldPrimaryKeys(oTableMap)
      m_oCallStack.ExitTable()

   End Sub
   ''' <summary>
   ''' Adds or edits the BatchCat row whose OriginalBatchDefID matches the new BatchDef, copying
   ''' name, description and ID. It skips when there is no catalog or the database is a batch
   ''' database; publish databases also skip when the SiteGUID differs or the source is below
   ''' version 22.
   ''' </summary>
   Private Sub ImportBatchDefToBatchCat(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable)
      Dim oCat As KcRecordset
      Dim lOrigBatchDef As Integer
      Dim bAdd As Boolean

      If BatchCat Is Nothing Or DatabaseType = DbXmlConverter.KfxAcDatabaseType.KfxAcDbBatch Then Exit Sub
      If DatabaseType = DbXmlConverter.KfxAcDatabaseType.KfxAcDbPublish Then
         If SiteGuid <> oNewTable.Value("SiteGUID") Then Exit Sub
         If m_oEngine.OldDbVersion < 22 Then Exit Sub
      End If

      lOrigBatchDef = oNewTable.Value("OriginalBatchDefID")
      ' The lookup queries the catalog's BatchDefID table by OriginalBatchDefID, so each original
      ' definition has at most the one row found here.
      oCat = New KcRecordset(BatchCat.OpenRecordset("select * from BatchDefID where OriginalBatchDefID = " & lOrigBatchDef))
      Try
         If oCat.EOF Then
            oCat.AddNew()
            bAdd = True
         Else
            oCat.Edit()
            bAdd = False
         End If
         ' The catalog row's BatchDefID is the original ID, not the BatchDefID of the new row.
         oCat.FieldValue("BatchDefID") = lOrigBatchDef
         oCat.FieldValue("Name") = oNewTable.Value("Name")
         oCat.FieldValue("Description") = oNewTable.Value("Description")
         oCat.FieldValue("OriginalBatchDefID") = oNewTable.Value("OriginalBatchDefID")
         ' The GUID is written only on a new row whose GUID field is empty, so an existing catalog
         ' GUID is never replaced.
         If bAdd And Len(oCat.FieldValue("BatchDefGUID")) = 0 Then oCat.FieldValue("BatchDefGUID") = oNewTable.Value("BatchDefGUID")
         ' ClearPubDate nulls LastPublished and zeroes PublishedBatchDefID; without it only new
         ' rows get PublishedBatchDefID 0, and existing rows keep their publish data.
         If ClearPubDate Then
            oCat.FieldValue("LastPublished") = System.DBNull.Value
            oCat.FieldValue("PublishedBatchDefID") = 0
         ElseIf bAdd Then
            oCat.FieldValue("PublishedBatchDefID") = 0
         End If
         oCat.Update()
      Finally
         If oCat IsNot Nothing Then oCat.Dispose()
      End Try
   End Sub

#End Region

End Class
End Namespace
