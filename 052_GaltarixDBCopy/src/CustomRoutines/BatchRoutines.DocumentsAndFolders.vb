Option Compare Text
Option Strict Off
Option Explicit On

Imports Galtarix.Cts.BatchDB

Namespace CustomRoutines

Partial Friend Class BatchRoutines
	Implements IBaseRoutines, System.IDisposable

#Region "Private Data Members"

#End Region

#Region "Document Export"

	Private Function ExportDocuments(ByRef oOldParent As Galtarix.DBCopy.IO.DaoTable, ByRef oNewParent As Galtarix.DBCopy.IO.XmlDumpTable) As Boolean
		Dim oTableMap As Schema.TableMap
		Dim strQuery As String
		Dim strWhere As String

		m_oCallStack.EnterTable("Document")

		'The functionality added by the ShortName property in previous releases
		'has been removed. The card feature doesn't exist anymore.
		'This means that the export/import process does not have to be done page by page.
		'There are two scenarios:
		'	Export/import all documents of a batch (first doc = 0)
		'	Export/import only specific documents of a batch (first doc > 0) (this will only be done with minimum info of document, batch and page level. No commands/templates etc.)

		If Me.FirstDoc = 0 Then
			'do not save batch folder info
			ExportDocuments = True
			m_oCallStack.ExitTable()
			Exit Function
		End If

		' FirstDoc of -1 reports False, meaning nothing was exported here. FirstDoc of 0 reports
		' True without exporting any documents.
		If Me.FirstDoc = -1 Then
			'just update folder id's
			ExportDocuments = False
			m_oCallStack.ExitTable()
			Exit Function
		End If

		KfxAssert(Me.FirstDoc > 0, "")

		' A document range cannot be exported from a batch that has folders, so the export raises
		' an error if any BatchFolder row exists.
		strQuery = "SELECT COUNT(*) AS FolderCount FROM BatchFolder"

		strQuery = strQuery & m_oEngine.AddBatchWhere(False, GetTable("BatchFolder"), ImportExportEngine.tagSourceOrDest.eSourceTable, "", Nothing, Nothing)
		Using oDocFolderRs As New KcRecordset(m_oEngine.Translator.SourceDatabase.OpenRecordset(strQuery))
			If oDocFolderRs.FieldValueLong("FolderCount") > 0 Then
				RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrNotSupportedWithFolders, "")
			End If
		End Using

		'If you want to publish specific documents, commands templates etc. shoudn't be published, sorry scripting maybe :)

		oTableMap = GetTable("BatchDocument")
		' The range is inclusive. For example, FirstDoc = 2 and LastDoc = 4 exports the documents
		' numbered 2, 3 and 4, in order.
		strWhere = " ( BatchDocument.OrderNumber >= " & CStr(Me.FirstDoc) & " and BatchDocument.OrderNumber <= " & CStr(Me.LastDoc) & " ) "

		Using oOldDocs As Galtarix.DBCopy.IO.IBaseTable = oOldParent.OpenChild(oTableMap, _
		"SELECT BatchDocument.* FROM BatchDocument WHERE " & strWhere & m_oEngine.AddBatchWhere(True, oTableMap, ImportExportEngine.tagSourceOrDest.eSourceTable, "", Nothing, Nothing) & " ORDER BY BatchDocument.OrderNumber")
			Using oNewDocs As Galtarix.DBCopy.IO.IBaseTable = oNewParent.OpenChild(oTableMap)
				m_oEngine.CopyAutomaticRows(oOldDocs, oNewDocs)
			End Using
		End Using

		' Old document keys are cleared once the range is written, so they cannot be matched
		' later.
		m_oEngine.Translator.ClearOldPrimaryKeys(oTableMap)
		m_oCallStack.ExitTable()

		ExportDocuments = True
	End Function

	Private Function ExportBatchField(ByRef oOldParent As Galtarix.DBCopy.IO.DaoTable, ByRef oNewParent As Galtarix.DBCopy.IO.XmlDumpTable) As Boolean
		Dim strTableName As String

		strTableName = oOldParent.TableMap.Name

		' True means the fields were exported for this parent. A folder parent exports nothing and
		' returns False. Any other parent asserts and also returns False.
		Select Case strTableName
			Case "BatchDocument"
				'doc-level field
				ExportDocumentBatchField(oOldParent, oNewParent)
				ExportBatchField = True

			Case "BatchFolder"
				ExportBatchField = False

			Case "BatchTableRow"
				ExportTableRowBatchField(oOldParent, oNewParent)
				ExportBatchField = True

			Case Else
				KfxAssert(False, "")
		End Select
	End Function

	Private Sub ExportDocumentBatchField(ByRef oOldParent As Galtarix.DBCopy.IO.DaoTable, ByRef oNewParent As Galtarix.DBCopy.IO.XmlDumpTable)
		Dim oBatchFieldMap As Schema.TableMap
		Dim lCount As Integer
		Dim oDocs As Galtarix.IKdoLib.IKdoDatabase

		oBatchFieldMap = m_oTableMapCollection("BatchField")
		m_oCallStack.EnterTable(oBatchFieldMap.ExtName)

		' The recordset is opened once and reused for every document; each call positions within
		' it by DocID.
		If m_oDocumentFieldsRecordset Is Nothing Then
			oDocs = m_oEngine.Translator.SourceDatabase
			Using oCmd As New KcCommand(oDocs.GetNewCommand("#procopendocumentfieldrecordset"))
				m_oDocumentFieldsRecordset = oCmd.OpenRecordset()
			End Using
			KfxAssert(Not m_oDocumentFieldsRecordset Is Nothing, "")
		End If

		Using oOldBatchFields As Galtarix.DBCopy.IO.IBaseTable = oOldParent.CreateFromIndexedRecordset(oBatchFieldMap, m_oDocumentFieldsRecordset, "DocID")

			Using oNewBatchFields As Galtarix.DBCopy.IO.IBaseTable = oNewParent.OpenChild(oBatchFieldMap)
				lCount = 1

				Do Until oOldBatchFields.IsEOF()
					m_oCallStack.Row = lCount

					' Only fields with an empty TableID are written here. Fields that belong to
					' table rows are exported through ExportTableRowBatchField.
					If Len(oOldBatchFields.Value("TableID")) = 0 Then
						If m_oEngine.GetRowToUpdate(oOldBatchFields, oNewBatchFields) Then
							m_oEngine.CopyAutomaticColumns(oOldBatchFields, oNewBatchFields)
							oNewBatchFields.Update()

							m_oEngine.CopyAutomaticChildren(oOldBatchFields, oNewBatchFields)
							' The row counter advances only for fields actually written.
							lCount += 1
						End If
					End If

					oOldBatchFields.MoveNext()
				Loop
			End Using
		End Using

		m_oCallStack.ExitTable()
	End Sub


	Private Sub ExportTableRowBatchField(ByRef oOldParent As Galtarix.DBCopy.IO.DaoTable, ByRef oNewParent As Galtarix.DBCopy.IO.XmlDumpTable)
		Dim oBatchFieldMap As Schema.TableMap
		Dim oDocs As Galtarix.IKdoLib.IKdoDatabase

		oBatchFieldMap = m_oTableMapCollection("BatchField")
		m_oCallStack.EnterTable(oBatchFieldMap.ExtName)

		' Opened once and reused for every table row, which are looked up by TablesRowID.
		If m_oBatchRowFieldsRecordset Is Nothing Then
			oDocs = m_oEngine.Translator.SourceDatabase
			Using oCmd As New KcCommand(oDocs.GetNewCommand("#ProcOpenRowFieldRecords"))
				m_oBatchRowFieldsRecordset = oCmd.OpenRecordset()
			End Using
			KfxAssert(Not m_oBatchRowFieldsRecordset Is Nothing, "")
		End If

		Using oOldBatchFields As Galtarix.DBCopy.IO.IBaseTable = oOldParent.CreateFromIndexedRecordset(oBatchFieldMap, m_oBatchRowFieldsRecordset, "TablesRowID")

			Using oNewBatchFields As Galtarix.DBCopy.IO.IBaseTable = oNewParent.OpenChild(oBatchFieldMap)
				m_oEngine.CopyAutomaticRows(oOldBatchFields, oNewBatchFields)
			End Using
		End Using

		m_oCallStack.ExitTable()
	End Sub

	Private Sub ExportBatchTable(ByRef oOldParent As Galtarix.DBCopy.IO.DaoTable, ByRef oNewParent As Galtarix.DBCopy.IO.XmlDumpTable)
		Dim oBatchTableMap As Schema.TableMap
		Dim oDocs As Galtarix.IKdoLib.IKdoDatabase

		oBatchTableMap = m_oTableMapCollection("BatchTable")
		m_oCallStack.EnterTable(oBatchTableMap.ExtName)

		' Opened once and reused for every document, which are looked up by DocID.
		If m_oBatchTableRecordset Is Nothing Then
			oDocs = m_oEngine.Translator.SourceDatabase
			Using oCmd As New KcCommand(oDocs.GetNewCommand("#ProcOpenDocumentTableRecordset"))
				m_oBatchTableRecordset = oCmd.OpenRecordset()
			End Using
			KfxAssert(Not m_oBatchTableRecordset Is Nothing, "")
		End If

		Using oOldBatchTables As Galtarix.DBCopy.IO.IBaseTable = oOldParent.CreateFromIndexedRecordset(oBatchTableMap, m_oBatchTableRecordset, "DocID")

			Using oNewBatchTables As Galtarix.DBCopy.IO.IBaseTable = oNewParent.OpenChild(oBatchTableMap)
				m_oEngine.CopyAutomaticRows(oOldBatchTables, oNewBatchTables)
			End Using
		End Using

		m_oCallStack.ExitTable()
	End Sub

	Private Sub ExportBatchTableRow(ByRef oOldParent As Galtarix.DBCopy.IO.DaoTable, ByRef oNewParent As Galtarix.DBCopy.IO.XmlDumpTable)
		Dim oBatchTableRowMap As Schema.TableMap
		Dim oDocs As Galtarix.IKdoLib.IKdoDatabase

		oBatchTableRowMap = m_oTableMapCollection("BatchTableRow")
		m_oCallStack.EnterTable(oBatchTableRowMap.ExtName)

		' Opened once and reused for every table, whose rows are looked up by TableID.
		If m_oBatchTableRowRecordset Is Nothing Then
			oDocs = m_oEngine.Translator.SourceDatabase
			Using oCmd As New KcCommand(oDocs.GetNewCommand("#ProcOpenTableRowRecords"))
				m_oBatchTableRowRecordset = oCmd.OpenRecordset()
			End Using
			KfxAssert(Not m_oBatchTableRowRecordset Is Nothing, "")
		End If

		Using oOldBatchTableRows As Galtarix.DBCopy.IO.IBaseTable = oOldParent.CreateFromIndexedRecordset(oBatchTableRowMap, m_oBatchTableRowRecordset, "TableID")

			Using oNewBatchTableRows As Galtarix.DBCopy.IO.IBaseTable = oNewParent.OpenChild(oBatchTableRowMap)
				m_oEngine.CopyAutomaticRows(oOldBatchTableRows, oNewBatchTableRows)
			End Using
		End Using

		m_oCallStack.ExitTable()
	End Sub

