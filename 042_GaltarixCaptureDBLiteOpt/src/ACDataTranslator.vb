' Translates between stored keys and their display values in the schema's translate tables, and
' maps element names to schema tables. Table lookups go through RetrieveTableMap and
' RetrieveKfxTableByTableName, which build ElementToTableMap entries from the schema given to Init
' and cache them per instance. TranslateKeyToValue and TranslateValueToKey first check per-table
' dictionaries, then build a SQL command, read one row through the element's data connection and
' cache non-empty results. Each instance's translate caches start from two shared caches, and
' Dispose writes the IndexField entries back so later instances reuse them. Init must run before
' any lookup, because every schema access goes through the schema field.
Option Compare Text

Imports Galtarix.Capture.SDK.Data
Imports Galtarix.IKdoLib
Imports Galtarix.CaptureDataObjects

''' <summary>
''' Under Option Compare Text every string = and &lt;&gt; and the Select Case in this class ignore
''' case, which matches the OrdinalIgnoreCase comparers used by all of its dictionaries.
''' </summary>
Friend Class ACDataTranslator
    Implements IDisposable

#Region "Private Data Members"

    ''' <summary>
    ''' Table name to map, filled only by RetrieveKfxTableByTableName and keyed by the wrapper's own
    ''' Name.
    ''' </summary>
    Private m_oTableMapCache As Dictionary(Of String, ElementToTableMap)
    ''' <summary>
    ''' Element name to map, filled by RetrieveTableMap and RetrieveSpecificTableMap; an element
    ''' whose schema scan finds no table is not stored here.
    ''' </summary>
    Private m_oElementToTableMapCache As Dictionary(Of String, ElementToTableMap)
    ''' <summary>
    ''' Shared by all instances; within this class only Dispose writes to the two shared caches, and
    ''' only under the IndexField key, so each holds at most that one table entry.
    ''' </summary>
    Private Shared m_oBatchClassKeyToValueCache As Dictionary(Of String, Dictionary(Of String, String))
    Private Shared m_oBatchClassValueToKeyCache As Dictionary(Of String, Dictionary(Of String, String))
    ''' <summary>
    ''' Translate table name to (key to value). Inner dictionaries taken from the shared cache are
    ''' the same objects, so writes into them are seen by the shared cache at once.
    ''' </summary>
    Private m_oTranslateKeyToValueCache As Dictionary(Of String, Dictionary(Of String, String))
    ''' <summary>
    ''' Translate table name to (value to key); for IndexField the inner key may carry the parent
    ''' table and definition id.
    ''' </summary>
    Private m_oTranslateValueToKeyCache As Dictionary(Of String, Dictionary(Of String, String))
    ''' <summary>
    ''' Set by Init and released through COM interop in Dispose.
    ''' </summary>
    Private m_oKfxSchema As KfxSchema
    Private Const cm_strModule As String = "clsACDataTranslator"
#End Region

#Region "Method: ACDataTranslator.New"
    Public Sub New()
        ' Create the data translator cache. Since the translate tables will never change during a single session we should
        ' only have to create it once during the single-threaded application init
        If (m_oBatchClassKeyToValueCache Is Nothing) Then
            ' The shared caches are created only by the first instance; later instances keep
            ' whatever earlier Dispose calls left in them.
            m_oBatchClassKeyToValueCache = New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)
        End If
        If (m_oBatchClassValueToKeyCache Is Nothing) Then
            m_oBatchClassValueToKeyCache = New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)
        End If

        m_oTableMapCache = New Dictionary(Of String, ElementToTableMap)(StringComparer.OrdinalIgnoreCase)
        m_oElementToTableMapCache = New Dictionary(Of String, ElementToTableMap)(StringComparer.OrdinalIgnoreCase)
        m_oTranslateKeyToValueCache = New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)
        m_oTranslateValueToKeyCache = New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)

        ' Start this session's translate caches from the shared batch class caches.
        CopyBCData(m_oBatchClassKeyToValueCache, m_oTranslateKeyToValueCache)
        CopyBCData(m_oBatchClassValueToKeyCache, m_oTranslateValueToKeyCache)
        m_oKfxSchema = Nothing
    End Sub

#End Region

#Region "Private Methods and Properties"
    ''' <summary>
    ''' Copies entries from oSrc into oDest, overwriting keys already there: with no strKey every
    ''' entry is copied, otherwise only the one whose key equals strKey ignoring case. The inner
    ''' dictionaries are copied by reference, so both caches then share them; for example strKey
    ''' "IndexField" makes the destination point at the source's IndexField dictionary.
    ''' </summary>
    Private Sub CopyBCData(ByRef oSrc As Dictionary(Of String, Dictionary(Of String, String)), ByRef oDest As Dictionary(Of String, Dictionary(Of String, String)), Optional ByVal strKey As String = "")
        For Each kvp As KeyValuePair(Of String, Dictionary(Of String, String)) In oSrc
            If ((String.IsNullOrEmpty(strKey) = False AndAlso String.Compare(kvp.Key, strKey, StringComparison.OrdinalIgnoreCase) = 0) OrElse String.IsNullOrEmpty(strKey) = True) Then
                oDest.Item(kvp.Key) = kvp.Value
            End If
        Next
    End Sub
#End Region

#Region "Method: ACDataTranslator.Init"
    ''' <summary>
    ''' The same COM object stored here is the one Dispose later releases.
    ''' </summary>
    Public Sub Init(ByRef oKfxSchema As KfxSchema)
        'Hold on to the schema for any table column lookups
        m_oKfxSchema = oKfxSchema
    End Sub
