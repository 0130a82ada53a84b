' Provides the BatchRoutines helpers used when a batch class or batch is copied, repaired or
' converted between databases. They create or import BatchDef rows, check that identifying columns
' did not change, seed the last page ID, set queue site information, and translate RelSetupID and
' OriginalProcessID values into the IDs of matching destination rows found by name or UniqueID.
' Most helpers read a source (old) table and write a destination (new) table opened under matching
' parents. They share state through m_oEngine (database versions, DestPubBatchDefID, DestBatchID,
' translator, destination database) and class fields such as m_lAddedMinimalBatchDefRow,
' m_lLastPageID and m_oBatchDefIDRecordset. The published-batch-class branches act only once
' DestPubBatchDefID is above zero, and AddMinimalBatchDefRow is what sets it here. Option Compare
' Text makes the string comparisons and Select Case tests in this file case-insensitive.
Option Compare Text

Imports Galtarix.IKdoLib
Namespace CustomRoutines
Partial Friend Class BatchRoutines
    Implements IBaseRoutines, IDisposable

#Region " Member Variables"
	
#End Region

#Region "** BatchDef Table Handlers - Update Version for Repair **"

    ''' <summary>
    ''' Creates a destination row keyed by the source BatchDefID and copies BatchDefID, Name and
    ''' LastPublished into it. OriginalBatchDefID comes from the class field m_lOriginalBatchDefID
    ''' rather than from the source row, and the row is committed before returning.
    ''' </summary>
    Private Sub ImportBatchDefFromOldBatch(ByRef oOldBatchDefTable As IO.IBaseTable, ByRef oNewBatchDefTable As IO.IBaseTable)
        oNewBatchDefTable.GetNewRow(oOldBatchDefTable.Value("BatchDefID"))

        oNewBatchDefTable.Value("BatchDefID") = oOldBatchDefTable.Value("BatchDefID")
        ' Read back from the new row after it is assigned above, so PublishedBatchDefID equals the
        ' source BatchDefID and the row is its own published version.
        oNewBatchDefTable.Value("PublishedBatchDefID") = oNewBatchDefTable.Value("BatchDefID")
        oNewBatchDefTable.Value("OriginalBatchDefID") = m_lOriginalBatchDefID
        oNewBatchDefTable.Value("Name") = oOldBatchDefTable.Value("Name")
        oNewBatchDefTable.Value("LastPublished") = oOldBatchDefTable.Value("LastPublished")

        oNewBatchDefTable.Update()
    End Sub

    ' We are importing deleted BatchDef from an identical row in a Batch
    Private Sub ImportDeletedBatchDefFromBatch(ByRef oOldBatchDefTable As IO.IBaseTable, ByRef oNewBatchDefTable As IO.IBaseTable)
        ' Deleted BatchDefs follow the same path as a BatchDef missing from the first batch,
        ' including the recordset update.
        ImportBatchDefFromFirstBatch(oOldBatchDefTable, oNewBatchDefTable)
    End Sub

    ' The following function is used when we import BatchDef that is missing from the first batch in an existing BatchDefID.
    Private Sub ImportBatchDefFromFirstBatch(ByRef oOldBatchDefTable As IO.IBaseTable, ByRef oNewBatchDefTable As IO.IBaseTable)
        ImportBatchDefFromOldBatch(oOldBatchDefTable, oNewBatchDefTable)
        ' Once the row is written, the current row of m_oBatchDefIDRecordset is pointed at the
        ' imported ID.
        UpdateBatchDefIDRecordset(oNewBatchDefTable.Value("BatchDefID"))

    End Sub

    ' This case happens when export request the first published version of an existing BatchDef
    Private Sub ImportBatchDefFromSubsequentBatchWithoutMatchingLastPublishedDate(ByRef oOldBatchDefTable As IO.IBaseTable, ByRef oNewBatchDefTable As IO.IBaseTable)
        ImportBatchDefFromOldBatch(oOldBatchDefTable, oNewBatchDefTable)
        UpdateBatchDefIDRecordset(oNewBatchDefTable.Value("BatchDefID"))
    End Sub

    ''' <summary>
    ''' Writes the ID only when the recordset exists and is positioned on a row. Otherwise nothing
    ''' is written and no error is raised.
    ''' </summary>
    Private Sub UpdateBatchDefIDRecordset(ByVal lBatchDefID As Integer)
        If m_oBatchDefIDRecordset IsNot Nothing AndAlso Not m_oBatchDefIDRecordset.EOF Then
            m_oBatchDefIDRecordset.FieldValue("BatchDefID") = lBatchDefID
            m_oBatchDefIDRecordset.Update()
        End If
    End Sub

#End Region

#Region "** Table Convert Functions for Repair/Check"

    ''' <summary>
    ''' Setup roots compare ExternalBatchDefID and Name on BatchDef, and runtime roots compare
    ''' ExternalBatchID and Name on Batch. Any other root is not checked. Only the rows the opened
    ''' child tables are positioned on are compared.
    ''' </summary>
    Private Sub CheckNoTableChanges(ByVal oOldParent As IO.IBaseTable, ByVal oNewParent As IO.IBaseTable, ByVal strRoot As String)
        If strRoot = c_strSetup Then
            Using oBatchDef As IO.IBaseTable = oOldParent.OpenChild(GetTable("BatchDef")), _
                oNewBatchDef As IO.IBaseTable = oNewParent.OpenChild(GetTable("BatchDef"))

                CheckNoColumnChange(oBatchDef, oNewBatchDef, oBatchDef.TableMap.Columns("ExternalBatchDefID"))
                CheckNoColumnChange(oBatchDef, oNewBatchDef, oBatchDef.TableMap.Columns("Name"))
            End Using
        ElseIf strRoot = c_strRuntime Then
            Using oBatch As IO.IBaseTable = oOldParent.OpenChild(GetTable("Batch")), _
                oNewBatch As IO.IBaseTable = oNewParent.OpenChild(GetTable("Batch"))

                CheckNoColumnChange(oBatch, oNewBatch, oBatch.TableMap.Columns("ExternalBatchID"))
                CheckNoColumnChange(oBatch, oNewBatch, oBatch.TableMap.Columns("Name"))
            End Using
        End If
    End Sub

    ''' <summary>
    ''' When the destination has no row, the check is skipped, so a new insert never fails here.
    ''' Otherwise differing values raise KfxAcXmlErrNoChange with a suffix of the table and column
    ''' external names plus both values in parentheses. Under Option Compare Text, values such as
    ''' "Invoices" and "invoices" count as equal.
    ''' </summary>
    Private Sub CheckNoColumnChange(ByRef oOldTable As IO.IBaseTable, ByRef oNewTable As IO.IBaseTable, ByRef oColumn As Schema.ColumnMap)
        Dim strErr As String

        If Not oNewTable.IsEOF() Then
            If (oOldTable.ColumnValue(oColumn) <> oNewTable.ColumnValue(oColumn)) Then
                strErr = " (" & oOldTable.TableMap.ExtName & " " & oColumn.ExtName & " " & oOldTable.ColumnValue(oColumn) & " " & oNewTable.ColumnValue(oColumn) & ")"
                RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrNoChange, strErr)
            End If
        End If
    End Sub