#End Region

#Region "Folder Creation Rule Export"

	Private Sub ExportFolderCreationRule(ByRef oOldParent As Galtarix.DBCopy.IO.DaoTable, ByRef oNewParent As Galtarix.DBCopy.IO.XmlDumpTable)
		Dim oFCRuleMap As Schema.TableMap
		Dim strParentKey As String

		oFCRuleMap = m_oTableMapCollection("FolderCreationRule")
		m_oCallStack.EnterTable(oFCRuleMap.ExtName)

		' Rules are selected by the old key of the parent folder definition, so this must run
		' while that key is still recorded.
		strParentKey = m_oEngine.Translator.GetOldParentKey(oFCRuleMap.Columns("BatchDefFolderDefID"))

		Using oOldFCRules As Galtarix.DBCopy.IO.IBaseTable = oOldParent.OpenChild(oFCRuleMap, _
		"SELECT FolderCreationRule.* FROM FolderCreationRule WHERE BatchDefFolderDefID = " & strParentKey & m_oEngine.AddBatchWhere(True, oFCRuleMap, ImportExportEngine.tagSourceOrDest.eSourceTable, "", Nothing, Nothing))
			Using oNewFCRules As Galtarix.DBCopy.IO.IBaseTable = oNewParent.OpenChild(oFCRuleMap)
				m_oEngine.CopyAutomaticRows(oOldFCRules, oNewFCRules)
			End Using
		End Using

		' Old rule keys are cleared after export, so a later parent starts from an empty set.
		m_oEngine.Translator.ClearOldPrimaryKeys(oFCRuleMap)
		m_oCallStack.ExitTable()
	End Sub