#End Region

#Region "Method: ACDataTranslator.RetrieveKfxTable"
    ''' <summary>
    ''' RetrieveTableMap returns Nothing when no schema table matches the element name.
    ''' </summary>
    Public Function RetrieveKfxTable(ByRef strElementName As String) As KfxTableWrapper
        Return RetrieveTableMap(strElementName).KfxTable
    End Function
#End Region

#Region "Method: ACDataTranslator.RetrieveKfxField"
    ''' <summary>
    ''' Returns Nothing when the element's attribute-to-column map has no entry for the attribute.
    ''' </summary>
    Public Function RetrieveKfxField(ByRef strElementName As String, ByRef strAttributeName As String) As KfxFieldWrapper
        Dim oTableMap As ElementToTableMap = RetrieveTableMap(strElementName)
        Dim oAttributeMap As Dictionary(Of String, KfxFieldWrapper) = oTableMap.AttributeToColumnMap
        Dim oKfxField As KfxFieldWrapper = Nothing

        If (oAttributeMap.ContainsKey(strAttributeName)) Then
            oKfxField = oAttributeMap.Item(strAttributeName)
        End If

        Return oKfxField
    End Function
#End Region

#Region "Method: ACDataTranslator.RetrieveTableMap"
    ''' <summary>
    ''' Resolves an element name to its table map: cache first, then three fixed element groups,
    ''' then a scan of every schema table; a found map is cached under the element name.
    ''' </summary>
    Public Function RetrieveTableMap(ByRef strElementName As String) As ElementToTableMap
        Dim oElementToTableMap As ElementToTableMap = Nothing

        ' Check the cache before we do anything else
        If ((m_oElementToTableMapCache IsNot Nothing) AndAlso m_oElementToTableMapCache.ContainsKey(strElementName) = True) Then
            oElementToTableMap = m_oElementToTableMapCache.Item(strElementName)
        End If

        If oElementToTableMap Is Nothing Then
            'We don't have it in the cache, so find the table on our own
            Select Case strElementName

                ' These names go straight to fixed schema tables without a scan; for example
                ' "Function" also matches here because of Option Compare Text and maps to the
                ' Functions table.
                Case "PROCESSES", "PROCESS"
                    Return RetrieveSpecificTableMap(strElementName, "Processes")
                Case "FUNCTIONS", "FUNCTION"
                    Return RetrieveSpecificTableMap(strElementName, "Functions")
                Case "REPLACES", "REPLACESFUNCTIONS"
                    Return RetrieveSpecificTableMap(strElementName, "ProcessReplaces")
            End Select

            Dim nTableIndex As Integer
            Dim strTempExtName As String
            Dim oKfxTable As KfxTableWrapper
            ' The loop counter is 1-based while the schema's table index is 0-based, hence
            ' nTableIndex - 1.
            For nTableIndex = 1 To m_oKfxSchema.TableCount
                Dim strTableName As String = String.Empty
                Dim oTemp As KfxTable = m_oKfxSchema.Table(nTableIndex - 1)
                strTableName = oTemp.Name
                ' The raw table is released as soon as its name is read; the wrapper used below is
                ' fetched and cached separately by name.
                If Marshal.IsComObject(oTemp) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oTemp)
                strTempExtName = ""
                ' Each scanned table is thereby added to m_oTableMapCache, even when it does not
                ' match.
                oKfxTable = RetrieveKfxTableByTableName(strTableName)

                'Check in order of precedence and keep the highest one found
                If (oKfxTable.ExtCollectionName = strElementName) Then
                    strTempExtName = oKfxTable.ExtCollectionName
                ElseIf (oKfxTable.ExternalName = strElementName) Then
                    strTempExtName = oKfxTable.ExternalName
                ElseIf (oKfxTable.Name = strElementName) AndAlso (oKfxTable.ExternalName = "") Then
                    strTempExtName = oKfxTable.Name
                End If

                If (strTempExtName <> "") Then
                    If (m_oTableMapCache.ContainsKey(oKfxTable.Name)) Then
                        ' The entry is present because RetrieveKfxTableByTableName added it under
                        ' this same table name.
                        oElementToTableMap = m_oTableMapCache.Item(oKfxTable.Name)
                    End If
                    ' Add cannot hit a duplicate here, since this branch runs only after the
                    ' element missed the cache.
                    m_oElementToTableMapCache.Add(strElementName, oElementToTableMap)
                    Exit For
                End If
            Next nTableIndex
        End If
        ' Nothing when no table matched; the miss is not cached, so the next call scans again.
        Return oElementToTableMap
    End Function
