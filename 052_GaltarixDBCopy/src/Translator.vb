Option Compare Text
Option Strict On
Imports Galtarix.DBCopy.modUtilites
Imports Galtarix.DBCopy.IO
Imports Galtarix.DBCopy.Schema

Imports DbXmlConverter

Friend Class Translator
    ''' <summary>
    ''' Required before CacheTranslation, SaveNewPrimaryKey or any database lookup.
    ''' </summary>
    Private m_oEngine As ImportExportEngine     ' Parents object
    Private m_oSourceDB As Galtarix.IKdoLib.KdoDatabase    ' Database object
    Private m_oDestDB As Galtarix.IKdoLib.KdoDatabase      ' Database object

    Private m_oTableMapCollection As New TableMapCollection  ' Collection of TableMap objects

    ' Dictionary of Dictionary objects
    Private m_oKeyTableCollection As New Dictionary(Of String, Dictionary(Of String, String))
    Private m_oValueTableCollection As New Dictionary(Of String, Dictionary(Of String, String))
    Private m_oIdTableCollection As New Dictionary(Of String, Dictionary(Of String, String))
    Private m_oOldPrimaryKeyTableCollection As New Dictionary(Of String, Dictionary(Of String, String))
    Private m_oNewPrimaryKeyTableCollection As New Dictionary(Of String, Dictionary(Of String, String))

    ''' <summary>
    ''' This must be set before IndexField or BatchField rows are processed, or IsParentContextValid
    ''' asserts on every such column.
    ''' </summary>
    Private m_enumIndexFieldParentContext As IndexFieldParentContextEnum = IndexFieldParentContextEnum.indexfieldparentInvalid

    Private m_oAcisIdMapColl As ACIS.IDTranslation.AcisMapInfoCollection

    Public Enum IndexFieldParentContextEnum
        indexfieldparentInvalid = 0
        indexfieldparentDocDef
        indexfieldparentFolderDef
    End Enum

    Public WriteOnly Property TableMapCollection() As TableMapCollection
        Set(ByVal Value As TableMapCollection)
            m_oTableMapCollection = Value
        End Set
    End Property

    Public Property SourceDatabase() As Galtarix.IKdoLib.KdoDatabase
        Get
            SourceDatabase = m_oSourceDB
        End Get
        Set(ByVal Value As Galtarix.IKdoLib.KdoDatabase)
            ' Setting the same database again, compared by name, keeps the current instance. A
            ' database with a different name is rejected through RaiseError.
            If m_oSourceDB Is Nothing = False Then
                If m_oSourceDB.Name <> Value.Name Then
                    RaiseError(KfxAcXmlErr.KfxAcXmlErrNewSource)
                Else
                    Exit Property   ' Note: Exit here...
                End If
            End If
            m_oSourceDB = Value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before caching, saving new keys or reading values, since SaveAcisIdMap and
    ''' AddBatchWhere are read from it.
    ''' </summary>
    Public Property Engine() As ImportExportEngine
        Get
            Engine = m_oEngine
        End Get
        Set(ByVal Value As ImportExportEngine)
            m_oEngine = Value
        End Set
    End Property

    Public Property DestinationDatabase() As Galtarix.IKdoLib.KdoDatabase
        Get
            DestinationDatabase = m_oDestDB
        End Get
        Set(ByVal Value As Galtarix.IKdoLib.KdoDatabase)
            m_oDestDB = Value
        End Set
    End Property

    Public Property IndexFieldParentContext() As IndexFieldParentContextEnum
        Get
            IndexFieldParentContext = m_enumIndexFieldParentContext
        End Get
        Set(ByVal Value As IndexFieldParentContextEnum)
            m_enumIndexFieldParentContext = Value
        End Set
    End Property

    Public ReadOnly Property AcisIdMapCollection() As ACIS.IDTranslation.AcisMapInfoCollection
        Get
            Return m_oAcisIdMapColl
        End Get
    End Property

    Public Sub CacheTranslation(ByVal oTableMap As TableMap, _
                                ByRef oOldTable As IBaseTable, _
                                ByRef oNewTable As IBaseTable)

        Dim columns As Dictionary(Of String, String)

        Dim oColumnMap As ColumnMap
        Dim strNatKey As String = String.Empty
        Dim strNatLnkKey As String = String.Empty

        ' The branches are tested in order, so a new external row always goes to the key table,
        ' whatever the old row is. The key table maps old key to natural key name, the ID table
        ' maps old key to new key, and the value table maps lookup key to new key.
        If oNewTable.IsExternal Then
            ' KeyTable contains mapping of external names to keys
            columns = GetColumnCollection(m_oKeyTableCollection, oTableMap.Name)
            AddIgnoreDuplicate(columns, oOldTable.Value(oTableMap.NaturalKeyName), oOldTable.Value(oTableMap.PrimaryKey))
        ElseIf oOldTable.IsExternal = False Then
            ' Id table contains mapping of keys
            columns = GetColumnCollection(m_oIdTableCollection, oTableMap.Name)
            AddIgnoreDuplicate(columns, oNewTable.Value(oTableMap.PrimaryKey), oOldTable.Value(oTableMap.PrimaryKey))
        ElseIf oOldTable.IsExternal Then
            ' ValueTable contains mapping of external names and external parent keys to keys
            If oTableMap.NaturalKey <> "" Then strNatKey = oOldTable.Value(oTableMap.NaturalKey)
            If oTableMap.NaturalKeyLink <> "" Then strNatLnkKey = oOldTable.Value(oTableMap.NaturalKeyLink)
            columns = GetColumnCollection(m_oValueTableCollection, oTableMap.Name)
            AddIgnoreDuplicate(columns, oNewTable.Value(oTableMap.PrimaryKey), _
                                    BuildLookupKey(oTableMap, strNatKey, strNatLnkKey))
        End If

        ' This runs for every branch, including external rows. Values that are not integers are
        ' dropped inside CacheAcisIdMap.
        If m_oEngine.SaveAcisIdMap Then
            ' The ACIS ID map only works for integer primary key values, so
            ' get the PK translations
            oColumnMap = oTableMap.Columns.Item(oTableMap.PrimaryKey)
            CacheAcisIdMap(oTableMap, oColumnMap, oNewTable.ColumnValue(oColumnMap), oOldTable.ColumnValue(oColumnMap))
        End If
    End Sub

    Public Function TranslateKey(ByRef oColumn As ColumnMap, _
                                 ByVal strKey As String) As String

        Dim oTableMap As TableMap

        TranslateKey = ""
        If strKey = "" Then Exit Function  ' the OLEDB provider won't allow this

        oTableMap = m_oTableMapCollection.Item(oColumn.TranslateTable)

        ' Get the item by looking it up
        TranslateKey = LookupValueByKey(oTableMap, strKey)
    End Function

    Public Function LookupValueByKey(ByRef oTableMap As TableMap, _
                                     ByVal strKey As String) As String
        Dim columns As Dictionary(Of String, String)
        ' The key table maps source primary key to natural value. Only source rows are read here.
        Dim strValue As String

        columns = GetColumnCollection(m_oKeyTableCollection, oTableMap.Name)

        LookupValueByKey = ""
        If columns.ContainsKey(strKey) Then
            ' If the item is in the collection
            LookupValueByKey = columns.Item(strKey)
        Else
            ' Get the item by looking it up
            If oTableMap.NaturalKey = "" Then
                ' The natural key is in a seperate table, we'll need to look it up

                If oTableMap.NaturalKeyLink = "" Then
                    RaiseError(KfxAcXmlErr.KfxAcXmlErrNoNaturalKey, " (" & oTableMap.ExtName & ")")
                End If
                ' Reads the link value from the source row, then translates it through the link
                ' column's own translate table. Chains of links recurse once per table.
                strValue = ReadDbValue(ImportExportEngine.tagSourceOrDest.eSourceTable, SourceDatabase, oTableMap, oTableMap.NaturalKeyLink, _
                                       oTableMap.PrimaryKey & " = " & SourceDatabase.FormatValue(oTableMap.Name, oTableMap.PrimaryKey, strKey))
                ' Translate what we get
                LookupValueByKey = TranslateKey(oTableMap.Columns.Item(oTableMap.NaturalKeyLink), strValue)
            Else
                ' The natural key is in the current table

                ' Get the row from the source database that has the key we're looking for
                LookupValueByKey = ReadDbValue(ImportExportEngine.tagSourceOrDest.eSourceTable, _
                                                SourceDatabase, _
                                               oTableMap, _
                                               oTableMap.NaturalKey, _
                                               oTableMap.PrimaryKey & " = " & SourceDatabase.FormatValue(oTableMap.Name, oTableMap.PrimaryKey, strKey))
            End If
            ' Only non-empty results are cached, so a key that cannot be found is queried again on
            ' every call.
            If Len(LookupValueByKey) > 0 Then
                ' Cache the value so we don't have to keep looking everything up
                columns.Add(strKey, LookupValueByKey)
            End If
        End If
    End Function

    Public Function TranslateValue(ByRef oColumn As ColumnMap, _
                                   ByVal strValue As String, _
                                   Optional ByVal bRaiseErr As Boolean = False) As String

        Dim oTableMap As TableMap
        Dim strNatKeyVal As String
        Dim strNatKeyLnkVal As String
        Dim strMsg As String

        TranslateValue = ""
        If strValue = "" Then Exit Function  ' the OLEDB provider won't allow this

        oTableMap = m_oTableMapCollection.Item(oColumn.TranslateTable)

        ' The value fills the natural key slot when the table has one, and the link slot
        ' otherwise, so BuildLookupKey produces the same key that CacheTranslation stored.
        If Len(oTableMap.NaturalKey) > 0 Then
            strNatKeyVal = strValue
            strNatKeyLnkVal = ""
        Else
            strNatKeyVal = ""
            strNatKeyLnkVal = strValue
        End If

        ' Cache the where clause so we don't have to keep looking it up
        TranslateValue = LookupKeyByValue(oTableMap, strNatKeyVal, strNatKeyLnkVal)

        If TranslateValue = "" And bRaiseErr Then
            strMsg = GetResource(2021)
            ' Only the first occurrence of each placeholder is replaced, and case is ignored.
            strMsg = Replace$(strMsg, "%1", strValue, 1, , vbTextCompare)
            strMsg = Replace$(strMsg, "%2", oColumn.ExtName, 1, , vbTextCompare)
            strMsg = Replace$(strMsg, "%3", oTableMap.Columns.Item(oTableMap.PrimaryKey).ExtName, 1, , vbTextCompare)
            strMsg = Replace$(strMsg, "%4", oTableMap.ExtName, 1, , vbTextCompare)
            Err.Raise(2021, "", strMsg)
        End If
    End Function

    Public Function LookupKeyByValue(ByRef oTableMap As TableMap, _
                                     ByVal strNatKeyValue As String, _
                                     ByVal strNatKeyLinkValue As String) As String
        Dim strValue As String
        Dim strWhere As String
        Dim oColumnMap As ColumnMap
        Dim strNatKeyCol As String
        Dim strNatKeyVal As String
        Dim strKey As String
        Dim strLikeValue As String
        Dim columns As Dictionary(Of String, String)

        columns = GetColumnCollection(m_oValueTableCollection, oTableMap.Name)

        strKey = BuildLookupKey(oTableMap, strNatKeyValue, strNatKeyLinkValue)

        ' Cache the where clause so we don't have to keep looking it up
        LookupKeyByValue = ""
        ' A cached empty string counts as a miss and is looked up again.
        If columns.ContainsKey(strKey) Then
            LookupKeyByValue = columns.Item(strKey)
        End If

        If LookupKeyByValue = "" Then
            strNatKeyCol = ""
            strNatKeyVal = ""
            strWhere = BuildParentWhereClause(oTableMap.NaturalParentQueryColumns, False)

            ' We need to add the natural key link to the where clause
            If Len(oTableMap.NaturalKeyLink) = 0 And Len(oTableMap.NaturalKey) = 0 Then
                RaiseError(KfxAcXmlErr.KfxAcXmlErrNoNaturalKey, " (" & oTableMap.ExtName & ")")
            End If
            If Len(oTableMap.NaturalKeyLink) > 0 Then
                oColumnMap = oTableMap.Columns.Item(oTableMap.NaturalKeyLink)
                ' Need to translate the key link
                strLikeValue = TranslateValue(oColumnMap, strNatKeyLinkValue)
                If strLikeValue = "" Then Return ""

                ' Add the natural key link to the where clause
                If Len(strWhere) > 0 Then strWhere = strWhere & " AND "
                strValue = m_oDestDB.FormatValue(oTableMap.Name, oTableMap.NaturalKeyLink, strLikeValue)
                strWhere = strWhere & m_oDestDB.CreateWhereComparison(oTableMap.Name, oTableMap.NaturalKeyLink, strValue)
            End If

            ' strNatKeyCol and strNatKeyVal are used for a final compare to find the best matching key
            ' when IsDescendantOf is used.
            If Len(oTableMap.NaturalKey) > 0 Then
                strNatKeyCol = oTableMap.NaturalKey
                strNatKeyVal = strNatKeyValue
            End If

            ' Get the row from the destination that has a matching natural key and matching keys the parent keys
            LookupKeyByValue = ReadDbValue(ImportExportEngine.tagSourceOrDest.eDestTable, m_oDestDB, oTableMap, oTableMap.PrimaryKey, _
                                           strWhere, _
                                           strNatKeyCol, strNatKeyVal)

            If Len(LookupKeyByValue) > 0 Then
                ' Cache the where clause so we don't have to keep looking it up
                columns.Add(strKey, LookupKeyByValue)
            End If
        End If
    End Function

    Private Function ReadDbValue(ByRef eSourceOrDest As ImportExportEngine.tagSourceOrDest, _
                                 ByRef oDb As Galtarix.IKdoLib.KdoDatabase, _
                                 ByRef oTableMap As TableMap, _
                                 ByRef strColumn As String, _
                                 ByRef strWhere As String, _
                                 Optional ByRef strLikeColumn As String = "", _
                                 Optional ByRef strLikeValue As String = "") As String

        Dim oRecordset As KcRecordset
        Dim galtarixDb As Galtarix.IKdoLib.KdoRecordset

        Dim strRows As String
        Dim strLikeWhere As String
        Dim strOldTable As String
        Dim strNaturalKey As String

        Dim nErr As Integer
        Dim strErr As String
        Dim strSource As String

        ReadDbValue = ""

        strOldTable = oTableMap.Name

        ' Set up a GoTo construct to use if the table is renamed
        On Error GoTo L00200
L00100:

        strRows = "SELECT " & strColumn
        If Len(oTableMap.PrimaryKey) > 0 Then
            strRows = strRows & ", " & oTableMap.PrimaryKey
        End If
        If Len(oTableMap.NaturalKey) > 0 Then
            strRows = strRows & ", " & oTableMap.NaturalKey
        End If
        ' WASP 530359 : We need to read the LikeColumn so we can find the best matching value with IsDescendantOf
        If Len(strLikeColumn) > 0 Then
            strRows = strRows & "," & strLikeColumn
        End If
        strRows = strRows & " FROM " & strOldTable
        strLikeWhere = " WHERE " & strWhere
        If Len(strLikeColumn) > 0 Then
            If Len(strWhere) > 0 Then
                strLikeWhere = strLikeWhere & " AND "
            End If
            strNaturalKey = oDb.FormatValue(oTableMap.Name, strLikeColumn, strLikeValue)
            strLikeWhere = strLikeWhere & oDb.CreateWhereComparison(oTableMap.Name, strLikeColumn, strNaturalKey)
        End If
        ' The batch condition is appended to both the exact query and the fallback query.
        strLikeWhere = strLikeWhere & Engine.AddBatchWhere(True, oTableMap, eSourceOrDest)

        galtarixDb = oDb.OpenRecordset(strRows & strLikeWhere)
        oRecordset = New KcRecordset(galtarixDb)
        On Error GoTo 0

        Using oRecordset
            'Get the data
            If Not (oRecordset.EOF) Then
                ReadDbValue = oRecordset.FieldValueString(strColumn)
            End If
        End Using

        ' If a row was not found and strLikeColumn has been specified then locate appropriate value for translation
        If Len(ReadDbValue) = 0 AndAlso Len(strLikeColumn) > 0 AndAlso Len(oTableMap.ReadOnlyColumnName) > 0 Then
            strLikeWhere = " WHERE " & strWhere
            If Len(strWhere) > 0 Then
                strLikeWhere = strLikeWhere & " AND "
            End If
            strLikeWhere = strLikeWhere & oDb.CreateWhereComparison(oTableMap.Name, oTableMap.ReadOnlyColumnName, "1")
            strLikeWhere = strLikeWhere & Engine.AddBatchWhere(True, oTableMap, eSourceOrDest)

            galtarixDb = oDb.OpenRecordset(strRows & strLikeWhere)
            Using oLikeRecordset As New KcRecordset(galtarixDb)
                Do While Not oLikeRecordset.EOF
                    If oLikeRecordset.FieldValueString(strLikeColumn).Equals(strLikeValue, StringComparison.OrdinalIgnoreCase) Then
                        ' Locate a value that matches the strLikeValue
                        ReadDbValue = oLikeRecordset.FieldValueString(strColumn)
                        Exit Do
                    Else
                        oLikeRecordset.MoveNext()
                    End If
                Loop
            End Using
        End If

        Exit Function
' Only the first error is kept, so if the retry against the old table name also fails, the
' original error is raised. The retry runs at most once, since strOldTable equals OldName after
' the switch.
L00200: If nErr = 0 Then
            strErr = Err.Description
            nErr = Err.Number
            strSource = Err.Source
        End If

        If oTableMap.OldName <> "" And strOldTable <> oTableMap.OldName Then
            strOldTable = oTableMap.OldName
            Resume L00100
        End If

        Err.Raise(nErr, strSource, strErr)
    End Function

    ' Create a value-based key. The key is based on the translate key and the parent key.
    '  that can be used for value based translations. This is used when we want to translate based on
    '  value, not key. It is also used to track the old key so record rules can be applied.
    Public Sub TranslateValueUpdate(ByRef oColumn As ColumnMap, _
                              ByVal strTable As String, _
                              ByVal strValue As String, _
                              ByVal strNewKey As String)

        Dim columns As Dictionary(Of String, String)

        Dim strWhere As String

        strWhere = BuildParentWhereClause(m_oTableMapCollection.Item(strTable).NaturalParentQueryColumns(), False)

        columns = GetColumnCollection(m_oValueTableCollection, strTable)
        ' Unlike AddIgnoreDuplicate, this replaces an existing entry, so the newest key wins.
        If columns.ContainsKey(strValue & strWhere) Then columns.Remove(strValue & strWhere)
        columns.Add(strValue & strWhere, strNewKey)
    End Sub

    Public Function GetValuesColumnCollection(ByVal strTable As String) As Dictionary(Of String, String)
        Return GetColumnCollection(m_oValueTableCollection, strTable)
    End Function
    Public Function GetIdsColumnCollection(ByVal strTable As String) As Dictionary(Of String, String)
        Return GetColumnCollection(m_oIdTableCollection, strTable)
    End Function
    Public Function GetKeysColumnCollection(ByVal strTable As String) As Dictionary(Of String, String)
        Return GetColumnCollection(m_oKeyTableCollection, strTable)
    End Function

    Public Function TranslateKeyToKey(ByRef oColumn As ColumnMap, _
                                      ByVal strSrcKey As String) As String

        Dim columns As Dictionary(Of String, String)
        Dim strDestKey As String
        Dim strValue As String

        TranslateKeyToKey = ""

        ' Since the OLEDB provider won't allow us to pass in a null string, let's check for it here.
        If strSrcKey = "" Then Exit Function

        columns = GetColumnCollection(m_oIdTableCollection, oColumn.TranslateTable)

        ' If the item is in the collection
        strDestKey = ""
        If columns.ContainsKey(strSrcKey) Then strDestKey = columns.Item(strSrcKey)

        ' Otherwise...
        If strDestKey = "" Then

            ' The source key becomes a natural value through the source database, then a
            ' destination key by value. The cache shares the ID table that CacheTranslation fills
            ' with old-key to new-key pairs, so rows copied earlier resolve without queries.
            strValue = TranslateKey(oColumn, strSrcKey)

            ' Get the item by looking it up
            strDestKey = TranslateValue(oColumn, strValue)

            ' Cache the value so we don't have to keep looking everything up
            If strDestKey <> "" Then
                columns.Add(strSrcKey, strDestKey)
            End If
        End If

        TranslateKeyToKey = strDestKey
    End Function

    ''' <summary>
    ''' The first access creates and registers an empty dictionary for the table, so callers never
    ''' get Nothing. The keys use the default ordinal, case-sensitive comparison, which Option
    ''' Compare Text does not change.
    ''' </summary>
    Public Function GetColumnCollection(ByRef oTableCollection As Dictionary(Of String, Dictionary(Of String, String)), ByRef strTable As String) As Dictionary(Of String, String)
        Dim columns As Dictionary(Of String, String)

        columns = Nothing
        If oTableCollection.ContainsKey(strTable) Then
            columns = oTableCollection.Item(strTable)
        End If

        If columns Is Nothing Then
            columns = New Dictionary(Of String, String)
            oTableCollection.Add(strTable, columns)
        End If

        Return columns
    End Function

    ''' <summary>
    ''' An empty string is returned when there are no parent query columns.
    ''' </summary>
    Public Function BuildParentWhereClause(ByRef oParentQueryColumns As Schema.ColumnMapCollection, ByRef bOld As Boolean) As String
        Dim strKey As String
        Dim strWhere As String
        Dim oColumnMap As Schema.ColumnMap
        Dim bColumnValidForParentContext As Boolean
        Dim oDb As Galtarix.IKdoLib.IKdoDatabase

        strWhere = String.Empty

        If oParentQueryColumns.Count > 0 Then
            For Each oColumnMap In oParentQueryColumns
                bColumnValidForParentContext = True

                ' While processing Old Folder values, the FolderDefId or DocDefId value
                ' need not be factored into the where clause
                If (bOld = False) Then
                    ' Check if the column's parent context is valid
                    bColumnValidForParentContext = IsParentContextValid(oColumnMap)
                End If

                If (bColumnValidForParentContext = True) Then
                    If strWhere <> "" Then
                        strWhere = strWhere & " AND "
                    End If
                    ' Get the parent key from the old key collection and add it to the where clause we're constructing
                    If bOld Then
                        strKey = GetOldParentKey(oColumnMap)
                    Else
                        strKey = GetNewParentKey(oColumnMap)
                    End If
                    ' When strKey = 0 that means top level folder (no FolderDefId or DocDefId). If strKey = 38 length it means
                    ' the FolderDefId or DocDefId was translated (for multi-repository import). That is added to where clause as-is.
                    ' Otherwise, it is read data and must have full where clause information added.
                    If strKey = "" Then
                        strWhere = strWhere & oColumnMap.Name & " IS NULL"
                    ElseIf Len(strKey) = 38 Then
                        strWhere = strWhere & oColumnMap.Name & " = " & m_oDestDB.FormatValue(oColumnMap.ParentKeyTable, oColumnMap.Name, strKey)
                    Else
                        If bOld Then
                            ' WASP 291431: In kAcEngine there is no current translation of the FolderDefId or DocDefId
                            ' for BatchField or IndexField records. The fix is to use DocDefId/FolderDefId from the root.

                            ' WASP 284587: It is possible that these columns are coming in null or that the related
                            ' DocDefId or FolderDefId no longer exists. We should load batch fields on a best-effort basis
                            ' and ignore any existing null or no-longer-existant columns.
                            oDb = m_oSourceDB
                        Else
                            oDb = m_oDestDB
                        End If
                        strWhere = strWhere & oDb.CreateWhereComparison(oColumnMap.Table, oColumnMap.Name, strKey)
                    End If
                End If
            Next
        End If

        Return strWhere
    End Function

    Public Sub SaveOldPrimaryKey(ByRef oTable As TableMap, _
                                 ByRef oColumn As ColumnMap, _
                                 ByVal strValue As String)

        Dim columns As Dictionary(Of String, String)

        ' Only one value per column is held for each table, so each row overwrites the previous
        ' row's key.
        columns = GetColumnCollection(m_oOldPrimaryKeyTableCollection, oTable.Name)

        If columns.ContainsKey(oColumn.Name) Then
            columns.Remove(oColumn.Name)
        End If
        columns.Add(oColumn.Name, strValue)
    End Sub

    Public Sub SaveNewPrimaryKey(ByRef oTable As TableMap, _
                                 ByRef oColumn As ColumnMap, _
                                 ByVal strValue As String, _
                                 ByVal strOldValue As String)

        Dim columns As Dictionary(Of String, String)

        columns = GetColumnCollection(m_oNewPrimaryKeyTableCollection, oTable.Name)
        If columns.ContainsKey(oColumn.Name) Then
            columns.Remove(oColumn.Name)
        End If
        columns.Add(oColumn.Name, strValue)

        ' The ACIS map is updated only when an old value exists.
        If m_oEngine.SaveAcisIdMap AndAlso Len(strOldValue) > 0 Then
            CacheAcisIdMap(oTable, oColumn, strValue, strOldValue)
        End If
    End Sub

    Public Function GetOldParentKey(ByRef oColumn As ColumnMap) As String
        Return GetParentKey(m_oOldPrimaryKeyTableCollection, oColumn, True)
    End Function

    Public Function GetNewParentKey(ByRef oColumn As ColumnMap) As String
        Return GetParentKey(m_oNewPrimaryKeyTableCollection, oColumn, False)
    End Function

    Private Function GetParentKey(ByRef oTableCollection As Dictionary(Of String, Dictionary(Of String, String)), ByRef oColumn As ColumnMap, ByRef bOld As Boolean) As String
        Dim oTableMap As TableMap

        Dim columns As Dictionary(Of String, String)
        Dim bIsParentContextValid As Boolean

        GetParentKey = ""

        bIsParentContextValid = IsParentContextValid(oColumn)

        ' For new keys, a parent column that is invalid for the context yields "". Old keys ignore
        ' the context.
        If Not bOld AndAlso Not bIsParentContextValid Then
            Exit Function
        End If

        columns = Nothing
        If oTableCollection.ContainsKey(oColumn.ParentKeyTable) Then
            columns = oTableCollection.Item(oColumn.ParentKeyTable)
        End If
        If columns IsNot Nothing Then
            oTableMap = m_oTableMapCollection.Item(oColumn.ParentKeyTable)
            GetParentKey = ""
            ' The value is found by the parent table's primary key name, not by oColumn.Name. The
            ' result is "" when the parent has no key saved yet or its keys were cleared.
            If columns.ContainsKey(oTableMap.PrimaryKey) Then
                GetParentKey = columns.Item(oTableMap.PrimaryKey)
            End If
        End If
    End Function

    Public Sub ClearOldPrimaryKeys(ByRef oTable As TableMap)
        ' Removing the whole table entry is enough, because GetColumnCollection recreates an empty
        ' one on the next access.
        If m_oOldPrimaryKeyTableCollection.ContainsKey(oTable.Name) Then
            m_oOldPrimaryKeyTableCollection.Remove(oTable.Name)
        End If
    End Sub

    Public Sub ClearNewPrimaryKeys(ByRef oTable As TableMap)
        If m_oNewPrimaryKeyTableCollection.ContainsKey(oTable.Name) Then
            m_oNewPrimaryKeyTableCollection.Remove(oTable.Name)
        End If
    End Sub

    ' Create a value-based key. The key is based on the translate key and the parent key.
    '  that can be used for value based translations. This is used when we want to translate based on
    '  value, not key. It is also used to track the old key so record rules can be applied.
    Private Function BuildLookupKey(ByVal oTableMap As TableMap, _
                              ByVal strNaturalKey As String, _
                              ByVal strNaturalKeyLink As String) As String

        Dim strWhere As String

        strWhere = BuildParentWhereClause(oTableMap.NaturalParentQueryColumns(), False)
        ' The lookup key is the natural key, then ", link" when a link is given, then the parent
        ' where clause with no separator. For example "Invoice", "12" and "FolderDefID = 5" give
        ' "Invoice, 12FolderDefID = 5". The key depends on the parent keys saved at this moment,
        ' so it must be built while the parent's new primary key is still current.
        BuildLookupKey = strNaturalKey
        If Len(strNaturalKeyLink) > 0 Then BuildLookupKey = BuildLookupKey & ", " & strNaturalKeyLink
        BuildLookupKey = BuildLookupKey & strWhere
    End Function

    ' Add a value to a column collection without regard to duplicates
    ' Collection dupes are not important to our translations. (Usually, the bad ref has already been deleted)
    Public Sub AddIgnoreDuplicate(ByRef oCol As Dictionary(Of String, String), ByVal strItem As String, ByVal strKey As String)
        If Not oCol.ContainsKey(strKey) Then
            oCol.Add(strKey, strItem)
        End If
    End Sub

    Private Function IsParentContextValid(ByRef oColumn As ColumnMap) As Boolean
        Dim bIsParentContextValid As Boolean

        bIsParentContextValid = True

        ' Only IndexField and BatchField columns can be invalid, so every other table is always
        ' valid. With Option Compare Text, the table and column names below match regardless of
        ' case.
        Select Case oColumn.Table
            Case "IndexField"
                Select Case m_enumIndexFieldParentContext
                    Case IndexFieldParentContextEnum.indexfieldparentDocDef
                        ' When DocDef is being imported as a child folder, IndexField.FolderDefId
                        ' is set to NULL
                        If oColumn.Name = "FolderDefID" Then
                            bIsParentContextValid = False
                        End If
                    Case IndexFieldParentContextEnum.indexfieldparentFolderDef
                        If oColumn.Name = "DocDefID" Then
                            bIsParentContextValid = False
                        End If
                    ' While the context is still Invalid, the assert fires and the column is
                    ' treated as valid.
                    Case Else
                        KfxAssert(False, "Invalid value for 'm_enumIndexFieldParentContext'")
                End Select
            Case "BatchField"
                Select Case m_enumIndexFieldParentContext
                    Case IndexFieldParentContextEnum.indexfieldparentDocDef
                        ' When DocDef is being imported as a child folder, Batchfield.FolderId
                        ' is set to NULL
                        If oColumn.Name = "FolderID" Then
                            bIsParentContextValid = False
                        End If
                    Case IndexFieldParentContextEnum.indexfieldparentFolderDef
                        If oColumn.Name = "DocID" Then
                            bIsParentContextValid = False
                        End If
                    Case Else
                        KfxAssert(False, "Invalid value for 'm_enumIndexFieldParentContext'")
                End Select
        End Select

        Return bIsParentContextValid
    End Function

    ''' <summary>
    ''' Store the old id and new id values, if the integer conversions succeed, in an <code>AcisMapInfoCollection</code> to
    ''' use to update ACIS after the import.
    ''' </summary>
    ''' <param name="oTable">Current table mapping information</param>
    ''' <param name="oColumn">Current column mapping information</param>
    ''' <param name="strNewValue">New user-friendly value</param>
    ''' <param name="strOldValue">Old user-friendly value</param>
    ''' <remarks></remarks>
    Private Sub CacheAcisIdMap(oTable As TableMap, oColumn As ColumnMap, strNewValue As String, strOldValue As String)
        Dim iNewId As Integer
        Dim iOldId As Integer
        ' The collection is created on the first call even if nothing is added, so
        ' AcisIdMapCollection stays Nothing until an ID map is cached.
        If m_oAcisIdMapColl Is Nothing Then
            m_oAcisIdMapColl = New ACIS.IDTranslation.AcisMapInfoCollection()
        End If

        ' Values that fail Integer.TryParse are skipped silently. For example, "42" and "107" are
        ' stored, but "3000000000" overflows and is skipped.
        If Len(oTable.PrimaryKey) > 0 AndAlso Integer.TryParse(strOldValue, iOldId) AndAlso Integer.TryParse(strNewValue, iNewId) Then
            m_oAcisIdMapColl.AddIdMapInfo(String.Empty, oTable.Name, oColumn.Name, iOldId, iNewId)
        End If
    End Sub

End Class