#End Region


#Region "Document Import"

	Private Sub ImportDocuments(ByVal oOldParent As Galtarix.DBCopy.IO.IBaseTable, ByVal oNewParent As Galtarix.DBCopy.IO.IBaseTable)
		Dim oOldDocs As Galtarix.DBCopy.IO.IBaseTable
		Dim oTableMap As Schema.TableMap
		Dim eOldParentContext As Translator.IndexFieldParentContextEnum
		Dim oOldPages As Galtarix.DBCopy.IO.IBaseTable
		Dim oDocDefID As Galtarix.DBCopy.Schema.ColumnMap
		Dim oDocDefTable As Galtarix.DBCopy.Schema.TableMap
		Dim oOldDocFields As Galtarix.DBCopy.IO.IBaseTable
		Dim oOldDocProperties As Galtarix.DBCopy.IO.IBaseTable
		Dim oOldDocPartialRels As Galtarix.DBCopy.IO.IBaseTable
		Dim oDocCustomStringStorage As Galtarix.DBCopy.IO.IBaseTable
		Dim bExternal As Boolean
		Dim lDocumentID As Integer


		m_oCallStack.EnterTable("Document")

		'If you want to import specific documents, commands templates etc. shoudn't be imported, sorry scripting maybe :)

		If Me.FirstDoc = 0 Then
			m_oCallStack.ExitTable()
			Exit Sub
		End If

		eOldParentContext = m_oEngine.Translator.IndexFieldParentContext
		' While documents are imported, index fields resolve against the document definition. The
		' previous context is restored after the loop.
		m_oEngine.Translator.IndexFieldParentContext = Translator.IndexFieldParentContextEnum.indexfieldparentDocDef

		' Indexed lookup is used only for a database source of version 21 or later. Otherwise the
		' child is opened directly.
		If Not oOldParent.IsExternal And 21 <= m_oEngine.OldDbVersion Then
			oOldDocs = OpenIndexedChild(GetTable("BatchDocument"), oOldParent)
		Else
			oOldDocs = oOldParent.OpenChild(GetTable("BatchDocument"))
		End If

		Using oOldDocs
			Using oNewDocs As Galtarix.DBCopy.IO.IBaseTable = oNewParent.OpenChild(GetTable("BatchDocument"))
				' Old documents are deleted only once per instance, even when this routine runs
				' for several parents.
				If Not m_bDeletedOldDocuments Then
					InitLastPageID()
					DeleteChildrenFirst(oOldDocs.TableMap.Name)
					m_bDeletedOldDocuments = True
				End If

				'open the pages recordset
				Using oNewPages As Galtarix.DBCopy.IO.IBaseTable = oNewDocs.OpenChild(GetTable("BatchPage"))

					'open the document level fields recordset
					Using oNewDocFields As Galtarix.DBCopy.IO.IBaseTable = oNewDocs.OpenChild(GetTable("BatchField"))

						Using oNewDocPartialRels As Galtarix.DBCopy.IO.IBaseTable = oNewDocs.OpenChild(GetTable("BatchDocumentPartialRel"))

							Using oNewDocProperties As Galtarix.DBCopy.IO.IBaseTable = oNewDocs.OpenChild(GetTable("BatchDocumentProperty"))
								Using oNewDocCustomStringStorage As Galtarix.DBCopy.IO.IBaseTable = oNewDocs.OpenChild(GetTable("DocumentCustomStringStorage"))

									'MRODAs get lost if not NULLed out prior to an update in DB20, even though the columns appear to be NULL
									'There appears to be a bug in DAO whereby a column whose type is varchar is returned with the above
									'property even though it is marked as IsNull ("IsNull=Y" in the .tds file), and how DAO CREATES tables with a varchar in DB20 and above
									'When we create a varchar with IsNull=Y (default) and populate any other field in the same record via
									'column definition, the default value for that "IsNull = Y" column remains populated with invalid data
									'This does not occur when the columns are defined as medium text.  The workaround for now is to reference any column
									'within the record after calling .GetNewRow and prior to .Update.  Using Value("DocID") has even less impact than
									'calling .IsColumnNull since we aren't interested in whether it is null.  We are simply accessing it...

									bExternal = oOldParent.IsExternal

									Dim intFormDefID As Integer
									' FirstDoc of -1 skips this step. Otherwise the batch key
									' mapping is saved, and document numbering is seeded one below
									' FirstDoc; for example, FirstDoc = 3 sets OrderNumber to 2.
									If Me.FirstDoc > -1 Then
										oTableMap = GetTable("Batch")
										m_oEngine.Translator.SaveNewPrimaryKey(oTableMap, oTableMap.Columns("BatchID"), CStr(m_oEngine.DestBatchID), m_oEngine.SrcBatchID.ToString)

										oNewDocs.OrderNumber = Me.FirstDoc - 1
									End If

									oTableMap = oNewDocs.TableMap

									Do Until oOldDocs.IsEOF()
										oNewDocs.GetNewRow()
										m_oCallStack.Row = oNewDocs.OrderNumber
										m_oEngine.CopyAutomaticColumns(oOldDocs, oNewDocs)
										' The DocID mapping must exist before any pages, fields or
										' properties are imported, because their DocID columns are
										' translated through it.
										m_oEngine.Translator.SaveNewPrimaryKey(oTableMap, oTableMap.Columns("DocID"), oNewDocs.Value("DocID"), oOldDocs.Value("DocID"))


										' An external source carries no usable PageCount, so the
										' count is taken from the number of page records. A
										' database source copies the stored value.
										If bExternal Then
											oOldPages = oOldDocs.OpenChild(GetTable("BatchPage"))
											oNewDocs.Value("PageCount") = CStr(oOldPages.RecordCount)
										Else
											oNewDocs.Value("PageCount") = oOldDocs.Value("PageCount")
											oOldPages = OpenIndexedChild(GetTable("BatchPage"), oOldDocs)
										End If

										Using oOldPages
											' Read FormDefID before the NULL check. A NULL value
											' is replaced with 0 in both the row and intFormDefID,
											' and that skips all field, table, property and
											' storage imports below.
											intFormDefID = oNewDocs("FormDefID")
											'Even though FormDefID column can't be NULL (Inferred in C++ SQL schema)
											'We need to use ColumnValueIsNull because in Dynamic fileformat users we occasionally (inexplicably)
											'get a null value in a document with a valid FormDefID
											'This is a total fluke, but is related to how minColLen (SetMinUsedColumns) is working with
											'defaults as it appears to be with columns that have defaults and can't be NULL
											'This bug is new to the PSDK with 9.0, where exporting is done by minColLen.
											'We never had this problem with 6.1
											'I'll keep the value check above for extra assurance that I'm not getting the NULL
											'when I -do- get a value for FormDefID
											If oNewDocs.ColumnValueIsNull(oNewDocs.TableMap.Columns("FormDefID")) Then
												oNewDocs.Value("FormDefID") = "0"
												intFormDefID = 0
											End If
											' The document row is written before its pages are
											' imported.
											oNewDocs.Update()

											If Not bExternal Then
												lDocumentID = oOldDocs.Value("DocID")
											End If

											'import the pages for this doc
											oNewPages.OrderNumber = 0
											ImportDocumentPages(oOldPages, oNewPages, lDocumentID)
										End Using

										'MRODA's get lost if not NULLed out prior to an update in DB 20, even though the columns appear to be NULL
										'See notes above with theFormDefID
										If intFormDefID <> 0 Then
											m_oEngine.Translator.SaveNewPrimaryKey(oTableMap, oTableMap.Columns("FormDefID"), intFormDefID.ToString, oOldDocs.Value("FormDefID"))
											oDocDefTable = GetTable("DocumentDef")
											oDocDefID = oDocDefTable.Columns("DocDefID")
											m_oEngine.Translator.SaveNewPrimaryKey(oDocDefTable, oDocDefTable.Columns("DocDefID"), GetDocDefID(oNewDocs, intFormDefID).ToString, "")

											If bExternal Then
												oOldDocFields = oOldDocs.OpenChild(GetTable("BatchField"))
											Else
												oOldDocFields = OpenIndexedChild(GetTable("BatchField"), oOldDocs)
											End If

											Using oOldDocFields
												'import the document level fields for this doc
												ImportDocumentChild(oOldDocFields, oNewDocFields, lDocumentID)
											End Using

											' Field tables are read as a separate child only from
											' an external source.
											If bExternal Then
												Using oOldDocTables As Galtarix.DBCopy.IO.IBaseTable = oOldDocs.OpenChild(GetTable("BatchTable"))
													ImportBatchTables(oOldDocTables, oNewDocFields)
												End Using
											End If

											' Document properties exist only in source databases
											' newer than version 7.
											If m_oEngine.OldDbVersion > 7 Then
												If bExternal Then
													oOldDocProperties = oOldDocs.OpenChild(GetTable("BatchDocumentProperty"))
												Else
													oOldDocProperties = OpenIndexedChild(GetTable("BatchDocumentProperty"), oOldDocs)
												End If
												Using oOldDocProperties
													ImportDocumentChild(oOldDocProperties, oNewDocProperties, lDocumentID)
												End Using
											End If

											' Partial relations exist only in source databases
											' newer than version 9.
											If m_oEngine.OldDbVersion > 9 Then
												If bExternal Then
													oOldDocPartialRels = oOldDocs.OpenChild(GetTable("BatchDocumentPartialRel"))
												Else
													oOldDocPartialRels = OpenIndexedChild(GetTable("BatchDocumentPartialRel"), oOldDocs)
												End If
												Using oOldDocPartialRels
													ImportDocumentChild(oOldDocPartialRels, oNewDocPartialRels, lDocumentID)
												End Using
											End If

											' Custom string storage exists only in source
											' databases newer than version 12.
											If m_oEngine.OldDbVersion > 12 Then
												'Import document custom string storage
												If bExternal Then
													oDocCustomStringStorage = oOldDocs.OpenChild(GetTable("DocumentCustomStringStorage"))
												Else
													oDocCustomStringStorage = OpenIndexedChild(GetTable("DocumentCustomStringStorage"), oOldDocs)
												End If
												Using oDocCustomStringStorage
													ImportDocumentChild(oDocCustomStringStorage, oNewDocCustomStringStorage, lDocumentID)
												End Using
											End If
										End If

										oOldDocs.MoveNext()
									Loop
								End Using
							End Using
						End Using
					End Using
				End Using

				' Drop the key mappings for documents and restore the index-field context saved on
				' entry.
				m_oEngine.Translator.ClearNewPrimaryKeys(oNewDocs.TableMap)
				m_oEngine.Translator.ClearOldPrimaryKeys(oNewDocs.TableMap)
				m_oEngine.Translator.IndexFieldParentContext = eOldParentContext
			End Using
		End Using

		m_oCallStack.ExitTable()
	End Sub