#End Region

    ' StartGUID 615776ff-6c1a-4f88-ae1c-1f021aff9e1d
#Region "** Add Minimal BatchDef Row **"

    Private Sub AddMinimalBatchDefRow(ByRef oOldRoot As IO.IBaseTable, ByRef oNewRoot As IO.IBaseTable, ByRef bRowExists As Boolean)
        Dim bRowToUpdate As Boolean

        ' Reset first so that every early return reports False unless the import path below sets
        ' it.
        bRowExists = False

        Dim oBatchDefMap As Schema.TableMap = GetTable("BatchDef")
        Dim strQuery As String = m_oEngine.BuildQuery(oBatchDefMap, oOldRoot, False, Nothing)

        Using oOldBatchDef As IO.IBaseTable = oOldRoot.OpenChild(oBatchDefMap, strQuery), _
            oNewBatchDef As IO.IBaseTable = oNewRoot.OpenChild(oBatchDefMap)
            ' With `And`, IsCopyFromDbToDb is evaluated even when the versions match. This path
            ' applies only to a database-to-database copy between different database versions, and
            ' it leaves all row writing to ImportBatchDefFromBatch.
            If Not (m_oEngine.OldDbVersion = m_oEngine.NewDbVersion) And IsCopyFromDbToDb(oOldBatchDef, oNewBatchDef) Then
                ImportBatchDefFromBatch(oOldBatchDef, oNewBatchDef, bRowExists)
                ' DestPubBatchDefID is changed only if a minimal row ID has been recorded. A zero
                ' leaves the engine's value as it was.
                If (m_lAddedMinimalBatchDefRow <> 0) Then
                    m_oEngine.DestPubBatchDefID = m_lAddedMinimalBatchDefRow
                End If
                Return
            End If

            ' Admin databases let the engine pick the destination row. Other types match on
            ' BatchDefGUID, and a False result means nothing is written.
            If DatabaseType = DbXmlConverter.KfxAcDatabaseType.KfxAcDbAdmin Then
                bRowToUpdate = m_oEngine.GetRowToUpdate(oOldBatchDef, oNewBatchDef)
            Else
                bRowToUpdate = GetPublishedBatchDefRowToUpdate(oOldBatchDef, oNewBatchDef)
            End If
            If bRowToUpdate = False Then
                Return
            End If

            ' For example, with source BatchDefID 12 and a new destination row holding 40: when
            ' SaveAcisIdMap is set, 40 is kept and saved against 12. When it is not set, the row
            ' is forced to 12 and 12 is saved against 12.
            If (m_oEngine.SaveAcisIdMap) Then
                m_lAddedMinimalBatchDefRow = oNewBatchDef.Value("BatchDefID")
            Else
                m_lAddedMinimalBatchDefRow = (oOldBatchDef.Value("BatchDefID"))
                oNewBatchDef.Value("BatchDefID") = m_lAddedMinimalBatchDefRow
            End If
            m_oEngine.DestPubBatchDefID = m_lAddedMinimalBatchDefRow
            oNewBatchDef.Value("OriginalBatchDefID") = oOldBatchDef.Value("OriginalBatchDefID")
            ' PublishedBatchDefID is set to the row's own ID, so the minimal row stands as its own
            ' published version.
            oNewBatchDef.Value("PublishedBatchDefID") = m_oEngine.DestPubBatchDefID
            oNewBatchDef.Value("Name") = (oOldBatchDef.Value("Name"))
            ' Saves the new key against the source key in the translator, so later rows that refer
            ' to the source BatchDefID can be translated.
            m_oEngine.Translator.SaveNewPrimaryKey(oBatchDefMap, oBatchDefMap.Columns("BatchDefID"), m_lAddedMinimalBatchDefRow, oOldBatchDef.Value("BatchDefID"))
            oNewBatchDef.Update()
        End Using

    End Sub