#End Region

#Region "Method: ACDataTranslator.RetrieveSpecificTableMap"
    ''' <summary>
    ''' Builds a new map for a named schema table and caches it under the element name only, so
    ''' RetrieveKfxTableByTableName later builds its own map for the same table.
    ''' </summary>
    Private Function RetrieveSpecificTableMap(strElementName As String, strSchemaTable As String) As ElementToTableMap
        Dim oTemp As KfxTable = m_oKfxSchema.Table(strSchemaTable)
        Dim oKfxTable As New KfxTableWrapper(oTemp)
        Dim oElementToTableMap As New ElementToTableMap()
        oElementToTableMap.Init(oKfxTable)
        If Marshal.IsComObject(oTemp) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oTemp)
        m_oElementToTableMapCache.Add(strElementName, oElementToTableMap)
        Return oElementToTableMap
    End Function
#End Region

#Region "Method: ACDataTranslator.TranslateKeyToValue"
    ''' <summary>
    ''' Returns the display (natural key) value for a stored key. If the table has no natural key,
    ''' the key is first passed through the table's natural key link to another table: with link
    ''' field L pointing at table Y, key "5" reads L from the row whose primary key is 5, say 12,
    ''' then reads Y's natural key where Y's primary key is 12. The result is cached under the
    ''' original table and key.
    ''' </summary>
    Public Function TranslateKeyToValue(ByVal oACDataElement As ACDataElement, ByVal strTranslateTableName As String, ByVal strKeyValue As String) As String
        Dim oKcCommand As KcCommand
        Dim oKdoCommand As KdoCommand
        Dim oKdoRecordset As KdoRecordset
        Dim oKfxField As KfxFieldWrapper
        Dim oACDataConn As ACDataConnection
        Dim lPubBatchDefID As Long
        Dim strTranslatedValue As String
        Dim strTranslateTablePrimaryKey As String
        Dim oKfxTable As KfxTableWrapper
        Dim strFinalTranslateTable As String
        Dim strFinalKeyValue As String

        'If the key is empty, then simply return empty.
        If (String.IsNullOrEmpty(strKeyValue)) Then
            ' Empty keys never reach the cache or the database.
            Return ""
        End If

        'get the translate value based on the Key.
        strTranslatedValue = strKeyValue

        ' An empty result means a cache miss, because only non-empty values are ever stored.
        strTranslatedValue = RetrieveTranslatedValueFromCache(strTranslateTableName, strKeyValue)
        If (String.IsNullOrEmpty(strTranslatedValue) = False) Then
            Return strTranslatedValue
        End If

        strFinalTranslateTable = strTranslateTableName
        strFinalKeyValue = strKeyValue
        ' An empty natural key name means this table holds no display value itself and must be
        ' reached through its link field.
        strTranslateTablePrimaryKey = RetrieveKfxTableByTableName(strTranslateTableName).NaturalKeyName

        If (strTranslateTablePrimaryKey = "") Then
            'Get the association
            oKfxField = RetrieveNaturalKeyLink(strTranslateTableName)
            If (oKfxField Is Nothing) Then
                Throw New DataErrorException(My.Resources.ResourceManager.GetString("str" & ACDataElementErrorValue.ErrTranslateTableNotSpecifiedInNaturalKeyLinkField), ACDataElementErrorValue.ErrTranslateTableNotSpecifiedInNaturalKeyLinkField)
            End If

            'Get the translate table from the Natural Key Link
            strFinalTranslateTable = oKfxField.TranslateTable

            If (strFinalTranslateTable = "") Then
                Throw New DataErrorException(Galtarix.RENLETEC.Error.KfxResourceManager.ReplaceProductTokens(My.Resources.ResourceManager.GetString("str" & ACDataElementErrorValue.ErrTranslateTableMissing)), ACDataElementErrorValue.ErrTranslateTableMissing)
            End If

            'Get the Natural Key for the Translate Table
            strTranslateTablePrimaryKey = RetrieveKfxTableByTableName(strFinalTranslateTable).NaturalKeyName
            If (strTranslateTablePrimaryKey = "") Then
                Throw New DataErrorException(My.Resources.ResourceManager.GetString("str" & ACDataElementErrorValue.ErrMissingParentKey), ACDataElementErrorValue.ErrMissingParentKey)
            End If

            'Retrieve the actual value from the value table
            strFinalKeyValue = RetrieveFinalKeyValue(oACDataElement, strTranslateTableName, oKfxField.Name, strKeyValue)
        End If

        oACDataConn = oACDataElement.ACDataTable.ACDataConnection

        ' Bug #1167 do not lowercase the value and translate table/fieldnames, SQL is case sensitive.
        oKfxTable = RetrieveKfxTableByTableName(strFinalTranslateTable)
        If (oKfxTable Is Nothing) Then
            Throw New DataErrorException(Galtarix.RENLETEC.Error.KfxResourceManager.ReplaceProductTokens(My.Resources.ResourceManager.GetString("str" & ACDataElementErrorValue.ErrTranslateTableMissing)), ACDataElementErrorValue.ErrTranslateTableMissing)
        End If

        'Get the Primary Key for the Translate Table
        oKfxField = oACDataElement.ACDataTable.ACDataConnection.RetrievePrimaryKeyField(oKfxTable)
        If (oKfxField Is Nothing) Then
            Throw New DataErrorException(My.Resources.ResourceManager.GetString("str" & ACDataElementErrorValue.ErrInvalidNumberOfPrimaryKeys), ACDataElementErrorValue.ErrInvalidNumberOfPrimaryKeys)
        End If

        lPubBatchDefID = oACDataElement.ACDataTable.ACDataConnection.PubBatchDefID

        ' The primary key name fills the primary key slot and the natural key name the natural key
        ' slot, so the query selects the natural key where the primary key equals the final key
        ' value.
        oKdoCommand = BuildTranslateQuery(oACDataElement.ACDataTable.ACDataConnection.KdoDatabase, strFinalTranslateTable, oKfxField.Name, strTranslateTablePrimaryKey, strFinalKeyValue, lPubBatchDefID)
        oKcCommand = New KcCommand(oKdoCommand)
        Try
            ' Do the work here.
            oKdoRecordset = oACDataElement.ACDataTable.ACDataConnection.RetrieveKdoRecordset(oKdoCommand)

            ' The recordset wrapper is disposed on leaving the block, including when the null
            ' check below throws.
            Using oKcRs As KcRecordset = New KcRecordset(oKdoRecordset)

                If oKdoRecordset Is Nothing Then
                    Dim strError As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidRecordset, "No recordset in TranslateKeyToValue " & strTranslateTableName & " " & strKeyValue)
                    Throw New OptimizedCustomModuleException(strError, ACDataElementErrorValue.ErrInvalidRecordset)
                End If

                ' The "0" fallback is chosen by the caller's table name, not by the linked table.
                If (oKdoRecordset.RowCount = 0) Then
                    strTranslatedValue = ""
                    'Special case for PROCESSES, since we should return 0 if not found
                    If (String.Compare(strTranslateTableName, "PROCESSES", StringComparison.OrdinalIgnoreCase) = 0) Then
                        strTranslatedValue = "0"
                    End If
                Else
                    ' Only the first row at the recordset's current bookmark is read.
                    strTranslatedValue = oACDataElement.ACDataTable.ACDataConnection.RetrieveFieldValue(oKdoRecordset, strTranslateTablePrimaryKey, oKdoRecordset.Bookmark)
                End If
            End Using

        Finally
            ' The command wrapper is disposed on every path, including thrown errors.
            If oKcCommand IsNot Nothing Then
                CType(oKcCommand, IDisposable).Dispose()
            End If
        End Try

        ' Add to the translate cache.
        If (Len(strTranslatedValue) > 0) Then
            ' Empty results are not cached, so a key with no row is queried again next time; the
            ' "0" for PROCESSES is cached.
            UpdateTranslatedValueCache(strTranslateTableName, strKeyValue, strTranslatedValue)
        End If

        Return strTranslatedValue
    End Function
#End Region

#Region "Method: ACDataTranslator.RetrieveTranslatedValueFromCache"
    ''' <summary>
    ''' Besides the lookup, creates an empty dictionary for a table seen for the first time, so the
    ''' table key always exists afterwards.
    ''' </summary>
    Private Function RetrieveTranslatedValueFromCache(ByRef strTranslateTableName As String, ByRef strKeyValue As String) As String
        Dim oDictionary As Dictionary(Of String, String) = Nothing

        If (String.IsNullOrEmpty(strKeyValue)) Then
            Return ""
        End If

        If (m_oTranslateKeyToValueCache IsNot Nothing AndAlso m_oTranslateKeyToValueCache.ContainsKey(strTranslateTableName)) Then
            oDictionary = m_oTranslateKeyToValueCache.Item(strTranslateTableName)
        End If

        If (oDictionary Is Nothing) Then
            oDictionary = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            m_oTranslateKeyToValueCache.Add(strTranslateTableName, oDictionary)
        End If

        If (oDictionary.ContainsKey(strKeyValue)) Then
            Return oDictionary.Item(strKeyValue)
        Else
            Return ""
        End If
    End Function
#End Region

#Region "Method: ACDataTranslator.UpdateTranslatedValueCache"
    ''' <summary>
    ''' Creates the table's dictionary if absent and overwrites any earlier value for the same key.
    ''' </summary>
    Private Sub UpdateTranslatedValueCache(ByRef strTranslateTableName As String, ByRef strKeyValue As String, ByRef strTranslatedValue As String)
        Dim oDictionary As Dictionary(Of String, String) = Nothing

        'create translation table if it was not added so far
        If (Not m_oTranslateKeyToValueCache.ContainsKey(strTranslateTableName)) Then
            m_oTranslateKeyToValueCache(strTranslateTableName) = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        End If

        oDictionary = m_oTranslateKeyToValueCache(strTranslateTableName)
        oDictionary(strKeyValue) = strTranslatedValue
    End Sub