#End Region

#Region "Folder Import"

	Private Sub ImportFolders(ByVal oOldParent As Galtarix.DBCopy.IO.IBaseTable, ByVal oNewParent As Galtarix.DBCopy.IO.IBaseTable)
		Dim bHaveBatch As Boolean
		Dim eOldContext As Translator.IndexFieldParentContextEnum
		Dim oTableMap As Schema.TableMap
		Dim oOldFolders As Galtarix.DBCopy.IO.IBaseTable
		Dim strQuery As String
		Dim oCol As Schema.ColumnMap
		Dim oFolDefTable As Schema.TableMap
		Dim oOldParentKey As IndexedParentKeyData

		If Me.m_oEngine.OldDbVersion < 21 Then
			'before DB v21, folders did not exist in Batch Documents.
			Exit Sub
		End If

		m_oCallStack.EnterTable("Folder")

		eOldContext = Me.m_oEngine.Translator.IndexFieldParentContext
		' While folders are imported, index fields resolve against the folder definition. The
		' previous context is restored on exit.
		Me.m_oEngine.Translator.IndexFieldParentContext = Translator.IndexFieldParentContextEnum.indexfieldparentFolderDef

		' Existing folders are deleted and the parent IDs are reset only when entering from the
		' batch itself. Nested calls from a folder parent keep the IDs that the outer loop set.
		If "Batch" = oOldParent.TableMap.Name Then
			InitLastPageID()
			DeleteExistingFolders()
			Me.m_lOldBatchFolderParentID = -1
			Me.m_lNewBatchFolderParentID = -1
		End If

		oTableMap = GetTable("BatchFolder")

		If oOldParent.IsExternal Then
			oOldFolders = oOldParent.OpenChild(oTableMap)
		Else
			oOldParentKey = New IndexedParentKeyData
			strQuery = m_oEngine.BuildQuery(oTableMap, oOldParent, bHaveBatch, oOldParentKey)

			KfxAssert(oOldParentKey.IsValid, "")
			KfxAssert(bHaveBatch, "")

			'This will cause any previous value of m_lOldBatchFolderParentID to
			'be saved automatically, and restored when the parent key is
			'reloaded.
			If Me.m_lOldBatchFolderParentID > 0 Then
				oOldParentKey.Value = Me.m_lOldBatchFolderParentID
			Else
				oOldParentKey.SetNull()
			End If
			oOldFolders = oOldParent.OpenChild(oTableMap, strQuery, oOldParentKey)
		End If

		Using oOldFolders
			Using oNewFolders As Galtarix.DBCopy.IO.IBaseTable = oNewParent.OpenChild(oTableMap)

				Do Until oOldFolders.IsEOF()
					Dim lOldParentID As Integer
					Dim lNewParentID As Integer

					oNewFolders.GetNewRow()
					m_oCallStack.Row = oNewFolders.OrderNumber
					' The GUID is updated before the row is written.
					m_oEngine.CopyAutomaticColumns(oOldFolders, oNewFolders)
					UpdateGUID(oNewFolders)
					oNewFolders.Update()

					'BatchFolder had no parent columns, but it still had nested children
					'Need to adjust the IDs since we are manually creating the parent relationships
					If Not oOldParent.IsExternal Then
						' Folders nest, and CopyAutomaticChildren can reach this routine again for
						' the children of this folder. So the current parent IDs are stashed here,
						' replaced with this folder's IDs for the nested call, and restored at the
						' bottom of the loop body.
						lOldParentID = m_lOldBatchFolderParentID
						m_lOldBatchFolderParentID = oOldFolders.Value("FolderID")
					End If
					lNewParentID = Me.m_lNewBatchFolderParentID
					Me.m_lNewBatchFolderParentID = oNewFolders.Value("FolderID")

					oFolDefTable = GetTable("FolderDef")
					oCol = oFolDefTable.Columns("FolderDefID")
					' Map the new FolderDefID to the old one before the children are copied, so
					' nested rows can translate it.
					Me.m_oEngine.Translator.SaveNewPrimaryKey(oFolDefTable, oCol, oNewFolders.ColumnValue(oCol), oOldFolders.ColumnValue(oCol))

					Me.m_oEngine.CopyAutomaticChildren(oOldFolders, oNewFolders)

					' Restore the parent IDs saved above, so the next sibling folder is read and
					' linked under the same parent as this one.
					Me.m_lOldBatchFolderParentID = lOldParentID
					Me.m_lNewBatchFolderParentID = lNewParentID

					oOldFolders.MoveNext()
				Loop
			End Using
		End Using

		Me.m_oEngine.Translator.ClearOldPrimaryKeys(oTableMap)
		Me.m_oEngine.Translator.IndexFieldParentContext = eOldContext
		m_oCallStack.ExitTable()
	End Sub

	Private Sub ImportBatch(ByVal oOldParent As Galtarix.DBCopy.IO.IBaseTable, ByVal oNewParent As Galtarix.DBCopy.IO.IBaseTable)
		Dim oTableMap As Schema.TableMap

		m_oCallStack.EnterTable("Batch")

		oTableMap = GetTable("Batch")

		Using oOldBatchs As Galtarix.DBCopy.IO.IBaseTable = oOldParent.OpenChild(oTableMap)
			Using oNewBatchs As Galtarix.DBCopy.IO.IBaseTable = oNewParent.OpenChild(oTableMap)

				Do Until oOldBatchs.IsEOF()
					m_oEngine.GetRowToUpdate(oOldBatchs, oNewBatchs)
					m_oCallStack.Row = oNewBatchs.OrderNumber
					m_oEngine.CopyAutomaticColumns(oOldBatchs, oNewBatchs)
					' The row is written first with the copied columns. The signature column is
					' then set to the marker "ComputeSig" and written again.
					oNewBatchs.Update() 'do we need to save something in the batch?
					oNewBatchs.Value("ACISPUtilSignature") = "ComputeSig"
					' The source GUID is kept so that the batch can be updated with it later.
					m_strBatchGUID = oOldBatchs.Value("BatchGUID")
					oNewBatchs.Update()
					m_oEngine.CopyAutomaticChildren(oOldBatchs, oNewBatchs)
					oOldBatchs.MoveNext()
				Loop
			End Using
		End Using

		m_oEngine.Translator.ClearOldPrimaryKeys(oTableMap)

		m_oCallStack.ExitTable()
	End Sub

#End Region

End Class

End Namespace