#End Region
    ' EndGUID 615776ff-6c1a-4f88-ae1c-1f021aff9e1d

    ' StartGUID 29bd8854-f3c9-487c-bd95-5e2fe7fb37fc
#Region "** Init LastPageID **"

    ''' <summary>
    ''' Runs the query only on the first call. Later calls reuse m_lLastPageID until
    ''' m_bLastPageIDInit is cleared elsewhere.
    ''' </summary>
    Private Sub InitLastPageID()
        If m_bLastPageIDInit = False Then
            ' Takes the highest PageID among destination BatchPage rows in batch scope. For
            ' example, pages 3, 7 and 9 give 9.
            Using oRecordSet As New KcRecordset(m_oEngine.DestinationMdb.OpenRecordset("SELECT Max(BatchPage.PageID) AS PageID " _
                    & "FROM BatchPage" _
                    & m_oEngine.AddBatchWhere(False, GetTable("BatchPage"), _
                            ImportExportEngine.tagSourceOrDest.eDestTable, "", Nothing, Nothing)))
                ' Max over no rows returns NULL, so an empty BatchPage starts from 0.
                If IsDBNull(oRecordSet.FieldValue(0)) Then
                    m_lLastPageID = 0
                Else
                    m_lLastPageID = oRecordSet.FieldValueLong(0)
                End If
            End Using
            m_bLastPageIDInit = True
        End If
    End Sub

#End Region
    ' EndGUID 29bd8854-f3c9-487c-bd95-5e2fe7fb37fc

    ' StartGUID bb2a0346-a9de-48c9-8a1c-6b4ab4662877
