Option Compare Text

Imports Galtarix.Capture.SDK.Data
Imports Galtarix.IKdoLib
Imports Galtarix.CaptureDataObjects
Imports Galtarix.RENLETEC.Interop

''' <summary>
''' Wraps one element of the data hierarchy: its table, the table map for its element name, the
''' current recordset, the exposed attribute list and an optional child table. Dispose releases the
''' held recordset and disposes the table map.
''' </summary>
Friend Class ACDataTable

    Implements IDisposable

#Region "Class Member Variables"
    Dim m_strElementName As String = ""
    Dim m_bRoot As Boolean = False
    Dim m_bReadOnly As Boolean = False
    Dim m_bAllowStructuralUpdates As Boolean = True
    Dim m_bCollectionElement As Boolean = False
    Dim m_bExternalAttributeSpec As Boolean = False

    Dim m_oACDataConnection As ACDataConnection
    Dim m_oKfxTable As KfxTableWrapper
    Dim m_oKdoRecordset As IKdoRecordset
    Dim m_oAttributeList As Dictionary(Of String, KfxFieldWrapper)
    Dim m_oChildACDataTable As ACDataTable
    Dim m_strParentTableName As String = ""
    Dim m_strBatchID As String = ""
    Dim m_strImageDir As String

    Dim m_oTableMap As ElementToTableMap

    'Track last bookmark, to prevent multiple retrievals of same bookmark
    Dim m_oCurrentBookmark As KfxBookmarkWrapper

    'Define attribute/field names that require special processing (i.e. translated/qualified values)
    Private Const cm_strFormTypeName As String = "FormTypeName"
    Private Const cm_strFolderClassName As String = "FolderClassName"

    Private Const cm_strModule As String = "clsACDataTable"
#End Region

#Region "Initialization"
    ''' <summary>
    ''' Init must run before any other member, because most members read m_oTableMap. It also resets
    ''' the root flag, so SetAsRoot has to be called after Init, not before.
    ''' </summary>
    Public Sub Init(ByRef strElementName As String, ByRef bReadOnly As Boolean, ByRef bAllowStructuralUpdates As Boolean, ByRef oACDataConnection As ACDataConnection, _
                    ByRef oKfxTable As KfxTableWrapper, ByRef bCollectionElement As Boolean)

        m_strElementName = strElementName
        m_bReadOnly = bReadOnly
        ' A table flagged ReadOnlyTable forces read-only mode even when the caller passed False. A
        ' caller can make a table stricter, but never less strict.
        If (oKfxTable.ReadOnlyTable) Then
            m_bReadOnly = True
        End If
        m_bAllowStructuralUpdates = bAllowStructuralUpdates
        m_oACDataConnection = oACDataConnection
        m_oKfxTable = oKfxTable
        m_bRoot = False
        m_bCollectionElement = bCollectionElement
        ' The map is looked up by element name, not table name. Every later query, index and
        ' column lookup goes through it.
        m_oTableMap = m_oACDataConnection.Translator.RetrieveTableMap(strElementName)

        ' A collection element gets a Nothing attribute list, so AttributeExists and
        ' RetrieveAttribute need SetExternalAttributeList to have been called first.
        ' RetrieveAttributeNames guards this case itself.
        If (m_bCollectionElement) Then
            'Initialize the attribute list to empty for collection elements
            ClearAttributeList()
        Else
            'Initialize the attribute list for normal elements
            m_oAttributeList = m_oTableMap.FullAttributeList
        End If

    End Sub
    Public Sub SetAsRoot()
        m_bRoot = True
    End Sub

#End Region

#Region "Read Only Check"
    Public Function IsRoot() As Boolean
        Return m_bRoot
    End Function
    Public Function IsReadOnly() As Boolean
        Return m_bReadOnly
    End Function
#End Region

#Region "Attribute Management"
    'Push an external attribute specification into the table object
    Public Sub SetExternalAttributeList(ByRef oAttributeList As IACDataElementAttributeColl)

        Dim oKfxField As KfxFieldWrapper

        ' An empty specification is rejected outright rather than treated as "all columns".
        If oAttributeList.Count <= 0 Then
            Throw New InvalidArgumentException(My.Resources.ResourceManager.GetString("str" & CType(11020, ACDataElementErrorValue)), CType(11020, ACDataElementErrorValue))
        End If

        ' Keys are compared case-insensitively, so "Name" and "NAME" in one specification count as
        ' the same attribute.
        Dim oAttributes As Dictionary(Of String, KfxFieldWrapper) = New Dictionary(Of String, KfxFieldWrapper)(StringComparer.OrdinalIgnoreCase)

        For Each oAttributeName As String In oAttributeList
            ' Each name is checked against the table's full column map, not the current attribute
            ' list. Any schema column can be named, even one dropped by an earlier specification.
            oKfxField = RetrieveKfxField(oAttributeName)
            If (oKfxField Is Nothing) Then
                Throw New DataErrorException(My.Resources.ResourceManager.GetString("str" & ACDataElementErrorValue.ErrInvalidElementName), ACDataElementErrorValue.ErrInvalidElementName)
            End If

            Dim bDupAtt As Object = ""
            If oAttributes.ContainsKey(oAttributeName) Then
                bDupAtt = oAttributes(oAttributeName)
            End If

            If (Len(bDupAtt) > 0) Then
                Throw New DataErrorException(GetErrorMessage(ACDataElementErrorValue.ErrDuplicateNamesInSelectedAttributeList, oAttributeName), ACDataElementErrorValue.ErrDuplicateNamesInSelectedAttributeList)
            End If

            oAttributes.Add(oAttributeName, oKfxField)
        Next

        'Use the external attribute list verbatim
        m_oAttributeList = oAttributes

        m_bExternalAttributeSpec = True
    End Sub
    ''' <summary>
    ''' Dropping the list also clears the external flag, so the select clause falls back to SELECT
    ''' *.
    ''' </summary>
    Private Sub ClearAttributeList()

        'Clear out the attribute list
        m_oAttributeList = Nothing

        m_bExternalAttributeSpec = False
    End Sub
#End Region

#Region "Class Member Access"
    ReadOnly Property ElementName() As String
        Get
            Return m_strElementName
        End Get
    End Property
    ReadOnly Property IsCollectionElement() As Boolean
        Get
            Return m_bCollectionElement
        End Get
    End Property
    ReadOnly Property ACDataConnection() As ACDataConnection
        Get
            Return m_oACDataConnection
        End Get
    End Property
    ReadOnly Property KfxTable() As KfxTableWrapper
        Get
            Return m_oKfxTable
        End Get
    End Property
    ''' <summary>
    ''' Reading the recordset clears the bookmark tracker, because the client may reposition it.
    ''' </summary>
    Property KdoRecordset() As IKdoRecordset
        Get
            'Reset the current bookmark tracker whenever the recordset is returned to a client
            m_oCurrentBookmark = Nothing
            Return m_oKdoRecordset
        End Get
        Set(ByVal oKdoRS As IKdoRecordset)

            'Close original recordset
            If (Not m_oKdoRecordset Is Nothing) Then
                m_oKdoRecordset.Close()
                If Marshal.IsComObject(m_oKdoRecordset) Then Runtime.InteropServices.Marshal.ReleaseComObject(m_oKdoRecordset)
            End If

            'Reset the current bookmark tracker whenever the recordset is returned to a client
            m_oCurrentBookmark = Nothing

            'Store the recordset
            m_oKdoRecordset = oKdoRS
        End Set
    End Property
    Property ChildACDataTable() As ACDataTable
        Get
            Return m_oChildACDataTable
        End Get
        Set(ByVal ACDataTable As ACDataTable)
            m_oChildACDataTable = ACDataTable
        End Set
    End Property
    Property ParentTableName() As String
        Get
            Return m_strParentTableName
        End Get
        Set(ByVal strParentTableName As String)
            m_strParentTableName = strParentTableName
        End Set
    End Property
    Property BatchID() As String
        Get
            Return m_strBatchID
        End Get
        Set(ByVal strBatchID As String)
            m_strBatchID = strBatchID
        End Set
    End Property
    Property ImageDir() As String
        Get
            Return m_strImageDir
        End Get
        Set(ByVal strImageDir As String)
            m_strImageDir = strImageDir
        End Set
    End Property
    ReadOnly Property AttributeList() As Dictionary(Of String, KfxFieldWrapper)
        Get
            Return m_oAttributeList
        End Get
    End Property
    ReadOnly Property ExternalAttributesSpecified() As Boolean
        Get
            Return m_bExternalAttributeSpec
        End Get
    End Property
    ''' <summary>
    ''' Structural updates need both the allow flag and a table that is not read-only.
    ''' </summary>
    Friend ReadOnly Property AllowStructuralUpdates() As Boolean
        Get
            Return m_bAllowStructuralUpdates And Not m_bReadOnly
        End Get
    End Property

    ''' <summary>
    ''' Data updates are refused on the root element as well as on read-only tables.
    ''' </summary>
    Friend ReadOnly Property AllowDataUpdates() As Boolean
        Get
            Return Not m_bRoot And Not m_bReadOnly
        End Get
    End Property

    ''' <summary>
    ''' Indicates whether the table supports indexed recordsets
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Indexed() As Boolean
        Get
            Return m_oTableMap.Indexed
        End Get
    End Property

    ''' <summary>
    ''' Column name for the field in the table that is incremented sequentially
    ''' as rows are added to the table
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IndexedOrderColumnName() As String
        Get
            Return m_oTableMap.IndexedOrderColumn.Name
        End Get
    End Property

    ''' <summary>
    ''' Column name for the field in the table that points to the parent table row
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IndexedParentColumnName() As String
        Get
            ' Which parent column applies depends on ParentTableName, so that property must be set
            ' first. CreateChildACDataTable sets it.
            Return m_oTableMap.IndexedParentColumn(ParentTableName).Name
        End Get
    End Property

    ''' <summary>
    ''' Reference to indexed recordset
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IndexedRecordset() As IKdoRecordset
        Get

            'Only indexed recordsets are supported for this operation
            If (Not Me.Indexed) Then
                Throw New OptimizedCustomModuleException(GetErrorMessage(ACDataElementErrorValue.ErrUnexpectedError, "Operation requires an indexed recordset."), ACDataElementErrorValue.ErrUnexpectedError)
            End If

            'Retrieve an existing recordset from the ElementToTable map
            Dim rs As IKdoRecordset = m_oTableMap(ParentTableName)

            'If recordset exists, just return it
            If (rs Is Nothing) Then

                'Otherwise, construct a new recordset from the cache
                Dim strFieldName As String = m_oTableMap.IndexedParentColumn(ParentTableName).Name

                'Get a single parent record from the first element of field name
                rs = m_oACDataConnection.CachedRecordset(m_oTableMap.KfxTable.Name, strFieldName)

                'If not found, then let's open the recordset and cache the result
                If (rs Is Nothing) Then

                    Dim strCommandName As String
                    ' BatchField rows can hang off documents, folders or table rows, so the
                    ' procedure is chosen by parent column. Any other parent column is an internal
                    ' error. BatchTable and BatchTableRow each have a single procedure.
                    Select Case (m_oTableMap.KfxTable.TableNameEnum)
                        Case CustomTableName.BatchField
                            Select Case strFieldName
                                Case "DocID"
                                    strCommandName = "#ProcOpenDocumentFieldRecordset"
                                Case "FolderID"
                                    strCommandName = "#ProcOpenIndexedFolderFieldRecordset"
                                Case "TablesRowID"
                                    strCommandName = "#ProcOpenRowFieldRecords"
                                Case Else
                                    Throw New OptimizedCustomModuleException(GetErrorMessage(ACDataElementErrorValue.ErrUnexpectedError, "Unknown parent column for BatchField (" & strFieldName & ")"), ACDataElementErrorValue.ErrUnexpectedError)
                            End Select
                        Case CustomTableName.BatchTable
                            strCommandName = "#ProcOpenDocumentTableRecordset"
                        Case CustomTableName.BatchTableRow
                            strCommandName = "#ProcOpenTableRowRecords"
                        Case Else
                            strCommandName = ""
                    End Select

                    ' An empty command name means the table has no stored procedure, so the
                    ' recordset is built from a query and indexed here.
                    If (Len(strCommandName) <> 0) Then

                        Dim oCommand As KdoCommand = m_oACDataConnection.KdoDatabase.GetNewCommand(strCommandName, CType(9, Galtarix.IKdoLib.CommandType))
                        Using (New KcCommand(oCommand))
                            rs = oCommand.OpenRecordset()
                        End Using

                    Else
                        'Otherwise, we will basically reconstruct the recordset from the db and index it

                        'Build a command to retrieve the recordset
                        Dim oCommand As KdoCommand
                        ' UserField uses the named query qryUserField_002 instead of the generated
                        ' select.
                        If (m_oTableMap.KfxTable.TableNameEnum = CustomTableName.UserField) Then
                            'UserFields are a special case use a custom query
                            oCommand = m_oACDataConnection.KdoDatabase.GetNewCommand("qryUserField_002", CType(5, Galtarix.IKdoLib.CommandType))
                        Else
                            ' Called with no extraction key, so the WHERE clause holds only the
                            ' batch filter. The recordset covers every row of the batch, and the
                            ' index separates them by parent.
                            oCommand = BuildSubElementQuery()
                        End If

                        'Open the base recordset
                        Using (New KcCommand(oCommand))
                            rs = ACDataConnection.RetrieveKdoRecordset(oCommand)
                        End Using

                        'Index the recordset on the primary key of the parent table
                        Dim oSortColumn As KfxFieldWrapper = m_oTableMap.IndexedOrderColumn
                        Dim strSortColumnName As String
                        If (oSortColumn Is Nothing) Then
                            strSortColumnName = ""
                        Else
                            strSortColumnName = oSortColumn.Name
                        End If

                        ' The index is keyed on primary key, then parent column, then order
                        ' column. An empty order column name is passed when the map defines none.
                        rs.Index(m_oTableMap.PrimaryKeyField.Name, strFieldName, strSortColumnName)
                    End If

                End If

                'Update the table map with the indexed recordset
                m_oTableMap(ParentTableName) = rs

                'Add recordset to list
                m_oACDataConnection.CachedRecordSets.Add(rs)
            End If

            'Return the indexed recordset
            Return rs

        End Get
    End Property


    ''' <summary>
    ''' Looks in the full column map, so external specifications do not hide columns here. An
    ''' unknown name returns Nothing rather than throwing.
    ''' </summary>
    Public Function RetrieveKfxField(ByRef strAttributeName As String) As KfxFieldWrapper
        'Retrieve the KfxField object based on the attribute name
        'Return nothing if no matching field is found

        Dim oKfxField As KfxFieldWrapper

        Try

            'Get the table field map entry for the attribute
            oKfxField = m_oTableMap.AttributeToColumnMap(strAttributeName)

        Catch oException As KeyNotFoundException
            'Return Nothing if there is not match

            oKfxField = Nothing

        End Try

        Return oKfxField

    End Function
    Public Function AttributeExists(ByRef strAttributeName As String) As Boolean
        'Return result of dictionary check for table

        Return m_oAttributeList.ContainsKey(strAttributeName)

    End Function
    ''' <summary>
    ''' Looks in the current attribute list, which may be narrowed by an external specification. An
    ''' unknown name returns Nothing.
    ''' </summary>
    Public Function RetrieveAttribute(ByRef strAttributeName As String) As KfxFieldWrapper
        'Retrieve the KfxField object based on the external attribute name
        'Return nothing if no matching field is found

        Dim oKfxField As KfxFieldWrapper

        Try

            'Get the attribute map entry for the external attribute name
            oKfxField = m_oAttributeList(strAttributeName)

        Catch oException As KeyNotFoundException
            'Return Nothing if there is not match

            oKfxField = Nothing

        End Try

        Return oKfxField

    End Function
    ''' <summary>
    ''' Schema check against every column, regardless of any external attribute specification.
    ''' </summary>
    Public Function IsValidSchemaAttribute(ByVal strAttributeName As String) As Boolean
        Dim oAttributes As Dictionary(Of String, KfxFieldWrapper)

        'Table map always contains all columns
        oAttributes = m_oTableMap.AttributeToColumnMap

        Return oAttributes.ContainsKey(strAttributeName)
    End Function
    Public Function IsTranslateField(ByVal oKfxField As KfxFieldWrapper) As Boolean
        Return m_oACDataConnection.CustomRoutines.IsTranslateField(m_oKfxTable, oKfxField)
    End Function
    ''' <summary>
    ''' Only FormTypeName and FolderClassName are exposed as translatable, matched without regard to
    ''' case.
    ''' </summary>
    Public Function AllowedTranslateAttribute(ByVal strAttributeName As String) As Boolean
        'Return true for all attributes supporting translation
        'This method only supports exposure of the required external attribute names
        'The IsTranslatedField method is used for the internal field query during data manipulation

        If (String.Compare(strAttributeName, cm_strFormTypeName, StringComparison.OrdinalIgnoreCase) = 0) OrElse _
                (String.Compare(strAttributeName, cm_strFolderClassName, StringComparison.OrdinalIgnoreCase) = 0) Then
            Return True
        End If

        Return False

    End Function
    Public Function ChildExists(ByVal strChildElementName As String) As Boolean
        For Each strChild As String In RetrieveChildElementNames()
            If (String.Compare(strChild, strChildElementName, StringComparison.OrdinalIgnoreCase) = 0) Then
                Return True
            End If
        Next
        Return False
    End Function
    Public Function AnyChildTableExists() As Boolean
        Dim bTableExists As Boolean = False
        If (m_oKfxTable.ChildCount > 0) Then
            bTableExists = True
        End If
        Return bTableExists

    End Function
    ''' <summary>
    ''' Child names are returned in the table's child order.
    ''' </summary>
    Public Function RetrieveChildElementNames() As ArrayList
        'Set up new array list for values
        Dim strChildElementNames As New ArrayList()

        ' A collection element reports a single name, its own: the external name if set, otherwise
        ' the table name.
        If (m_bCollectionElement) Then
            'A collection element returns its own element name

            'Use the external name when one is defined
            Dim strCollectionName As String = m_oKfxTable.Name
            If (m_oKfxTable.ExternalName <> "") Then
                strCollectionName = m_oKfxTable.ExternalName
            End If
            strChildElementNames.Add(strCollectionName)
        Else
            'Run through collection of children

            For i As Int32 = 1 To m_oKfxTable.ChildCount
                ' The child indexer is zero-based while the loop counts from 1.
                Dim strChildTableName As String = m_oKfxTable(i - 1)
                Dim oChildTable As KfxTableWrapper = m_oACDataConnection.Translator.RetrieveKfxTableByTableName(strChildTableName)
                If (oChildTable Is Nothing) Then
                    Throw New OptimizedCustomModuleException(GetErrorMessage(ACDataElementErrorValue.ErrUnexpectedError, "No child table found in RetrieveChildElementNames"), ACDataElementErrorValue.ErrUnexpectedError)
                End If

                Dim strChildElementName As String
                ' Name precedence: collection name, then external name, then raw table name. This
                ' must stay in step with IsChildCollectionElement and ChildExists.
                If (oChildTable.ExtCollectionName <> "") Then
                    strChildElementName = oChildTable.ExtCollectionName
                Else
                    If (oChildTable.ExternalName <> "") Then
                        strChildElementName = oChildTable.ExternalName
                    Else
                        strChildElementName = strChildTableName
                    End If
                End If
                strChildElementNames.Add(strChildElementName)
            Next

        End If

        'Return the created array list to the caller
        Return strChildElementNames
    End Function
    ''' <summary>
    ''' Returns True when the name matches a child's collection name. Returns False when it matches
    ''' the child's plain name (external name or table name). A name matching no child throws.
    ''' </summary>
    Public Function IsChildCollectionElement(ByVal strChildElementName As String) As Boolean

        'Need to run across the children for the current kfx table to which the child element name refers

        'Return false if current object is a collection element (has no children)
        If (m_bCollectionElement = True) Then Return False

        'Run through collection of children
        For i As Int32 = 1 To m_oKfxTable.ChildCount
            Dim strChildTableName As String = m_oKfxTable(i - 1)
            Dim oChildTable As KfxTableWrapper = m_oACDataConnection.Translator.RetrieveKfxTableByTableName(strChildTableName)

            Dim strChildName As String
            If (oChildTable.ExternalName <> "") Then
                strChildName = oChildTable.ExternalName
            Else
                strChildName = strChildTableName
            End If

            'Is this a match for the collection element name?
            If (String.Compare(oChildTable.ExtCollectionName, strChildElementName, StringComparison.OrdinalIgnoreCase) = 0) Then
                Return True
            End If

            'Is this a match for the normal element name?
            If (String.Compare(strChildName, strChildElementName, StringComparison.OrdinalIgnoreCase) = 0) Then
                Return False
            End If
        Next

        'This should not occur
        Throw New OptimizedCustomModuleException(GetErrorMessage(ACDataElementErrorValue.ErrUnexpectedError, "Unexpected exit path in IsChildCollectionElement"), ACDataElementErrorValue.ErrUnexpectedError)


    End Function
    ''' <summary>
    ''' Returns an empty list for collection elements. Otherwise one name per attribute, external
    ''' name preferred, in the dictionary's enumeration order.
    ''' </summary>
    Public Function RetrieveAttributeNames() As ArrayList

        'Set up new array list for values
        Dim strAttributeNames As New ArrayList()

        'Upper level object returns null array for collection elements
        Dim oAttribute As KfxFieldWrapper
        If (Not m_bCollectionElement) Then
            'Run through collection of fields in the table

            For Each oAttribute In m_oAttributeList.Values

                'Add the external attribute name, or the field name if none is defined
                If (oAttribute.ExternalName <> "") Then
                    strAttributeNames.Add(oAttribute.ExternalName)
                Else
                    strAttributeNames.Add(oAttribute.Name)
                End If

            Next

        End If

        'Return the created array list to the caller
        Return strAttributeNames

    End Function
#End Region

#Region "Galtarix Table Field Retrieval"
    ''' <summary>
    ''' A raw KdoBookmark cannot be compared with the tracked wrapper, so this overload clears the
    ''' tracker instead of updating it.
    ''' </summary>
    Friend Function RetrieveFieldValue(ByRef strFieldName As String, ByVal oKdoBookMark As KdoBookmark) As String
        'This method does not track the current bookmark as it is neccessary to call in multiple 
        'places with an identical bookmark

        'Reset the current bookmark tracker
        m_oCurrentBookmark = Nothing

        Return m_oACDataConnection.RetrieveFieldValue(m_oKdoRecordset, strFieldName, oKdoBookMark)

    End Function
    ''' <summary>
    ''' oKdoBookMark must not be Nothing, since Equals is called on it. On a match the tracked
    ''' bookmark is reused; otherwise the new one becomes the tracked one.
    ''' </summary>
    Friend Function RetrieveFieldValue(ByRef strFieldName As String, ByVal oKdoBookMark As KfxBookmarkWrapper) As String

        'Track the current bookmark to prevent multiple retrievals of the same bookmark
        If (oKdoBookMark.Equals(m_oCurrentBookmark)) Then
            Return m_oACDataConnection.RetrieveFieldValue(m_oKdoRecordset, strFieldName, m_oCurrentBookmark.KdoBookmark)
        Else
            m_oCurrentBookmark = oKdoBookMark
            Return m_oACDataConnection.RetrieveFieldValue(m_oKdoRecordset, strFieldName, oKdoBookMark.KdoBookmark)
        End If

    End Function
    Friend Function RetrieveFieldValueObject(ByRef strFieldName As String, ByVal oKdoBookMark As KfxBookmarkWrapper) As Object

        'Track the current bookmark to prevent multiple retrievals of the same bookmark
        If (oKdoBookMark.Equals(m_oCurrentBookmark)) Then
            Return m_oACDataConnection.RetrieveFieldValueObject(m_oKdoRecordset, strFieldName, m_oCurrentBookmark.KdoBookmark)
        Else
            m_oCurrentBookmark = oKdoBookMark
            Return m_oACDataConnection.RetrieveFieldValueObject(m_oKdoRecordset, strFieldName, oKdoBookMark.KdoBookmark)
        End If

    End Function
#End Region

#Region "Galtarix Table Field Update"
    Friend Sub UpdateFieldValue(ByRef strFieldName As String, ByRef strFieldValue As String, ByRef oKdoBookMark As KdoBookmark)

        ' True means a transaction was already open and belongs to the caller. It turns False only
        ' after this method has opened its own, so only that one is committed or rolled back here.
        Dim bInTransaction As Boolean = True

        Try

            'Open a transaction for single update ops
            If (Not m_oACDataConnection.KdoDatabase.IsInTransaction) Then
                ' If BeginTransaction throws, the flag is still True and the catch block does not
                ' try a rollback.
                m_oACDataConnection.KdoDatabase.BeginTransaction()
                bInTransaction = False
            End If

            'Retrieve the bookmark from input
            m_oKdoRecordset.Bookmark = oKdoBookMark

            'Clear the current bookmark tracker
            m_oCurrentBookmark = Nothing


            'Update the field value
            m_oKdoRecordset.FieldValue(strFieldName) = strFieldValue

            'Update the record
            m_oKdoRecordset.Update()

            'Commit transaction if single change
            If (Not bInTransaction) Then
                m_oACDataConnection.KdoDatabase.CommitTransaction()
            End If

        Catch oException As Exception

            If (Not bInTransaction) Then
                'Rollback the single update
                m_oACDataConnection.KdoDatabase.RollbackTransaction()
            End If

            ' Rethrows with the original stack after any rollback.
            Throw

        End Try

    End Sub
#End Region

#Region "Galtarix Table Retrieval"
    ''' <summary>
    ''' Clause order: select, batch and parent filters, optional field condition, IndexField guard,
    ''' order by. Example: "SELECT * FROM T WHERE BatchID=&lt;v&gt; AND &lt;field test&gt; ORDER BY
    ''' ID".
    ''' </summary>
    Public Function BuildSubElementQuery(Optional ByVal strExtractionKeyValue As String = "", Optional ByVal strFieldName As String = "", Optional ByVal strFieldValue As String = "") As KdoCommand

        ' If strFieldName is non-nil, a field name and value condition will be 
        '  added to the sub element query.  This is used when getting all sub elements
        '  that belong to the same field.  (used in GetAllStatusData)
        Dim oCommand As KdoCommand
        Dim strSelectSQL As String
        Dim strWhereSQL As String
        Dim strOrderBySQL As String
        Dim strSQL As String

        'Create the command to add parameters
        oCommand = Me.ACDataConnection.KdoDatabase.GetNewCommand("#", CType(10, Galtarix.IKdoLib.CommandType))

        strSelectSQL = BuildSelectClause()
        strWhereSQL = BuildWhereClause(oCommand, strExtractionKeyValue)

        strSQL = strSelectSQL & strWhereSQL

        ' If we're not dealing with an indexed recordset and a field name has been specified, add it to the 
        '  where clause.
        'The optimized wrapper caches the full set of elements from the DB during the first, non-indexed pass.
        'Later passes use the indexed recordset, so the field condition is only needed here.
        If (Not (Indexed) And Len(strFieldName) <> 0) Then

            strSQL = strSQL & " AND " & Me.ACDataConnection.KdoDatabase.CreateWhereComparison _
                                (KfxTable.Name, strFieldName, m_oACDataConnection.KdoDatabase.FormatCommandValue _
                                (KfxTable.Name, strFieldName, strFieldValue, oCommand))

        End If

        ' Needs ParentTableName set, because IndexedParentColumnName reads it. This clause also
        ' appends " AND " and so relies on the WHERE above.
        If "IndexField".Equals(KfxTable.Name, StringComparison.InvariantCultureIgnoreCase) Then
            'SQL Reserved word - won't parse into a valid command, thus we add separately
            strSQL &= " AND " & Me.IndexedParentColumnName & " IS NOT NULL"
        End If

        ' Requirement for sort order of subelement collection
        strOrderBySQL = BuildOrderByClause()
        strSQL = strSQL & strOrderBySQL

        ' Set the command text and parse the command
        oCommand.Command = strSQL

        Return oCommand

    End Function
    ''' <summary>
    ''' Uses the map's order-by columns in dictionary order. With none, it sorts on the primary key.
    ''' With neither, no ORDER BY is added.
    ''' </summary>
    Private Function BuildOrderByClause() As String
        ' Handle ORDER BY clause here

        BuildOrderByClause = String.Empty

        Dim oFields As Dictionary(Of String, KfxFieldWrapper) = Me.RetrieveOrderByFields()
        If oFields.Count <> 0 Then
            For Each oField As KfxFieldWrapper In oFields.Values
                If BuildOrderByClause = "" Then
                    BuildOrderByClause = " ORDER BY " & oField.Name
                Else
                    BuildOrderByClause = BuildOrderByClause & ", " & oField.Name
                End If
            Next
        Else
            Dim oPrimaryKeyField As KfxFieldWrapper
            oPrimaryKeyField = Me.RetrievePrimaryKeyFieldIfExists()
            If Not oPrimaryKeyField Is Nothing Then
                BuildOrderByClause = " ORDER BY " & oPrimaryKeyField.Name
            End If
        End If

    End Function
    Private Function BuildWhereClause(ByVal oCommand As KdoCommand, ByVal strExtractionKeyValue As String) As String
        Dim oKfxField As KfxFieldWrapper
        Dim oParentKeyFields As List(Of KfxFieldWrapper)

        BuildWhereClause = String.Empty

        ' BatchID or PublishedBatchDefID
        If (Me.IsValidSchemaAttribute("BatchID")) Then
            BuildWhereClause = " WHERE BatchID=" & m_oACDataConnection.KdoDatabase.FormatCommandValue(Me.KfxTable.Name, "BatchID", m_oACDataConnection.BatchID, oCommand)
        ElseIf (Me.IsValidSchemaAttribute("PublishedBatchDefID")) Then
            BuildWhereClause = " WHERE PublishedBatchDefID=" & m_oACDataConnection.KdoDatabase.FormatCommandValue(Me.KfxTable.Name, "PublishedBatchDefID", m_oACDataConnection.PubBatchDefID, oCommand)
        End If

        'Only retrieve values for the external variables that match this set o scripting variables
        If (Len(strExtractionKeyValue) = 0) Then
            Return BuildWhereClause
        End If

        'For indexed recordsets, the child contains its own reference
        'to the master recordset (Index key from the primary key of the master table)
        'See the RetrieveIndexedChildElements method
        If (Me.Indexed) Then
            Return BuildWhereClause
        End If

        'ExternalAttribute specification affects the retrieved fields in the SELECT clause
        'Otherwise we always select * to avoid the ambiguity of the specification chosen
        'The where clause always contains the full set of fields defined in the schema

        ' Add condition for parent table key
        oParentKeyFields = Me.RetrieveParentKeyTableFields(Me.KfxTable)

        'First see if the table has a single field in which case it is the parent look-up key by default
        oKfxField = Nothing
        ' A single parent key field is the lookup key, unless it is BatchDefID or BatchID, which
        ' the batch filter already covers.
        If (oParentKeyFields.Count = 1) Then
            oKfxField = oParentKeyFields(0)

            'In the special case of BatchField and DefID (usually defined as the parent key for folder definitions)
            'Note that all of the extracted and processed field sets are tagged using the BatchID by the Server AppModule
            '  Actually they are tagged using the the FolderDef ID for the Mailroom User field attachments.
            If (oKfxField.FieldNameEnum = CustomFieldName.BatchDefID) Or (oKfxField.FieldNameEnum = CustomFieldName.BatchID) Then
                Return BuildWhereClause
            End If
        Else
            'Now we need to check for tables with both an AutoDefID field AND a BatchDefFolderDefID field (e.g. FolderRouting Tables)
            'Here we always search out the parent key condition using the BatchDefFolderDefID field
            For Each oField As KfxFieldWrapper In oParentKeyFields
                If (oField.FieldNameEnum <> CustomFieldName.BatchDefID) And (oField.FieldNameEnum <> CustomFieldName.BatchID) Then

                    If Not (oKfxField Is Nothing) Then
                        ' One exception: in FolderCreationRule, once BatchDefFolderDefID has been
                        ' chosen, the loop stops and keeps it instead of failing.
                        If (Me.KfxTable.TableNameEnum = CustomTableName.FolderCreationRule) And _
                           (oKfxField.FieldNameEnum = CustomFieldName.BatchDefFolderDefID) Then

                            'Exit for loop if the current keyfield is the FolderDefID
                            Exit For
                        End If

                        For Each oAuxField As KfxFieldWrapper In oParentKeyFields
                            'Do nothing
                        Next

                        Dim strError As String = GetErrorMessage(CType(12009, ACDataElementErrorValue), "2")
                        Throw New DataErrorException(strError, CType(12009, ACDataElementErrorValue))
                    End If
                    oKfxField = oField
                End If
            Next
        End If

        ' No usable parent key field, including a table with none at all, is a parameter error.
        If (oKfxField Is Nothing) Then
            Dim strError As String = GetErrorMessage(ACDataElementErrorValue.ErrBadParameter, "2")
            Throw New OptimizedCustomModuleException(strError, ACDataElementErrorValue.ErrBadParameter)
        End If

        Return BuildWhereClause & If(Len(BuildWhereClause) = 0, " WHERE ", " AND ") & m_oACDataConnection.KdoDatabase.CreateWhereComparison(Me.KfxTable.Name, oKfxField.Name, m_oACDataConnection.KdoDatabase.FormatCommandValue(Me.KfxTable.Name, oKfxField.Name, strExtractionKeyValue, oCommand))

    End Function
    ''' <summary>
    ''' Without an external specification this is SELECT *. Otherwise the order is primary key,
    ''' mandatory columns, then the specified attributes. Example: PK ID, mandatory BatchID,
    ''' attributes Name and Memo (NoteMemo, IDField MemoID) give "SELECT ID, BatchID, Name, Memo,
    ''' MemoID FROM T".
    ''' </summary>
    Private Function BuildSelectClause() As String
        Dim astrFields As List(Of String)
        Dim oKfxField As KfxFieldWrapper
        Dim oField As KfxFieldWrapper
        Dim strFields As String
        Dim strField As String

        ' See if the attribute specification has been set
        If (Not Me.ExternalAttributesSpecified) Then
            'Calling this method is the standard retrieve all columns of the table
            Return "SELECT * FROM " & Me.KfxTable.Name
        End If

        'Use the external attribute specification to override the list of fields
        'Otherwise the full schema is the default set of columns
        If (Me.AttributeList.Count = 0) Then
            'We need to include at least 1 column

            Throw New DataErrorException(My.Resources.ResourceManager.GetString("str" & ACDataElementErrorValue.ErrFilteringAttributeNotDatabaseField), ACDataElementErrorValue.ErrFilteringAttributeNotDatabaseField)
        End If

        ' Tables with no readOnly fields in the attribute specification and no primary key fields
        ' will return no fields. See GetColumnInfoForName. The following checks guarantees that at 
        '  least one field value is always returned. 
        astrFields = New List(Of String)

        ' Fake fields and Blob fields never enter the select list. A NoteMemo field also brings
        ' its ID column.
        For Each oKfxField In Me.AttributeList.Values

            'Exclude fake fields
            If (Not oKfxField.IsFake) Then

                'Exclude any unsupported columns
                If (oKfxField.DataType = KfxDataTypeEnum.Blob) Then

                    'Skip adding fields to the select clause, as they cannot be read synchronously
                    'These MUST be read as RecordsTuple image objects

                Else
                    'Otherwise append the database field name to the select clause
                    astrFields.Add(oKfxField.Name)

                    'Add ID column to select clause for notes/memos
                    If (oKfxField.DataType = KfxDataTypeEnum.NoteMemo) Then
                        astrFields.Add(oKfxField.DataDefinition.IDField)
                    End If
                End If
            End If

        Next

        ' Fails when every specified attribute was excluded, even though the primary key and
        ' mandatory columns would still be selected.
        If (astrFields.Count = 0) Then
            Throw New DataErrorException(My.Resources.ResourceManager.GetString("str" & ACDataElementErrorValue.ErrNoAttributesExists), ACDataElementErrorValue.ErrNoAttributesExists)
        End If


        'Check to make sure a primary key is included in the field map
        strFields = ""
        oKfxField = Me.RetrievePrimaryKeyFieldIfExists()
        If Not (oKfxField Is Nothing) Then
            'Add the primary key field to the select clause which is always present in the table map
            Using (New ComDisposer(oKfxField))
                strFields = oKfxField.Name
            End Using
        End If

        'Add mandatory columns
        For Each oField In Me.m_oTableMap.MandatoryColumns.Values
            If (strFields = "") Then
                strFields = oField.Name
            Else
                strFields = strFields & ", " & oField.Name
            End If
        Next

        'Add remaning attribute fields
        For Each strField In astrFields
            If (strFields = "") Then
                strFields = strField
            Else
                strFields = strFields & ", " & strField
            End If
        Next

        'Return the complete select statement
        Return "SELECT " & strFields & " FROM " & Me.KfxTable.Name

    End Function
    ''' <summary>
    ''' Returns every field with a non-empty ParentKeyTable, in field order. The field indexer is
    ''' zero-based.
    ''' </summary>
    Public Function RetrieveParentKeyTableFields(ByVal oChildKfxTable As KfxTableWrapper) As List(Of KfxFieldWrapper)
        Dim oFields As New List(Of KfxFieldWrapper)

        For j As Int32 = 1 To oChildKfxTable.FieldCount
            If (oChildKfxTable.Field(j - 1).ParentKeyTable <> "") Then
                oFields.Add(oChildKfxTable.Field(j - 1))
            End If
        Next

        Return oFields

    End Function
    Public Function RetrieveOrderByFields() As Dictionary(Of String, KfxFieldWrapper)
        Return m_oTableMap.OrderByColumns
    End Function
    ''' <summary>
    ''' Falls back to the connection when the table map holds no primary key.
    ''' </summary>
    Friend Function RetrievePrimaryKeyField() As KfxFieldWrapper

        'Retrieve the primary key for the table
        Dim oField As KfxFieldWrapper = Me.RetrievePrimaryKeyFieldIfExists

        'Otherwise get the field specifcation from the translator
        If (oField Is Nothing) Then
            oField = m_oACDataConnection.RetrievePrimaryKeyField(m_oKfxTable)
        End If

        Return oField

    End Function
    Friend Function RetrievePrimaryKeyFieldIfExists() As KfxFieldWrapper

        Return m_oTableMap.PrimaryKeyField

    End Function
    ''' <summary>
    ''' The child inherits read-only and structural-update settings, and Init may make it read-only
    ''' anyway. It never inherits root status, because Init clears it.
    ''' </summary>
    Friend Function CreateChildACDataTable(ByRef strChildElementName As String, ByRef bChildCollectionElement As Boolean) As ACDataTable

        Dim oACDataTable As New ACDataTable


        'Retrieve the  kfx table for the child element name
        Dim oKfxtable As KfxTableWrapper = m_oACDataConnection.Translator.RetrieveKfxTable(strChildElementName)

        'Initialize the new class
        oACDataTable.Init(strChildElementName, m_bReadOnly, m_bAllowStructuralUpdates, m_oACDataConnection, oKfxtable, bChildCollectionElement)

        'Set the parent table
        If (m_bCollectionElement) Then
            'Retain the table name of the parent collection, which should be the older sibilng table
            oACDataTable.ParentTableName = m_strParentTableName
        Else
            'Set the parent  collection element as the current element table name
            oACDataTable.ParentTableName = m_oKfxTable.Name
        End If

        'Set the remainder of the context elements
        oACDataTable.BatchID = m_strBatchID
        oACDataTable.ImageDir = m_strImageDir

        'Return handle to child data object
        Return oACDataTable

    End Function
    ''' <summary>
    ''' Passes -1 unless the parent column points at ParentTableName and a key value was given. Then
    ''' the value is converted with CInt: "42" gives 42, and non-numeric text throws.
    ''' </summary>
    Public Function IndexedOpenChildRecordset(ByRef strParentPrimaryKeyValue As String) As KdoRecordset

        'First check to verify we are using an indexed recordset
        If (Not Me.Indexed) Then
            Throw New OptimizedCustomModuleException(GetErrorMessage(ACDataElementErrorValue.ErrUnexpectedError, "Operation requires an indexed recordset."), ACDataElementErrorValue.ErrUnexpectedError)
        End If

        'Determine if the parent table is the element that has already been locked into
        Dim lParentPrimaryKeyValue As Int32 = -1
        Dim strTable As String = m_oTableMap.IndexedParentColumn(ParentTableName).ParentKeyTable
        If (strTable = ParentTableName) And (Len(strParentPrimaryKeyValue) <> 0) Then
            'The child table is the top level table in the hierarchy
            lParentPrimaryKeyValue = CInt(strParentPrimaryKeyValue)
        End If

        'Request the indexed recordset for 
        Return IndexedRecordset.IndexedOpenChildRecordset(lParentPrimaryKeyValue)

    End Function
#End Region

    Public Sub ClearCurrentBookmark()

        'Reset the current bookmark tracker whenever the string property is returned to a client
        m_oCurrentBookmark = Nothing

    End Sub
#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The recordset is released here without being closed, unlike in the KdoRecordset setter.
        ' The table map obtained in Init is disposed along with this object.
        If Not Me.disposedValue Then
            If disposing Then
                ' free other state (managed objects).
                If (Not m_oKdoRecordset Is Nothing) Then
                    If Marshal.IsComObject(m_oKdoRecordset) Then Runtime.InteropServices.Marshal.ReleaseComObject(m_oKdoRecordset)
                    m_oKdoRecordset = Nothing
                End If

                If (Not m_oTableMap Is Nothing) Then
                    m_oTableMap.Dispose()
                    m_oTableMap = Nothing
                End If
            End If

        End If
        ' Set even when disposing is False, so a later Dispose call does nothing.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable 
    ' pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code. Put cleanup code in Dispose(ByVal disposing 
        ' As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region


End Class
