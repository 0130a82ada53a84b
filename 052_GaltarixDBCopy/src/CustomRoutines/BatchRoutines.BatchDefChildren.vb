Option Compare Text

#Region "Imports"
Imports System.Data.OleDb
Imports System.Runtime.CompilerServices
Imports System.Text
Imports Galtarix.DBCopy.IO
Imports Galtarix.DBCopy.Schema
Imports Galtarix.IKdoLib
Imports Galtarix.ObroVia
#End Region

Namespace CustomRoutines

    Partial Friend Class BatchRoutines

#Region "Class Variables"

        Implements IDisposable


        ' Metadata for BatchDefID properties

#End Region

#Region "Import Copy Children of Node Classes"

        'Called from..BatchDef
        ' Import functions shared by a number of recordsets because
        ' the source table has only orderNumber in it, together with
        ' the universal fields. The name field changes from what's
        'In DOCRTYPE/BATCHDEF to what's in NAMES
        Private Sub ImportFunction(ByVal oOldParent As IBaseTable, ByRef oNewParent As DaoTable)

            Dim strSQL As String
            Dim lRow As Integer
            Dim oTableMap As TableMap = m_oTableMapCollection.Item("Functions")
            Dim bRowRestriction As Boolean

            ' Make the normal query
            strSQL = m_oEngine.BuildQuery(oTableMap, oOldParent, bRowRestriction)
            ' With no parent restriction nothing is imported. Returning before EnterTable keeps
            ' the call stack balanced.
            If Not bRowRestriction Then
                Return
            End If
            m_oCallStack.EnterTable(oTableMap.ExtName)

            Using oOldTable As IBaseTable = oOldParent.OpenChild(oTableMap, strSQL), oNewTable As IBaseTable = oNewParent.OpenChild(oTableMap)
                ' Transfer the recordset
                lRow = 1
                ' Counts functions already present for the destination published batchdef. If any
                ' exist, none are copied and the existing ones are left as they are.
                Dim oKdoRs As KdoRecordset = oNewParent.Database.OpenRecordset("SELECT COUNT(*) FROM Functions WHERE PublishedBatchDefID=" & m_oEngine.DestPubBatchDefID)
                Using oRs As New KcRecordset(oKdoRs)
                    ' Make sure that we only do this once. Even though there may be
                    ' multiple batchdef child folders, we only want to import functions
                    ' once.
                    If oRs.FieldValueLong(0) = 0 Then
                        While Not oOldTable.IsEOF
                            ' Add a new row
                            Me.m_oCallStack.Row = lRow
                            oNewTable.GetNewRow()
                            Me.m_oEngine.RowAction = ImportExportEngine.TransferModes.NoDuplicateFound
                            Me.m_oEngine.CopyAutomaticColumns(oOldTable, oNewTable)
                            oNewTable.Update()
                            Me.m_oEngine.CopyAutomaticChildren(oOldTable, oNewTable)
                            oOldTable.MoveNext()
                            lRow = lRow + 1
                        End While
                    End If
                End Using

            End Using

            ' Old keys for Functions are cleared even when no row was copied, so they cannot leak
            ' into later tables.
            m_oEngine.Translator.ClearOldPrimaryKeys(oTableMap)
            m_oCallStack.ExitTable()


        End Sub

        ''' <summary>
        ''' Returns True when the caller should copy into a row. A duplicate is a destination row
        ''' with the same OrderNumber and upper-cased Name in the destination batch scope. For an
        ''' external destination it returns True without starting a new row here.
        ''' </summary>
        Friend Function GetFunctionRowToUpdate(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable) As Boolean
            Dim oTableMap As TableMap = oOldTable.TableMap

            'test for existence
            If Not oNewTable.IsExternal Then
                Using oTestTable As IBaseTable = oNewTable.OpenChild(oTableMap, "SELECT * FROM Functions WHERE OrderNumber=" & oOldTable.Value("OrderNumber") _
                    & " AND Name=" & m_oEngine.DestinationMdb.FormatValue("Functions", "Name", UCase(oOldTable.Value("Name")) _
                        ) & m_oEngine.AddBatchWhere(True, oTableMap, ImportExportEngine.tagSourceOrDest.eDestTable))
                    If oTestTable.IsEOF Then
                        'Row dows not exist. Add it
                        oNewTable.GetNewRow()
                        m_oEngine.RowAction = ImportExportEngine.TransferModes.NoDuplicateFound
                        Return True
                    Else
                        Return False
                    End If
                End Using
            Else
                Return True
            End If
        End Function

        'Called from ..DOCDEFS
        ' Import functions shared
        Private Sub ImportQueues(ByVal oOldParent As IBaseTable, ByVal oNewParent As IBaseTable, ByRef oChildTable As TableMap)
            Dim oTableMap As TableMap = GetTable(oChildTable.Name)
            Dim strSQL As String

            ' Existing queue rows under the translated parent are deleted before the copy, so a
            ' repeated import replaces them instead of adding a second set.
            strSQL = "DELETE FROM " & oChildTable.Name & " WHERE " & _
                m_oEngine.Translator.BuildParentWhereClause(oTableMap.ParentQueryColumns, False) _
                        & m_oEngine.AddBatchWhere(True, oTableMap, ImportExportEngine.tagSourceOrDest.eDestTable)

            m_oEngine.DestinationMdb.Execute(strSQL, True)

            m_oEngine.CopyAutomaticTable(oOldParent, oNewParent, oChildTable.Name)

        End Sub

        Private Sub CopyBatchTotalIndexField(ByRef oOldTable As IBaseTable, _
                              ByRef oNewTable As IBaseTable, _
                              ByRef oColumn As ColumnMap)

            Dim oTableMap As TableMap
            Dim strDocDefID As String
            Dim strIndexfieldID As String
            Dim strDocDefName As String
            Dim strKey As String

            ' An external table stores names, while a database table stores IDs. So the
            ' IndexFieldID is carried across as an index field name plus its document def name.
            If oOldTable.IsExternal Then
                ' In this case, the index field name is on the column
                ' and the docuemnt def name is at the table level
                strKey = oOldTable.ColumnValue(oColumn)
                strDocDefName = oOldTable.Value("DocDefID")
            Else
                'get the name of the field
                strIndexfieldID = oOldTable.ColumnValue(oColumn)
                oTableMap = GetTable("IndexField")
                ' get the name and DocDefID from the IndexField table
                Using oRs As IBaseTable = oOldTable.OpenChild(oTableMap, "select * from IndexField where IndexFieldID=" _
                          & strIndexfieldID & m_oEngine.AddBatchWhere(True, oTableMap, ImportExportEngine.tagSourceOrDest.eSourceTable))
                    strKey = oRs.Value("Name")
                    strDocDefID = oRs.Value("DocDefID")
                End Using

                ' Now get the DocumentdefN name
                oTableMap = GetTable("DocumentDef")
                Using oRs As IBaseTable = oOldTable.OpenChild(oTableMap, "select * from DocumentDef where DocDefID=" _
                      & strDocDefID & m_oEngine.AddBatchWhere(True, oTableMap, ImportExportEngine.tagSourceOrDest.eSourceTable))
                    strDocDefName = oRs.Value("Name")
                End Using

            End If

            ' Do this stuff on the destination
            If oNewTable.IsExternal Then
                oNewTable.ColumnValue(oColumn) = strKey
                oNewTable.Value("DocDefID") = strDocDefName
            Else
                ' The destination doc def must be resolved first, because the index field is
                ' matched by upper-cased name only within that DocDefID.
                oTableMap = GetTable("DocumentDef")
                ' First get the docdefid for the desired pub doc def name
                Using oRs As IBaseTable = oNewTable.OpenChild(oTableMap, "SELECT * FROM viewDocumentDefUC WHERE NameX=" _
                                           & m_oEngine.DestinationMdb.FormatValue("DocumentDef", "Name", UCase(strDocDefName)) _
                                           & " " & m_oEngine.AddBatchWhere(True, oTableMap, ImportExportEngine.tagSourceOrDest.eDestTable, "viewDocumentDefUC"))
                    strDocDefID = oRs.Value("DocDefID")
                End Using

                oTableMap = GetTable("IndexField")
                Using oRs As IBaseTable = oNewTable.OpenChild(oTableMap, "SELECT * FROM viewIndexFieldUC WHERE NameX=" _
                                           & m_oEngine.DestinationMdb.FormatValue("IndexField", "Name", UCase(strKey)) _
                                           & " AND DocDefID=" & strDocDefID _
                                           & m_oEngine.AddBatchWhere(True, oTableMap, ImportExportEngine.tagSourceOrDest.eDestTable, "viewIndexFieldUC"))
                    strIndexfieldID = oRs.Value("IndexFieldID")
                End Using
                ' Set the translated value for the indexfieldID in the destination
                oNewTable.ColumnValue(oColumn) = strIndexfieldID
            End If

        End Sub

        ' Find the old form ID.
        Private Function GetFormTypeID(ByRef oOldTable As IBaseTable, ByRef oColumn As ColumnMap) As Integer
            Dim lReturnFormMenuID As Integer
            Dim strDBTypeFormID As String
            Dim oColumnForm As ColumnMap

            oColumnForm = oOldTable.TableMap.Columns("FormDefID")
            strDBTypeFormID = oOldTable.ColumnValue(oColumnForm)

            lReturnFormMenuID = 0
            ' An empty FormDefID yields 0. Otherwise the translated value must convert to Integer.
            If Len(strDBTypeFormID) > 0 Then
                strDBTypeFormID = m_oEngine.Translator.TranslateValue(oColumnForm, strDBTypeFormID, True)
                lReturnFormMenuID = CType(strDBTypeFormID, Integer)
            End If

            Return lReturnFormMenuID
        End Function

        'Called from ..DOCDEF, BATCHDEF
        'Column action is TransformBatchPriority

        <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
        Private Sub CopyBatchPriority(ByRef oOldTable As IBaseTable, _
                                        ByRef oNewTable As IBaseTable, _
                                       ByRef oColumn As ColumnMap)

            Dim lPriority As Integer
            Dim strPriority As String

            ' Get the importing priority
            lPriority = CInt(oOldTable.ColumnValue(oColumn))

            ' Range check
            If lPriority < 0 Or lPriority > 10 Then
                'Seeing this 8620 error is most likely due to modifying
                'whatever lPriority is equal to right before the Raise method
                'is given its 2nd argument. In a release mode configuration,
                'the compiler performs an optimization that causes this
                'problem. VBDOCS-1744
                Dim sMsg As String
                sMsg = My.Resources.ResourceManager.GetString("str" & CStr(4005))
                sMsg = Replace(sMsg, "%1", CStr(lPriority))
                Err.Raise(4005, , sMsg)
            End If

            ' The value is written back in normalised form. For example, a source value of "05"
            ' becomes "5".
            strPriority = CStr(lPriority)
            oNewTable.ColumnValue(oColumn) = strPriority

        End Sub

#End Region

#Region "Import Copy Children of Node Classes"

        'Called from ..BatchDef
        'Involves  BatchDef_DocDef, DOCTYPEMAPS, DTMAPFIELDS, DOCTYPEMAPDEFAULTS, BATCHTYPMAPS, BTMAPFIELDS, BTMAPDEFAULTS
        'Mostly copying automatic rows into a new table. May need to perform translations.
        Private Sub ImportBatchDef_DocDef(ByVal oOldParent As IBaseTable, ByVal oNewParent As IBaseTable)
            Dim oTableMap As TableMap = m_oTableMapCollection.Item("BatchDef_DocDef")
            Dim strSQL As String
            Dim lRow As Integer
            Dim bRowRestriction As Boolean
            ' The previous context is saved so it can be put back at the end. Rows and children
            ' copied here translate index field IDs against a document def parent.
            Dim eContext As Translator.IndexFieldParentContextEnum
            eContext = m_oEngine.Translator.IndexFieldParentContext
            m_oEngine.Translator.IndexFieldParentContext = Translator.IndexFieldParentContextEnum.indexfieldparentDocDef
            ' Make the normal query
            strSQL = m_oEngine.BuildQuery(oTableMap, oOldParent, bRowRestriction)
            If Not bRowRestriction Then
                m_oEngine.Translator.IndexFieldParentContext = eContext
                Return
            End If
            m_oCallStack.EnterTable(oTableMap.ExtName)
            Using oOldTable As IBaseTable = oOldParent.OpenChild(oTableMap, strSQL), oNewTable As IBaseTable = oNewParent.OpenChild(oTableMap)
                ' Transfer the recordset
                lRow = 1
                While Not oOldTable.IsEOF
                    ' Add a new row
                    Me.m_oCallStack.Row = lRow
                    If GetBatchDef_DocDefRowToUpdate(oOldTable, oNewTable) Then
                        m_oEngine.CopyAutomaticColumns(oOldTable, oNewTable)
                        oNewTable.Update()
                    End If
                    ' Children are copied even when the BatchDef_DocDef row already existed and
                    ' was not rewritten, so an existing link still gets its child rows merged.
                    m_oEngine.CopyAutomaticChildren(oOldTable, oNewTable)
                    oOldTable.MoveNext()
                    lRow = lRow + 1
                End While
            End Using
            m_oEngine.Translator.ClearOldPrimaryKeys(oTableMap)
            m_oEngine.Translator.IndexFieldParentContext = eContext
            m_oCallStack.ExitTable()
        End Sub

        Private Sub ImportFolderCreationRule(ByVal oOldParent As IBaseTable, ByVal oNewParent As IBaseTable)
            Dim oTableMap As TableMap = m_oTableMapCollection("FolderCreationRule")
            Dim oIndexFieldTable As TableMap = m_oTableMapCollection("IndexField")
            Dim eContext As Translator.IndexFieldParentContextEnum
            Dim strSQL As String = String.Empty
            Dim strRestriction As String = String.Empty
            Dim bRowRestriction As Boolean

            ' For an external source strSQL stays empty and the child is opened without a query.
            If Not oOldParent.IsExternal Then
                strRestriction = Me.BuildBatchDef_FolderDefChildWhere(oTableMap, True)
                bRowRestriction = Len(strRestriction) > 0
                ' bRowRestriction tells AddBatchWhere whether strRestriction already began a WHERE
                ' clause.
                strSQL = "SELECT * FROM " & oTableMap.Name & strRestriction _
                    & m_oEngine.AddBatchWhere(bRowRestriction, oTableMap, ImportExportEngine.tagSourceOrDest.eSourceTable)
            End If

            m_oCallStack.EnterTable(oTableMap.ExtName)

            Using oOldTable As IBaseTable = oOldParent.OpenChild(oTableMap, strSQL), _
                                                       oNewTable As DaoTable = CType(oNewParent.OpenChild(oTableMap), DaoTable)
                Dim oDocDefIDCol As ColumnMap = oTableMap.Columns("DocDefID")
                Dim strDestDefID, strIndexFieldName As String
                Dim oDocumentDefDest As TableMap
                Dim oFolderDefTable As TableMap
                Dim oFolderDefIDColumn As ColumnMap = oTableMap.Columns("FolderDefID")
                Dim lRow As Integer

                lRow = 1
                While Not oOldTable.IsEOF
                    Me.m_oCallStack.Row = lRow
                    If m_oEngine.GetRowToUpdate(oOldTable, oNewTable) Then
                        ' DocDefID is copied first because its translated value is needed below,
                        ' both to register the DocumentDef key and to look up DocIndexFieldID.
                        m_oEngine.CopyAutomaticColumn(oOldTable, oNewTable, oDocDefIDCol)
                        strDestDefID = oNewTable.ColumnValue(oDocDefIDCol)
                        oDocumentDefDest = m_oTableMapCollection("DocumentDef")
                        ' In this case we should have added a DocDef row earlier
                        m_oEngine.Translator.SaveNewPrimaryKey(oDocumentDefDest,
                                                     oDocumentDefDest.Columns(oDocumentDefDest.PrimaryKey), strDestDefID, oOldTable.ColumnValue(oDocDefIDCol))
                        ' FolderDefID is not translated from the source. It is set to the current
                        ' new parent folder def, and the old-to-new pair is registered for later
                        ' translations.
                        oNewTable.ColumnValue(oFolderDefIDColumn) = m_strNewParentFolderDefID
                        oFolderDefTable = m_oTableMapCollection("FolderDef")
                        m_oEngine.Translator.SaveNewPrimaryKey(oFolderDefTable, _
                                                     oFolderDefTable.Columns(oFolderDefTable.PrimaryKey), _
                                                     m_strNewParentFolderDefID, oOldTable.ColumnValue(oFolderDefIDColumn))

                        For Each oColumnMap As ColumnMap In oTableMap.Columns
                            Select Case oColumnMap.Name
                                ' Both were set above; copying them here would overwrite those
                                ' values.
                                Case "DocDefID", "FolderDefID"
                                    'DO nothing. (for now)
                                Case "DocIndexFieldID"
                                    If oOldTable.IsExternal Then
                                        ' We need to find the indexfieldname on the target pub doc def
                                        strIndexFieldName = oNewTable.Database.FormatValue("IndexField", "Name", oOldTable.Value("DocIndexFieldID"))
                                        Using oIndexFieldRs As IBaseTable = oNewTable.OpenChild(oIndexFieldTable, "SELECT * FROM IndexField WHERE DocDefID=" _
                                                                                     & strDestDefID & " AND " _
                                                                                     & oNewTable.Database.CreateWhereComparison("IndexField", "Name", strIndexFieldName _
                                                                                         ) & " AND FolderDefID IS NULL")
                                            KfxAssert(Not oIndexFieldRs.IsEOF)
                                            oNewTable.ColumnValue(oColumnMap) = oIndexFieldRs.Value("IndexFieldID")
                                        End Using
                                    Else
                                        ' Copy the data, translating indexfieldid
                                        eContext = m_oEngine.Translator.IndexFieldParentContext
                                        m_oEngine.Translator.IndexFieldParentContext = Translator.IndexFieldParentContextEnum.indexfieldparentDocDef
                                        m_oEngine.CopyAutomaticColumn(oOldTable, oNewTable, oColumnMap)
                                        m_oEngine.Translator.IndexFieldParentContext = eContext
                                    End If
                                Case "FolderIndexFieldID"
                                    If oOldTable.IsExternal Then
                                        ' An external source holds the folder index field name. It
                                        ' is matched upper-cased among the folder-level fields of
                                        ' the new parent folder def, those with no DocDefID.
                                        strSQL = "SELECT * FROM viewIndexFieldUC WHERE FolderDefID=" & m_strNewParentFolderDefID _
                                            & " AND NameX=" & m_oEngine.DestinationMdb.FormatValue("IndexField", "Name",
                                                UCase(oOldTable.Value("FolderIndexFieldID"))) & " AND DocDefID IS null"
                                        Using oIndexFieldRs As IBaseTable = oNewTable.OpenChild(oIndexFieldTable, strSQL)
                                            KfxAssert(Not oIndexFieldRs.IsEOF)
                                            oNewTable.ColumnValue(oColumnMap) = oIndexFieldRs.Value("IndexFieldID")
                                        End Using
                                    Else
                                        ' The context is switched to folder def only for this
                                        ' column and restored right after, so other columns keep
                                        ' the caller's context.
                                        eContext = m_oEngine.Translator.IndexFieldParentContext
                                        m_oEngine.Translator.IndexFieldParentContext = Translator.IndexFieldParentContextEnum.indexfieldparentFolderDef
                                        m_oEngine.CopyAutomaticColumn(oOldTable, oNewTable, oColumnMap)
                                        m_oEngine.Translator.IndexFieldParentContext = eContext
                                    End If
                                Case Else
                                    m_oEngine.CopyAutomaticColumn(oOldTable, oNewTable, oColumnMap)
                            End Select
                            ' Done each column. Should be no children in FolderCreationRule
                        Next
                        oNewTable.Update()

                    End If

                    ' This is checked for every row, since this routine copies no children.
                    KfxAssert(oTableMap.Children.Count = 0, "Import of FolderCreationRule children not implemented.")

                    oOldTable.MoveNext()
                    lRow = lRow + 1

                End While

            End Using

            m_oEngine.Translator.ClearOldPrimaryKeys(oTableMap)
            m_oCallStack.ExitTable()

        End Sub

        ' Find a where clause for a batchdef_folderdef child table being imported directly from DOCDEFS.
        Private Function BuildBatchDef_FolderDefChildWhere(ByRef oTableMap As TableMap, ByRef bOld As Boolean) As String
            ' Get the batchdef_folderdef table
            ' Only return a restriction if it has data
            ' The old parent will be in batchdef
            ' The table is child of folderdef and batchdef. Only restrict one level
            'by the folderdeffkey. The others should be null
            Dim oColumn As ColumnMap
            Dim strWhere As String

            strWhere = String.Empty
            ' Builds one condition per parent query column: the first starts with WHERE, the rest
            ' with AND. With no parent columns it returns an empty string. Example: columns
            ' FolderDefID and BatchDefID with bOld give " WHERE FolderDefID = 12 AND BatchDefID =
            ' 3".
            For Each oColumn In oTableMap.ParentQueryColumns
                If Len(strWhere) = 0 Then
                    strWhere = strWhere & " WHERE "
                Else
                    strWhere = strWhere & " AND "
                End If
                strWhere = strWhere & oColumn.Name & " = "
                ' The folder def key comes from the stored parent IDs rather than the translator.
                ' bOld selects source keys, otherwise destination keys.
                If oColumn.Name = "FolderDefID" Then
                    If bOld Then
                        strWhere = strWhere & m_strOldParentFolderDefID
                    Else
                        strWhere = strWhere & m_strNewParentFolderDefID
                    End If
                Else
                    If bOld Then
                        strWhere = strWhere & m_oEngine.Translator.GetOldParentKey(oColumn)
                    Else
                        strWhere = strWhere & m_oEngine.Translator.GetNewParentKey(oColumn)
                    End If
                End If
            Next

            Return strWhere
        End Function

        ' When importing batchdef_docdef and See whether we should add a row to 
        ' the destination table.
        Friend Function GetBatchDef_DocDefRowToUpdate(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable) As Boolean
            Dim oDocumentDefTable As TableMap
            Dim oTableMap As TableMap = oOldTable.TableMap
            Dim strDocDefID As String

            ' The DocDefID is translated and saved as the new key before the existence test, so
            ' the query and any children use the destination ID.
            strDocDefID = m_oEngine.TranslateValue(oTableMap.Columns("DocDefID"), oOldTable.Value("DocDefID"), oOldTable.IsExternal, oNewTable.IsExternal)
            oDocumentDefTable = GetTable("DocumentDef")
            m_oEngine.Translator.SaveNewPrimaryKey(oDocumentDefTable, oDocumentDefTable.Columns("DocDefID"), strDocDefID, oOldTable.Value("DocDefID"))
            ' Test if the row already exists
            ' We are joining on the parents so we need to find the parent keys from the grandparents
            ' Find assuming one row in batchdef_docdeftable. This will no longer hold when we import into Enterprise
            Using oRs As IBaseTable = oNewTable.OpenChild(oTableMap, "Select * from " & oTableMap.Name & " where " & _
                   m_oEngine.Translator.BuildParentWhereClause(oTableMap.ParentQueryColumns, False) & " and DocDefID=" & strDocDefID _
                           & m_oEngine.AddBatchWhere(True, oTableMap, ImportExportEngine.tagSourceOrDest.eDestTable))
                If oRs.IsEOF Then
                    ' Add a new row
                    oNewTable.GetNewRow()
                Else
                    ' Records which destination doc def this source doc def maps to when the link
                    ' already exists.
                    m_strNewParentDocDefID = oRs.Value("DocDefID")
                    m_strOldParentDocDefID = oOldTable.Value("DocDefID")
                End If
                ' True means a new row has been started and the caller must fill and Update it.
                ' False means the row exists, and the parent doc def IDs were recorded for it.
                Return oRs.IsEOF
            End Using
        End Function

        Private Function GetPrimaryKeyValueOnImport(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable) As Integer
            Dim strOldKey As String
            Dim strPrimaryKey As String = oOldTable.TableMap.PrimaryKey
            ' Usually, oldtable is the cat....Table and oldtable is the contributing
            ' batch. This supposes that the indentifiers in the key are common between
            ' the catbatchX database and the batchXX database
            strOldKey = oOldTable.Value(strPrimaryKey)
            ' The source key is preferred. The destination row's key is used only when the source
            ' key is empty.
            If Len(strOldKey) > 0 Then
                Return strOldKey
            Else
                Return oNewTable.Value(strPrimaryKey)
            End If
        End Function

#End Region

#Region "Handle the new BatchDefID "
        ' ********************************************************************************
        '
        ' Function: InitDbBatchDef
        '
        ' ********************************************************************************
        ' Purpose:
        '
        '   Handle initial setup of the DBBatchDef recordset
        '
        ' Parameters
        '
        '   oDestinationDb
        '
        '       Type: IKdoDatabase
        '
        ' ********************************************************************************

        Private Sub InitDbBatchDefIDForBatch(ByVal oSourceDb As IKdoDatabase, ByVal oDestinationDb As IKdoDatabase)
            Dim strMessage As String

            'Get the ID from the indicated recordset
            ' Ok, so we now have the recordset.
            Using oRs As KcRecordset = New KcRecordset(oSourceDb.OpenRecordset("SELECT * From BatchDef" & m_oEngine.AddBatchWhere(False, GetTable("BatchDef"), _
                                                           ImportExportEngine.tagSourceOrDest.eSourceTable)))
                ' We have everything we need to set the flags
                If m_oEngine.OldDbVersion < 18 Then
                    m_bImportingOldBatch = True
                    m_lOriginalBatchDefID = oRs.FieldValueLong("BatchDefID")
                Else
                    m_bImportingOldBatch = False
                    m_lOriginalBatchDefID = oRs.FieldValueLong("OriginalBatchDefID")
                End If

                ' Now we can initialize the recordset. (if we have no ID yet
                Using oCmd As KcCommand = New KcCommand(modUtilites.InitCommand(oDestinationDb, "procGetOriginalBatchDefID"))
                    Using oParam As New KcParameter(modUtilites.AddIntegerParameter(oCmd, "lOriginalBatchDefID", m_lOriginalBatchDefID))
                        ' m_oBatchDefIDRecordset stays open on the field after this block for
                        ' later use.
                        m_oBatchDefIDRecordset = oCmd.OpenRecordset()
                        ' Add a row if necessary
                        If m_oBatchDefIDRecordset.EOF Then
                            ' We need to add a row
                            m_oBatchDefIDRecordset.AddNew()

                            m_oBatchDefIDRecordset.FieldValue("OriginalBatchDefID") = m_lOriginalBatchDefID

                            m_oBatchDefIDRecordset.FieldValue("BatchDefID") = m_lOriginalBatchDefID
                            ' Add the name too
                            m_oBatchDefIDRecordset.FieldValue("Name") = oRs.FieldValue("Name")
                            ' Write a warning to the log file
                            Using oCatRs = New KcRecordset(oSourceDb.OpenRecordset("Select Name From Batch"))
                                strMessage = My.Resources.ResourceManager.GetString("str" & CStr(4009))
                                strMessage = Replace(strMessage, "%1", oCatRs.FieldValueString("Name"))
                                strMessage = Replace(strMessage, "%2", oRs.FieldValueString("Name"))
                                Me.m_oEngine.RaiseWarning(strMessage)
                            End Using
                        End If
                    End Using

                End Using

            End Using

        End Sub

        Private Sub ImportBatchDefFromBatch(ByRef oOldBatchDefTable As IBaseTable, ByRef oNewBatchDefTable As IBaseTable, ByRef bAlreadyImported As Boolean)
            Dim bDeleted As Boolean

            ' Initialize
            bAlreadyImported = False

            ' See whether we have already imported this batchdef
            Using oCmd = New KcCommand(modUtilites.InitCommand(Me.m_oBatchCat, "procGetOriginalBatchDefFromID"))
                Using oParam As New KcParameter(modUtilites.AddIntegerParameter(oCmd, "lOriginalBatchDefID", m_lOriginalBatchDefID))

                    ' Now we can read the ID's
                    Using oRecordset = New KcRecordset(oCmd.OpenRecordset())
                        ' No row for this original ID in the catalog means the batchdef is
                        ' imported as a deleted one.
                        If oRecordset.EOF Then
                            ' No entry in appropriate table. Import deleted batchdef
                            ImportDeletedBatchDefFromBatch(oOldBatchDefTable, oNewBatchDefTable)
                        Else
                            bDeleted = False
                            While Not oRecordset.EOF
                                If IsDBNull(oRecordset.FieldValue("LastPublished")) Then
                                    bDeleted = True
                                Else
                                    ' Option Compare Text makes this a case-insensitive string
                                    ' comparison. Any one matching LastPublished value ends the
                                    ' search, and this import is then treated as done.
                                    If oRecordset.FieldValueString("LastPublished") = oOldBatchDefTable.Value("LastPublished") Then
                                        bAlreadyImported = True
                                        m_oEngine.DestPubBatchDefID = oRecordset.FieldValueLong("PublishedBatchDefID")
                                        ' Returning here skips the assignment at the end, so
                                        ' m_lAddedMinimalBatchDefRow keeps its earlier value when
                                        ' the batchdef was already imported.
                                        Return
                                    End If
                                End If
                                oRecordset.MoveNext()
                            End While
                            ' A null LastPublished row is only acted on when no row matched the
                            ' date. Then the first-batch path is taken; otherwise the
                            ' subsequent-batch path is.
                            If bDeleted Then
                                ImportBatchDefFromFirstBatch(oOldBatchDefTable, oNewBatchDefTable)
                            Else
                                ImportBatchDefFromSubsequentBatchWithoutMatchingLastPublishedDate(oOldBatchDefTable, oNewBatchDefTable)
                            End If
                        End If
                    End Using
                End Using
            End Using
            ' Only reached after one of the three import paths has run, so the destination row now
            ' holds the BatchDefID just written.
            m_lAddedMinimalBatchDefRow = oNewBatchDefTable.Value("BatchDefID")

        End Sub
#End Region

    End Class

End Namespace