#Region "** Special Convert Routine for BatchInstance Queue"

    Private Sub ConvertQueues( _
            ByVal oOldParent As Galtarix.DBCopy.IO.IBaseTable, _
            ByVal oNewParent As Galtarix.DBCopy.IO.IBaseTable _
            )
        ' Queue rows are imported first so the site update below sees them in the destination.
        ImportQueues(oOldParent, oNewParent, m_oTableMapCollection("Queue"))

        ' Site routing is rewritten only when the target is a published batch class and no batch
        ' ID is set.
        If (m_oEngine.DestPubBatchDefID > 0) And (m_oEngine.DestBatchID = 0) Then
            UpdateSiteInfoForBatchRouting()
        End If
    End Sub

    Private Sub UpdateSiteInfoForBatchRouting()
        Dim strSiteName As String = String.Empty
        Dim strSiteGUID As String = String.Empty

        ' This repeats the caller's check, so the method does nothing if it is reached by another
        ' path outside that case.
        If (m_oEngine.DestPubBatchDefID > 0) And (m_oEngine.DestBatchID = 0) Then
            ' We update queue rows for each destination database.
            If m_oBatchCat Is Nothing Then
                ' The catalogue connection is opened once and kept in m_oBatchCat.
                ' m_bCreatedBatchCat records that this class created it.
                m_oBatchCat = New IKdoLib.KdoDatabaseClass
                m_bCreatedBatchCat = True
                m_oBatchCat.ActivatePassword = "<ACTIVATE_PASSWORD>"
                m_oBatchCat.Open()
            End If

            Dim strQuery As String = "SELECT Name, Value from AcisRProperty WHERE Name='CentralSiteGUID' or Name='CentralSiteName' "
            Using oRecordSet As New KcRecordset(m_oBatchCat.OpenRecordset(strQuery))
                ' When no central site properties are stored, the local site is used. If only one
                ' of the two is stored, the other stays String.Empty.
                If oRecordSet.EOF Then
                    strSiteName = SiteName
                    strSiteGUID = SiteGuid
                Else
                    While (Not oRecordSet.EOF)
                        If oRecordSet.FieldValueString("Name") = "CentralSiteName" Then
                            strSiteName = oRecordSet.FieldValueString("Value")
                        End If
                        If oRecordSet.FieldValueString("Name") = "CentralSiteGUID" Then
                            strSiteGUID = oRecordSet.FieldValueString("Value")
                        End If
                        oRecordSet.MoveNext()
                    End While
                End If
            End Using

            ' Every queue row of the published batch class is rewritten.
            strQuery = "SELECT * FROM Queue WHERE BatchDefID = " & m_oEngine.DestPubBatchDefID
            Using oRecordSet As New KcRecordset(m_oEngine.DestinationMdb.OpenRecordset(strQuery))
                While (Not oRecordSet.EOF)
                    ' Disabled queues (Enabled = 0) are assigned to the central site. Enabled
                    ' queues are assigned to the local site.
                    If oRecordSet.FieldValueLong("Enabled") = 0 Then
                        oRecordSet.FieldValue("SiteGUID") = strSiteGUID
                        oRecordSet.FieldValue("SiteName") = strSiteName
                    Else
                        oRecordSet.FieldValue("SiteGUID") = SiteGuid
                        oRecordSet.FieldValue("SiteName") = SiteName
                    End If
                    oRecordSet.Update()
                    oRecordSet.MoveNext()
                End While
            End Using
        End If
    End Sub

#End Region
    ' EndGUID bb2a0346-a9de-48c9-8a1c-6b4ab4662877

    ' StartGUID 948b483c-e655-41a7-b797-2ba113567c89
#Region "** Opening Parent Before executing the query"

    ''' <summary>
    ''' BuildQuery fills bIsIndexedQuery and oIndex along with the query text. Both are asserted,
    ''' with empty message suffixes, before the child is opened with that index data.
    ''' </summary>
    Private Function OpenIndexedChild(ByRef oTableMap As Schema.TableMap, ByRef oParent As IO.IBaseTable) As Galtarix.DBCopy.IO.IBaseTable
        Dim bIsIndexedQuery As Boolean
        Dim oIndex As IndexedParentKeyData = New IndexedParentKeyData()
        Dim strQuery As String = m_oEngine.BuildQuery(oTableMap, oParent, bIsIndexedQuery, oIndex)
        Dim bIsSuccessfull As Boolean
        Dim strSuffix As String = ""

        bIsSuccessfull = oIndex.IsValid
        KfxAssert(bIsSuccessfull, strSuffix)

        bIsSuccessfull = bIsIndexedQuery
        strSuffix = ""
        KfxAssert(bIsSuccessfull, strSuffix)

        Return oParent.OpenChild(oTableMap, strQuery, oIndex)
    End Function