#End Region

#Region "Method: ACDataTranslator.TranslateValueToKey"
    ''' <summary>
    ''' Returns the stored key for a display value by selecting the primary key column where the
    ''' natural key equals the value, optionally narrowed by a folder or document definition id; -1
    ''' means no id.
    ''' </summary>
    Public Function TranslateValueToKey(oACDataElement As ACDataElement, strTranslateTableName As String, ByVal strValue As String, Optional nFolderOrDocDefID As Integer = (-1)) As String
        Dim strTranslatedKey As String
        Dim oKdoCommand As KdoCommand
        Dim oKdoRecordset As KdoRecordset
        Dim strFieldName As String
        Dim lPubBatchDefID As Long
        Dim strTranslateTablePrimaryKey As String
        Dim bIsFolder As Boolean
        Dim oKfxField As KfxFieldWrapper = Nothing
        Dim oKfxTable As KfxTableWrapper

        Dim oKcCommand As KcCommand

        strTranslatedKey = ""

        If (strValue = "") Then
            Return strTranslatedKey
        End If

        ' The natural key name comes from the connection here, not from the table wrapper as in
        ' TranslateKeyToValue.
        strTranslateTablePrimaryKey = oACDataElement.ACDataTable.ACDataConnection.RetrieveNaturalKeyName(strTranslateTableName)

        If (strTranslateTablePrimaryKey = "") Then
            Throw New DataErrorException(My.Resources.ResourceManager.GetString("str" & ACDataElementErrorValue.ErrMissingParentKey), ACDataElementErrorValue.ErrMissingParentKey)
        End If

        'For index fields the reverse cache key also holds the parent table and the folder or document definition.
        Dim strReverseKey As String = strValue
        If (strTranslateTableName = "IndexField") Then
            If (nFolderOrDocDefID <> -1) Then
                ' For example value "Amount" under parent "BatchFolder" with id 7 is cached as
                ' "Amount#BatchFolder#7", so equal values under different definitions get separate
                ' entries.
                strReverseKey = strValue & "#" & oACDataElement.ACDataTable.ParentTableName & "#" & nFolderOrDocDefID
            End If
        End If

        ' This read also creates the table's dictionary, which UpdateTranslatedKeyCache needs
        ' before it will store anything.
        strTranslatedKey = RetrieveTranslatedKeyFromCache(strTranslateTableName, strReverseKey)
        If (strTranslatedKey <> "") Then
            Return strTranslatedKey
        End If

        ' Bug #1167 do not lowercase the value and translate table/fieldnames, SQL is case sensitive.
        oKfxTable = RetrieveKfxTableByTableName(strTranslateTableName)
        If (oKfxTable Is Nothing) Then
            Throw New DataErrorException(Galtarix.RENLETEC.Error.KfxResourceManager.ReplaceProductTokens(My.Resources.ResourceManager.GetString("str" & ACDataElementErrorValue.ErrTranslateTableMissing)), ACDataElementErrorValue.ErrTranslateTableMissing)
        End If

        'Get the Primary Key for the Translate Table
        oKfxField = oACDataElement.ACDataTable.ACDataConnection.RetrievePrimaryKeyField(oKfxTable)
        If (oKfxField Is Nothing) Then
            Throw New DataErrorException(My.Resources.ResourceManager.GetString("str" & ACDataElementErrorValue.ErrInvalidNumberOfPrimaryKeys), ACDataElementErrorValue.ErrInvalidNumberOfPrimaryKeys)
        End If
        ' The primary key column name is what the query returns.
        strFieldName = oKfxField.Name

        lPubBatchDefID = oACDataElement.ACDataTable.ACDataConnection.PubBatchDefID
        ' Chooses whether a definition id filters on FolderDefID or DocDefID.
        bIsFolder = (oACDataElement.ACDataTable.ParentTableName = "BatchFolder")

        ' The definition filter is applied for any table when an id is given, whereas the cache
        ' key includes the id only for IndexField.
        oKdoCommand = BuildReverseTranslateQuery(oACDataElement.ACDataTable.ACDataConnection.KdoDatabase, strTranslateTableName, strFieldName, strTranslateTablePrimaryKey, strValue, lPubBatchDefID, bIsFolder, nFolderOrDocDefID)
        oKcCommand = New KcCommand(oKdoCommand)
        Try
            ' Bug #1562 improve error handling. For example, RetrieveKdoRecordset currently won't return an error if invalid value is passed in
            ' must explicitly look for null recordset here.
            oKdoRecordset = oACDataElement.ACDataTable.ACDataConnection.RetrieveKdoRecordset(oKdoCommand)

            Using oKcRs As KcRecordset = New KcRecordset(oKdoRecordset)
                If oKdoRecordset Is Nothing Then
                    Dim strError As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidRecordset, "No recordset in TranslateValueToKey " & strTranslateTableName & " " & strValue)
                    Throw New OptimizedCustomModuleException(strError, ACDataElementErrorValue.ErrInvalidRecordset)
                End If

                If oKdoRecordset.RowCount = 0 Then
                    ' An empty result is not cached; the Finally block still disposes the command
                    ' wrapper.
                    Return ""
                End If

                strTranslatedKey = oACDataElement.ACDataTable.ACDataConnection.RetrieveFieldValue(oKdoRecordset, strFieldName, oKdoRecordset.Bookmark)
                UpdateTranslatedKeyCache(strTranslateTableName, strReverseKey, strTranslatedKey)
            End Using
        Finally
            If oKcCommand IsNot Nothing Then
                DirectCast(oKcCommand, IDisposable).Dispose()
            End If
        End Try
        Return strTranslatedKey
    End Function
#End Region

#Region "Method: ACDataTranslator.RetrieveTranslatedKeyFromCache"
    ''' <summary>
    ''' Also creates an empty dictionary for a table seen for the first time.
    ''' </summary>
    Private Function RetrieveTranslatedKeyFromCache(ByRef strTranslateTableName As String, ByRef strValue As String) As String
        Dim oDictionary As Dictionary(Of String, String) = Nothing

        If (m_oTranslateValueToKeyCache.ContainsKey(strTranslateTableName)) Then
            oDictionary = m_oTranslateValueToKeyCache.Item(strTranslateTableName)
        End If

        If (oDictionary Is Nothing) Then
            oDictionary = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            m_oTranslateValueToKeyCache.Add(strTranslateTableName, oDictionary)
        End If

        If (oDictionary.ContainsKey(strValue)) Then
            Return oDictionary.Item(strValue)
        Else
            Return ""
        End If
    End Function