#End Region
    ' EndGUID

#Region "** Conversions of RelSetupId **"

    ''' <summary>
    ''' Translates a source RelSetupID into the destination's ID by names. The source ReleaseSetup
    ''' gives its RelScriptID, Name and DocDefID, and those IDs give the DocumentDef and
    ''' ReleaseScript names. The destination DocDefID and RelScriptID are then found by those names,
    ''' and finally the destination ReleaseSetup with that script, document definition and name. For
    ''' example, source setup 5 with script "Export" and document "Invoice" maps to destination IDs
    ''' 8 and 3, and the setup matching those gives 14.
    ''' </summary>
    Private Sub ConvertRelSetupID( _
        ByRef oOldTable As IO.DaoTable, _
        ByRef oNewTable As IO.DaoTable _
        )
        Dim bIsSuccessfull As Boolean
        ' The IDs are held as strings because each one is spliced directly into the next SQL text.
        Dim lRelSetupID As String = oOldTable("RelSetupID")
        Dim strName As String

        Dim strSql As String = "SELECT * FROM ReleaseSetup WHERE RelSetupID = " & lRelSetupID
        Dim lOldRelScriptID As String
        Dim lOldDocDefID As String
        Using oRelSetupRecordSet As New KcRecordset(oOldTable.Database.OpenRecordset(strSql))
            ' Each lookup asserts that exactly one row was found before its fields are read.
            bIsSuccessfull = oRelSetupRecordSet.RowCount = 1
            Dim s As String = ""
            KfxAssert(bIsSuccessfull, s)

            lOldRelScriptID = oRelSetupRecordSet.FieldValueLong("RelScriptID").ToString()
            strName = oRelSetupRecordSet.FieldValueString("Name")
            lOldDocDefID = oRelSetupRecordSet.FieldValueLong("DocDefID").ToString()
        End Using

        Dim strOldDocDefName As String

        strSql = "SELECT * FROM DocumentDef WHERE DocDefID = " & lOldDocDefID
        Using oDocumentDefRecordSet As New KcRecordset(oOldTable.Database.OpenRecordset(strSql))
            bIsSuccessfull = oDocumentDefRecordSet.RowCount = 1
            Dim s As String = ""
            KfxAssert(bIsSuccessfull, s)

            strOldDocDefName = oDocumentDefRecordSet.FieldValueString("Name")
        End Using

        Dim strOldRelScriptName As String

        strSql = "SELECT * FROM ReleaseScript WHERE RelScriptID = " & lOldRelScriptID
        Using oReleaseScriptRecordSet As New KcRecordset(oOldTable.Database.OpenRecordset(strSql))
            bIsSuccessfull = oReleaseScriptRecordSet.RowCount = 1
            Dim s As String = ""
            KfxAssert(bIsSuccessfull, s)

            strOldRelScriptName = oReleaseScriptRecordSet.FieldValueString("Name")
        End Using

        Dim lNewDocDefID As String
        ' The name is passed through the destination database's FormatValue and
        ' CreateWhereComparison, so the condition is built in that database's form and limited to
        ' batch scope.
        Dim strDocDefName As String = oNewTable.Database.FormatValue("DocumentDef", "Name", strOldDocDefName)

        strSql = "SELECT DocDefID FROM DocumentDef WHERE " _
                    & oNewTable.Database.CreateWhereComparison("DocumentDef", "Name", strDocDefName) _
                    & m_oEngine.AddBatchWhere(True, GetTable("DocumentDef"), _
                        ImportExportEngine.tagSourceOrDest.eDestTable, "", Nothing, Nothing)

        Using oDocumentDefRecordSet As New KcRecordset(oNewTable.Database.OpenRecordset(strSql))
            bIsSuccessfull = oDocumentDefRecordSet.RowCount = 1
            Dim s As String = ""
            KfxAssert(bIsSuccessfull, s)

            lNewDocDefID = oDocumentDefRecordSet.FieldValueLong("DocDefID").ToString()
        End Using

        Dim lNewRelScriptID As String
        Dim strRelScriptName As String = oNewTable.Database.FormatValue("ReleaseScript", "Name", strOldRelScriptName)

        strSql = "SELECT RelScriptID FROM ReleaseScript WHERE " _
                    & oNewTable.Database.CreateWhereComparison("ReleaseScript", "Name", strRelScriptName) _
                    & m_oEngine.AddBatchWhere(True, GetTable("ReleaseScript"), _
                        ImportExportEngine.tagSourceOrDest.eDestTable, "", Nothing, Nothing)

        Using oReleaseScriptRecordSet As New KcRecordset(oNewTable.Database.OpenRecordset(strSql))
            bIsSuccessfull = oReleaseScriptRecordSet.RowCount = 1
            Dim s As String = ""
            KfxAssert(bIsSuccessfull, s)

            lNewRelScriptID = oReleaseScriptRecordSet.FieldValueLong("RelScriptID").ToString()
        End Using

        Dim strReleaseSetupName As String = oNewTable.Database.FormatValue("ReleaseSetup", "Name", strName)
        strSql = "SELECT RelSetupID FROM ReleaseSetup WHERE RelScriptID =" & lNewRelScriptID _
                    & " AND DocDefID =" & lNewDocDefID _
                    & " AND " & oNewTable.Database.CreateWhereComparison("ReleaseSetup", "Name", strReleaseSetupName) _
                    & m_oEngine.AddBatchWhere(True, GetTable("ReleaseSetup"), _
                        ImportExportEngine.tagSourceOrDest.eDestTable, "", Nothing, Nothing)

        Using oRelSetupRecordSet As New KcRecordset(oNewTable.Database.OpenRecordset(strSql))
            ' If the destination setup is not found exactly once, the assert fires and lRelSetupID
            ' keeps the source value.
            If oRelSetupRecordSet.RowCount = 1 Then
                lRelSetupID = oRelSetupRecordSet.FieldValueLong("RelSetupID").ToString()
            Else
                bIsSuccessfull = False
                Dim s As String = ""
                KfxAssert(bIsSuccessfull, s)
            End If
        End Using

        ' Receives either the translated destination ID or, after a failed assert, the unchanged
        ' source ID.
        oNewTable("RelSetupID") = lRelSetupID

    End Sub
#End Region
#Region "** Import table without OrderBy clause**"

    Private Sub ImportTableWithoutOrderBy(ByVal oOldParent As IO.IBaseTable, ByVal oNewParent As IO.IBaseTable, _
            ByRef oTableMap As Schema.TableMap)
        ' The query has only the parent and batch conditions and no ORDER BY, so rows are copied
        ' in whatever order the source returns them.
        Dim strQuery As String = "SELECT * FROM " & oTableMap.Name & " WHERE " & m_oEngine.Translator.BuildParentWhereClause(oTableMap.ParentQueryColumns, True) _
                & m_oEngine.AddBatchWhere(True, oTableMap, ImportExportEngine.tagSourceOrDest.eSourceTable, "", Nothing, Nothing)
        ' EnterTable and ExitTable bracket the copy so the call stack names this collection while
        ' its rows are copied.
        m_oCallStack.EnterTable(oTableMap.ExtCollectionName)
        Using oSourceTable As IO.IBaseTable = oOldParent.OpenChild(oTableMap, strQuery), _
                oDestinationTable As IO.IBaseTable = oNewParent.OpenChild(oTableMap)
            m_oEngine.CopyAutomaticRows(oSourceTable, oDestinationTable)
        End Using
        m_oCallStack.ExitTable()
    End Sub

#End Region