#End Region

#Region "Method: ACDataTranslator.UpdateTranslatedKeyCache"
    ''' <summary>
    ''' Stores nothing when the table has no dictionary yet; TranslateValueToKey avoids this by
    ''' reading the cache first.
    ''' </summary>
    Private Sub UpdateTranslatedKeyCache(ByRef strTranslateTableName As String, ByRef strValue As String, ByRef strTranslatedKey As String)
        Dim oDictionary As Dictionary(Of String, String) = Nothing

        If m_oTranslateValueToKeyCache Is Nothing OrElse Not m_oTranslateValueToKeyCache.ContainsKey(strTranslateTableName) Then
            Return
        End If

        oDictionary = m_oTranslateValueToKeyCache.Item(strTranslateTableName)
        oDictionary(strValue) = strTranslatedKey
    End Sub
#End Region

#Region "Method: ACDataTranslator.RetrieveNaturalKeyLink"
    ''' <summary>
    ''' Throws instead of returning Nothing when the table has no natural key link.
    ''' </summary>
    Private Function RetrieveNaturalKeyLink(ByRef strTranslateTableName As String) As KfxFieldWrapper
        Dim oKfxField As KfxFieldWrapper

        oKfxField = RetrieveKfxTableByTableName(strTranslateTableName).NaturalKeyLink

        If (oKfxField Is Nothing) Then
            Throw New DataErrorException(My.Resources.ResourceManager.GetString("str" & ACDataElementErrorValue.ErrNaturalKeyLinkMissing), ACDataElementErrorValue.ErrNaturalKeyLinkMissing)
        End If

        Return oKfxField
    End Function
#End Region

#Region "Method: ACDataTranslator.RetrieveKfxTableByTableName"
    ''' <summary>
    ''' Builds and caches the table's wrapper and map on first request, releasing the raw COM table
    ''' once wrapped; later calls return the cached wrapper.
    ''' </summary>
    Public Function RetrieveKfxTableByTableName(ByRef strTableName As String) As KfxTableWrapper
        If Not m_oTableMapCache.ContainsKey(strTableName) Then
            Dim oElem2TableMap As ElementToTableMap = Nothing
            Dim oTemp As KfxTable = m_oKfxSchema.Table(strTableName)
            Dim oTable As New KfxTableWrapper(oTemp)

            oElem2TableMap = New ElementToTableMap()
            oElem2TableMap.Init(oTable)

            ' Stored under the wrapper's Name and read back below by the requested name, with case
            ' ignored.
            m_oTableMapCache.Add(oTable.Name, oElem2TableMap)
            If Marshal.IsComObject(oTemp) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(oTemp)
            oTemp = Nothing
        End If

        Return m_oTableMapCache.Item(strTableName).KfxTable
    End Function
#End Region

#Region "Method: ACDataTranslator.RetrieveFinalKeyValue"
    ''' <summary>
    ''' Reads the natural key link column from the original table for the row whose primary key
    ''' equals strKeyValue, within the connection's published batch definition.
    ''' </summary>
    Private Function RetrieveFinalKeyValue(ByRef oACDataElement As ACDataElement, ByRef strTranslateTable As String, ByRef strTranslateTableNaturalKeyLink As String, ByRef strKeyValue As String) As String
        Dim oKdoCommand As KdoCommand
        Dim oKdoDatabase As KdoDatabase
        Dim oKcCommand As KcCommand
        Dim oACDataConn As ACDataConnection
        Dim oKfxField As KfxFieldWrapper
        Dim lPubBatchDefID As Long
        Dim strValue As String
        Dim oKfxTable As KfxTableWrapper
        Dim strTranslateTablePrimaryKey As String

        oACDataConn = oACDataElement.ACDataTable.ACDataConnection

        ' Bug #1167 do not lowercase the value and translate table/fieldnames, SQL is case sensitive.
        oKfxTable = RetrieveKfxTableByTableName(strTranslateTable)
        If (oKfxTable Is Nothing) Then
            Throw New DataErrorException(Galtarix.RENLETEC.Error.KfxResourceManager.ReplaceProductTokens(My.Resources.ResourceManager.GetString("str" & ACDataElementErrorValue.ErrTranslateTableMissing)), ACDataElementErrorValue.ErrTranslateTableMissing)
        End If

        'Get the Primary Key for the Translate Table
        oKfxField = oACDataElement.ACDataTable.ACDataConnection.RetrievePrimaryKeyField(oKfxTable)
        If (oKfxField Is Nothing) Then
            Throw New DataErrorException(My.Resources.ResourceManager.GetString("str" & ACDataElementErrorValue.ErrInvalidNumberOfPrimaryKeys), ACDataElementErrorValue.ErrInvalidNumberOfPrimaryKeys)
        End If
        strTranslateTablePrimaryKey = oKfxField.Name

        lPubBatchDefID = oACDataElement.ACDataTable.ACDataConnection.PubBatchDefID
        oKdoDatabase = oACDataElement.ACDataTable.ACDataConnection.KdoDatabase
        oKdoCommand = oACDataElement.ACDataTable.ACDataConnection.KdoDatabase.GetNewCommand("#", CommandType.CMD_TYPE_SQL)
        oKcCommand = New KcCommand(oKdoCommand)
        Try
            ' Now set up the command
            oKdoCommand.Command = "SELECT " + strTranslateTableNaturalKeyLink + " FROM " + strTranslateTable + " WHERE " + oKdoDatabase.CreateWhereComparison(strTranslateTable, strTranslateTablePrimaryKey, oACDataElement.ACDataTable.ACDataConnection.KdoDatabase.FormatCommandValue(strTranslateTable, strTranslateTablePrimaryKey, strKeyValue, oKdoCommand)) + " AND PublishedBatchDefID=" + oKdoCommand.Database.FormatCommandValue(strTranslateTable, "PublishedBatchDefID", lPubBatchDefID, oKdoCommand)
            Dim oRS As KdoRecordset = oACDataElement.ACDataTable.ACDataConnection.RetrieveKdoRecordset(oKdoCommand)
            Using oKcCommandRS As KcRecordset = New KcRecordset(oRS)
                If (oRS Is Nothing) Then
                    Dim strError As String = Utility.GetErrorMessage(ACDataElementErrorValue.ErrInvalidRecordset, "No recordset in RetrieveFinalKeyValue " & strTranslateTable & " " & strKeyValue)
                    Throw New OptimizedCustomModuleException(strError, ACDataElementErrorValue.ErrInvalidRecordset)
                End If

                If (oRS.RowCount = 0) Then
                    ' Compares with "PROCESS", while TranslateKeyToValue's fallback compares with
                    ' "PROCESSES".
                    If (String.Compare(strTranslateTable, "PROCESS", StringComparison.OrdinalIgnoreCase) = 0) Then
                        'Special case for PROCESS, since we should return 0 if not found
                        strValue = "0"
                    Else
                        strValue = ""
                    End If
                Else
                    strValue = oACDataElement.ACDataTable.ACDataConnection.RetrieveFieldValue(oRS, strTranslateTableNaturalKeyLink, oRS.Bookmark)
                End If
            End Using
        Finally
            If (oKcCommand IsNot Nothing) Then
                DirectCast(oKcCommand, IDisposable).Dispose()
            End If
        End Try

        Return strValue
    End Function
#End Region

#Region "Method: ACDataTranslator.BuildTranslateQuery"
    ''' <summary>
    ''' Produces SELECT natural key FROM table WHERE primary key comparison AND PublishedBatchDefID
    ''' equals the formatted id; the caller owns the command and disposes it.
    ''' </summary>
    Private Function BuildTranslateQuery(ByRef oKdoDatabase As KdoDatabase, ByRef strTranslateTableName As String, ByRef strTranslateTablePrimaryKey As String, ByRef strTranslateTableNaturalKey As String, ByRef strKeyValue As String, ByRef lPubBatchDefID As Long) As KdoCommand
        Dim oKdoCommand As KdoCommand
        Dim strFormattedKeyValue As String
        Dim strFormattedPublishedBatchDefID As String

        oKdoCommand = oKdoDatabase.GetNewCommand("#", CommandType.CMD_TYPE_SQL)
        strFormattedKeyValue = oKdoDatabase.FormatCommandValue(strTranslateTableName, strTranslateTablePrimaryKey, strKeyValue, oKdoCommand)
        strFormattedPublishedBatchDefID = oKdoDatabase.FormatCommandValue(strTranslateTableName, "PublishedBatchDefID", lPubBatchDefID, oKdoCommand)

        oKdoCommand.Command = "SELECT " + strTranslateTableNaturalKey + " FROM " + strTranslateTableName + " WHERE " + oKdoDatabase.CreateWhereComparison(strTranslateTableName, strTranslateTablePrimaryKey, strFormattedKeyValue) + " AND PublishedBatchDefID=" + strFormattedPublishedBatchDefID

        Return oKdoCommand
    End Function
#End Region

#Region "Method: ACDataTranslator.BuildReverseTranslateQuery"
    ''' <summary>
    ''' Produces SELECT primary key FROM table WHERE natural key comparison AND PublishedBatchDefID,
    ''' plus an optional definition filter; for example bIsFolder True with id 7 appends " AND
    ''' FolderDefID=7".
    ''' </summary>
    Private Function BuildReverseTranslateQuery(ByRef oKdoDatabase As KdoDatabase, ByRef strTranslateTableName As String, ByRef strTranslateTablePrimaryKey As String, ByRef strTranslateTableNaturalKey As String, ByRef strValue As String, ByRef lPubBatchDefID As Long, Optional bIsFolder As Boolean = False, Optional nFolderOrDocDefID As Integer = (-1)) As KdoCommand
        Dim oKdoCommand As KdoCommand
        Dim strFormattedValue As String
        Dim strFormattedPublishedBatchDefID As String

        oKdoCommand = oKdoDatabase.GetNewCommand("#", CommandType.CMD_TYPE_SQL)
        strFormattedValue = oKdoDatabase.FormatCommandValue(strTranslateTableName, strTranslateTableNaturalKey, strValue, oKdoCommand)
        strFormattedPublishedBatchDefID = oKdoDatabase.FormatCommandValue(strTranslateTableName, "PublishedBatchDefID", lPubBatchDefID, oKdoCommand)

        oKdoCommand.Command = "SELECT " + strTranslateTablePrimaryKey + " FROM " + strTranslateTableName + " WHERE " + oKdoDatabase.CreateWhereComparison(strTranslateTableName, strTranslateTableNaturalKey, strFormattedValue) + " AND PublishedBatchDefID=" + strFormattedPublishedBatchDefID
        ' -1 adds no filter; the id is appended as plain digits.
        If (nFolderOrDocDefID <> -1) Then
            If (bIsFolder = True) Then
                oKdoCommand.Command = oKdoCommand.Command & " AND FolderDefID=" & nFolderOrDocDefID.ToString
            Else
                oKdoCommand.Command = oKdoCommand.Command & " AND DocDefID=" & nFolderOrDocDefID.ToString
            End If
        End If

        Return oKdoCommand
    End Function
#End Region

#Region "IDisposable Support"
    ''' <summary>
    ''' Makes the cache write-back and schema release run once per instance.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ''' <summary>
    ''' The schema is released only when disposing is True, but the IndexField write-back runs
    ''' either way.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If (m_oKfxSchema IsNot Nothing) Then
                    If Marshal.IsComObject(m_oKfxSchema) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(m_oKfxSchema)
                    m_oKfxSchema = Nothing
                End If
            End If
            ' Only IndexField translations outlive this instance; every other table's cache is
            ' dropped with it.
            CopyBCData(m_oTranslateKeyToValueCache, m_oBatchClassKeyToValueCache, "IndexField")
            CopyBCData(m_oTranslateValueToKeyCache, m_oBatchClassValueToKeyCache, "IndexField")
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