#Region " ** Special Copy Rule for OriginalProcessID"

    Private Sub CopyTranslatedOriginalProcessID( _
            ByRef oOldTable As Galtarix.DBCopy.IO.IBaseTable, _
            ByRef oNewTable As Galtarix.DBCopy.IO.IBaseTable, _
            ByRef oColumn As Galtarix.DBCopy.Schema.ColumnMap)
        Dim strTranslatedValue As String
        Dim lOldOriginalProcessID As Integer

        ' Conversion from database prior to 7.0 build 119, or a copy into a published batch class
        If (IsConversion(oOldTable, oNewTable) And (m_oEngine.OldDbVersion >= 22 And m_oEngine.OldDbVersion <= 24)) _
                Or (IsCopyFromDbToDb(oOldTable, oNewTable) And m_oEngine.DestPubBatchDefID > 0) Then
            strTranslatedValue = oOldTable.ColumnValue(oColumn)

            ' A nonzero length counts as True. An empty value falls back to a normal column copy.
            If Len(strTranslatedValue) Then
                lOldOriginalProcessID = CInt(strTranslatedValue)

                oNewTable.ColumnValue(oColumn) = GetNewProcessIDFromOldOriginalProcessID(lOldOriginalProcessID, oNewTable)
            Else
                m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
            End If
        ElseIf oOldTable.IsExternal And oOldTable.TableMap.Name = "BatchDefQueue" Then
            ' A queue read from a file takes this database's process of its module, found by its UniqueID.
            strTranslatedValue = m_oEngine.Translator.LookupKeyByValue(GetTable("Processes"), oOldTable.Value("UniqueID"), "")
            ' The lookup keys on the queue's UniqueID. If RaiseCustomModuleMissingError does not
            ' raise, because this is a move or a conversion, the empty string is written.
            If Len(strTranslatedValue) = 0 Then RaiseCustomModuleMissingError(oOldTable, oNewTable, oOldTable.Value("UniqueID"), False)
            oNewTable.ColumnValue(oColumn) = strTranslatedValue
        Else
            ' All other cases copy the column unchanged.
            m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
        End If
    End Sub
    ''' <summary>
    ''' Maps an old process ID to a destination OriginalProcessID through UniqueID. The source
    ''' process whose OriginalProcessID matches is tried first, then the one whose ProcessID
    ''' matches. For example, 17 leads to source UniqueID U, and the destination process with U has
    ''' OriginalProcessID 31, so 31 is returned.
    ''' </summary>
    Private Function GetNewProcessIDFromOldOriginalProcessID(ByVal lOldOriginalProccessID As Integer, ByRef oNewTable As Galtarix.DBCopy.IO.IBaseTable) As Integer
        Dim strNewUniqueID As String

        Using oUniqueIDRecordSet As New KcRecordset(m_oEngine.Translator.SourceDatabase.OpenRecordset("SELECT UniqueID FROM Processes" _
                    & " WHERE OriginalProcessID=" & lOldOriginalProccessID _
                    & m_oEngine.AddBatchWhere(True, GetTable("Processes"), _
                            ImportExportEngine.tagSourceOrDest.eSourceTable, "", Nothing, Nothing)))
            If Not oUniqueIDRecordSet Is Nothing And oUniqueIDRecordSet.RowCount > 0 Then
                strNewUniqueID = (m_oEngine.Translator.DestinationDatabase.FormatValue("Processes", "UniqueID", oUniqueIDRecordSet.FieldValue("UniqueID")))
            Else
                Using oRecordSet As New KcRecordset(m_oEngine.Translator.SourceDatabase.OpenRecordset("SELECT UniqueID FROM Processes" _
                            & " WHERE ProcessID=" & lOldOriginalProccessID _
                            & m_oEngine.AddBatchWhere(True, GetTable("Processes"), _
                                    ImportExportEngine.tagSourceOrDest.eSourceTable, "", Nothing, Nothing)))
                    ' A queue whose process the batch class has no copy of keeps its ID.
                    If oRecordSet.RowCount = 0 Then Return lOldOriginalProccessID
                    strNewUniqueID = m_oEngine.Translator.DestinationDatabase.FormatValue("Processes", "UniqueID", oRecordSet.FieldValue("UniqueID"))
                End Using
            End If
        End Using

        ' strNewUniqueID has already been formatted for the destination, so it is appended to the
        ' WHERE clause as is.
        Using oDestinationTable As IO.IBaseTable = oNewTable.OpenChild(GetTable("Processes"), "SELECT OriginalProcessID" _
                    & " FROM Processes" _
                    & " WHERE UniqueID=" & strNewUniqueID _
                    & m_oEngine.AddBatchWhere(True, GetTable("Processes"), _
                            ImportExportEngine.tagSourceOrDest.eDestTable, "", Nothing, Nothing))
            Return CInt(oDestinationTable.Value("OriginalProcessID"))
        End Using
    End Function

#End Region

#Region "** Published BatchDef "

    ''' <summary>
    ''' Only applies to a published batch class. An empty BatchDefGUID gets a fresh GUID and an
    ''' empty SiteGUID gets the local site, and existing values are kept.
    ''' </summary>
    Private Sub UpdatePublishedBatchDef(ByVal oNewTable As IO.IBaseTable)
        If m_oEngine.DestPubBatchDefID > 0 Then
            If Len(oNewTable.Value("BatchDefGUID")) = 0 Then
                oNewTable.Value("BatchDefGUID") = GenerateGuid()
            End If
            If Len(oNewTable.Value("SiteGUID")) = 0 Then
                oNewTable.Value("SiteGUID") = SiteGuid
            End If
        End If
    End Sub

    Private Function GetPublishedBatchDefRowToUpdate(ByRef oOldTable As IO.IBaseTable, ByRef oNewTable As IO.IBaseTable) As Boolean
        Dim oTableMap As Schema.TableMap = oNewTable.TableMap
        Dim strQuery As String
        Dim strGUID As String = oOldTable.Value("BatchDefGUID")
        Dim strBatchDefID As String
        ' Single quotes are doubled for the SQL literal. For example, a'b becomes 'a''b'.
        strQuery = "SELECT BatchDefID FROM BatchDef WHERE BatchDefGUID='" & Replace(strGUID, "'", "''") & "'"
        strBatchDefID = String.Empty
        Using oDestTable As IO.IBaseTable = oNewTable.OpenChild(oTableMap, strQuery)
            If oDestTable.IsEOF = False Then
                strBatchDefID = oDestTable.Value("BatchDefID")
            End If
        End Using
        ' The matched destination BatchDefID, or String.Empty when no row matched, goes to
        ' GetNewRow. Its Boolean result decides whether AddMinimalBatchDefRow writes the row.
        Return oNewTable.GetNewRow(strBatchDefID)
    End Function

#End Region

#Region "** Misc **"

    ''' <summary>
    ''' Inserts a new process row into the destination table, copying each mapped column from the
    ''' source row except ProcessID, OriginalProcessID, PublishedBatchDefID, After and Before.
    ''' Returns the new ProcessID as a string.
    ''' </summary>
    Private Function CreateAdminProcessRowForCustomModule(ByVal oOldTable As IO.IBaseTable, ByVal oNewParent As IO.DaoTable, ByVal oTableMap As Schema.TableMap) As String
        Dim strNewProcessID As String
        Dim strColumn As String

        Using oProcessIDRecordset As New KcRecordset(oNewParent.Database.OpenTableForInsert(oTableMap.Name))
            oProcessIDRecordset.AddNew()
            ' ProcessID is read right after AddNew, before Update, and that value is both stored
            ' as OriginalProcessID and returned.
            strNewProcessID = oProcessIDRecordset.FieldValueString("ProcessID")

            For Each strColumn In oTableMap.Columns.Keys
                Select Case strColumn
                    Case "ProcessID"
                        ' Do nothing

                    Case "OriginalProcessID"
                        ' The new process is its own original.
                        oProcessIDRecordset.FieldValue("OriginalProcessID") = strNewProcessID

                    Case "PublishedBatchDefID"
                        ' The new row belongs to no published batch class.
                        oProcessIDRecordset.FieldValue("PublishedBatchDefID") = 0

                    Case "After", "Before"
                        ' The value of 0 prevents undesired action
                        oProcessIDRecordset.FieldValue(strColumn) = 0

                    Case Else

                        oProcessIDRecordset.FieldValue(strColumn) = oOldTable.Value(strColumn)

                End Select
            Next

            oProcessIDRecordset.Update()
        End Using

        Return strNewProcessID
    End Function

    Private Sub RaiseCustomModuleMissingError(ByVal oOldTable As IO.IBaseTable, ByVal oNewTable As IO.IBaseTable, ByVal strModuleUniqieID As String, ByVal bWorkFlow As Boolean)
        ' No error is raised during moves or database conversions. Otherwise the workflow flag
        ' picks the error code, and the module's UniqueID is appended in parentheses.
        If Not (IsMove(oOldTable, oNewTable) Or IsDatabaseConversion(m_oEngine, oOldTable, oNewTable)) Then
            If bWorkFlow Then
                RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrProcessWfMissing, " (" & strModuleUniqieID & ")")
            Else
                RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrProcessMissing, " (" & strModuleUniqieID & ")")
            End If
        End If
    End Sub

#End Region


End Class


End Namespace
