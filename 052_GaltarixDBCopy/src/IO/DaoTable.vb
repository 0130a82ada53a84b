Option Compare Text
Option Explicit On
Option Strict Off

Imports System.Collections.Generic

Imports Galtarix.IKdoLib
Imports Galtarix.ACIS.Translation
Imports Galtarix.RENLETEC
Imports Galtarix.ACIS.IDTranslation

Namespace IO
    '''
    ''' <summary>
    ''' Data interface for DSMS and DSWS database.
    ''' </summary>
    ''' 
    Friend Class DaoTable
        Inherits IBaseTable

        ' Private variables:
        Private m_oEngine As ImportExportEngine
        Private m_oDatabase As KdoDatabase
        Private m_oRecordset As KcRecordset
        Private m_oTableMap As Schema.TableMap
        Private m_oTranslator As Translator
        Private m_lRecordNum As Integer
        Private m_lAddedRows As Integer
        Private m_strLikeColumn As String
        Private m_strLikeValue As String
        Private m_eEditMode As EditMode
        Private m_bUseWriteOnlyTableQueries As Boolean

        'Constants for abstract EditMode
        Private Enum EditMode
            eNoEdit
            eEditExistingRow
            eEditNewRow
        End Enum

        '
        ' Public functions and properties
        '
        Public Overrides Sub DisposeUnmanaged() ' see VB.net Cleanup Help
            MyBase.DisposeUnmanaged()
            ' After the base cleanup the wrapper is disposed and cleared, so a second call does
            ' nothing here.
            If Not m_oRecordset Is Nothing Then
                m_oRecordset.Dispose()
                m_oRecordset = Nothing
            End If
        End Sub

        Public Property Engine() As ImportExportEngine
            Get
                Return m_oEngine
            End Get
            Set(ByVal Value As ImportExportEngine)
                m_oEngine = Value
            End Set
        End Property

        Public Property Database() As KdoDatabase
            Get
                Return m_oDatabase
            End Get
            Set(ByVal Value As KdoDatabase)
                m_oDatabase = Value
            End Set
        End Property

        Public WriteOnly Property RecordSet() As KdoRecordset
            Set(ByVal Value As KdoRecordset)
                ' Every assignment wraps the given recordset in a new KcRecordset.
                m_oRecordset = New KcRecordset(Value)
            End Set
        End Property

        Public WriteOnly Property UseWriteOnlyTableQueries() As Boolean
            Set(ByVal value As Boolean)
                m_bUseWriteOnlyTableQueries = value
            End Set
        End Property

        Public Overrides Property OrderNumber() As Integer
            Get
                Return m_lRecordNum
            End Get
            Set(ByVal Value As Integer)
                m_lRecordNum = Value
            End Set
        End Property

        Public WriteOnly Property LikeColumn() As String
            Set(ByVal Value As String)
                m_strLikeColumn = Value
            End Set
        End Property

        Public WriteOnly Property LikeValue() As String
            Set(ByVal Value As String)
                m_strLikeValue = Value
            End Set
        End Property

        Public Overrides ReadOnly Property RecordCount() As Integer
            Get
                ' Record counts are not available from this table, so callers must not read this
                ' property.
                Throw New System.NotSupportedException
            End Get
        End Property

        Public Overrides ReadOnly Property IsExternal() As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides Property TableMap() As Schema.TableMap
            Get
                Return m_oTableMap
            End Get

            Set(ByVal Value As Schema.TableMap)
                m_oTableMap = Value
            End Set
        End Property

        '
        ' Retrieves field data by field name for the current row.
        '
        ' Throws an exception if the column is missing from teh row.
        '
        Default Public Overrides Property Value(ByVal strName As String) As String
            Get
                ' The name is resolved through the table map first; the ColumnValue getter then
                ' handles renamed and missing database columns.
                Return ColumnValue(m_oTableMap.Columns(strName))
            End Get
            Set(ByVal Value As String)
                ColumnValue(m_oTableMap.Columns(strName)) = Value
            End Set
        End Property

        Public Property Translator() As Translator
            Get
                Return m_oTranslator
            End Get

            Set(ByVal Value As Translator)
                m_oTranslator = Value
            End Set
        End Property

        ' Past Modification: The OCX code didn't user kfxDateTime.AdjustDateTime()
        '    to handle type independent dates.
        ' Future Modification:  The ocx code cared whether they value was stored
        '    as a string or date type.
        '
        ' Writes field data by field name for the current row coping with
        ' missing columns if another import engine.
        '
        Public Overrides Property ColumnValue(ByVal oColumn As Schema.ColumnMap) As String
            Get
                ' First we get the default of this column from table engine.  Default value 
                ' exists only when the column is missed in the table.  Set ignoreOtherEngine 
                ' to false to allow case where other engine is missing one or more tables 
                ' which we have.
                Dim strValue As String
                Dim strColumnRef As String

                On Error GoTo ErrorHandler

                ' We first try to access the column without qualifying it
                strColumnRef = oColumn.Name

NextColumn:
                ' When oValue is not initialized, it is empty. Once you assign anything 
                ' to oValue, there is no way to make it uninitialized again. You have to 
                ' ' explicitly check for nothing or empty which raise Error number 91 
                ' not Error number 94.
                Dim oValue As Object
                oValue = m_oRecordset.FieldValue(strColumnRef)

                ' A DBNull field reads as "".
                If VarType(oValue) <> vbNull Then
                    If oColumn.ColumnType = KfxDataType.eDate Then
                        'This will handle current US and new international style dates
                        Dim dtTranslatedDate As Date

                        dtTranslatedDate = kfxDateTimeParser.AdjustDateTime(CDate(oValue))
                        ' The implicit Date to String conversion formats the value using the
                        ' current culture.
                        strValue = dtTranslatedDate
                    Else
                        strValue = oValue
                    End If
                Else
                    strValue = ""
                End If

                ' 0 limit bytes are illegal but were introduced in the 1.6 code.
                ' so these may exist in the DB. Convienently for us
                ' the string values come back unterminated so therefore if the 
                ' return value of ColumnIndex.getString has only 1 byte in it and it is
                ' 0 then it is a 0 length string.
                ' I have decided that it is better to check if the length is 1.
                ' I think that instr will return 1 for even small 0 limit strings
                ' and there appears to be no access to the string once it is returned
                ' as it is coming back as a variant in VBRUN300.DLL.

                If Len(strValue) = 1 Then
                    If Asc(strValue) = 0 Then
                        strValue = ""
                    End If
                End If

                Return strValue

ErrorHandler:
                ' The lookup order is Name, Table.Name, OldName, Table.OldName, and each failed
                ' reference advances one step. Without old names the search stops after
                ' Table.Name. When every form is missing, DbDefault or "" is returned without the
                ' date adjustment or the NUL check. Any other error is re-raised.
                If IsColumnMissingError() Then
                    If strColumnRef = oColumn.Name Then
                        'Column missing error
                        'First try when qualify column with table name
                        strColumnRef = oColumn.Table & "." & oColumn.Name
                        Resume NextColumn
                    End If

                    If oColumn.HasOldNames() Then
                        If strColumnRef = oColumn.Table & "." & oColumn.Name Then
                            'Then try when use old column name
                            strColumnRef = oColumn.OldName
                            Resume NextColumn
                        End If

                        If strColumnRef = oColumn.OldName Then
                            'Finally try when qualify column with table name
                            strColumnRef = oColumn.Table & "." & oColumn.OldName
                            Resume NextColumn
                        End If
                    End If

                    ' Column missing in the other engine
                    ' We use the default for this table.
                    If oColumn.HasDbDefault() Then
                        strValue = oColumn.DbDefault
                    Else
                        strValue = ""
                    End If
                Else
                    'Unexpected error
                    Err.Raise(Err.Number, Err.Source, Err.Description)
                End If

                Return strValue
            End Get

            Set(ByVal Value As String)
                SetColumnValue(oColumn, Value, True)
            End Set
        End Property

        Public Overrides ReadOnly Property ColumnValueIsNull(ByVal oColumn As Schema.ColumnMap) As Boolean
            Get
                ' This may be a bug for the non-ACIS case:
                '   For ACIS and non-ACIS,
                '   NULL is converted to a empty string when stored to the text control.
                '   For the non-ACIS case the 95 code also returned the default value
                '   in place of true.
                '   Now there is no difference in how NULL values are treated between
                '   ACIS and non-ACIS.
                Dim strColumnRef As String

                ' Only a picture, OLE object or custom column without a database default is
                ' actually read. Every other column reports not null without touching the
                ' recordset.
                If oColumn.HasDbDefault() Or Not (oColumn.ColumnType = KfxDataType.ePicture Or oColumn.ColumnType = KfxDataType.eOleObject Or oColumn.ColumnType = KfxDataType.eCustom) Then
                    Return False
                End If

                On Error GoTo ErrorHandler

                ' We first try to access the column without qualifying it
                strColumnRef = oColumn.Name
NextColumn:

                ColumnValueIsNull = IsDBNull(m_oRecordset.FieldValue(strColumnRef))

                Exit Property
ErrorHandler:
                ' Unlike ColumnValue, only the unqualified OldName is tried. The comparison with
                ' OldName keeps a second miss from retrying again. A column missing under both
                ' names reports null.
                If oColumn.HasOldNames() And IsColumnMissingError() And strColumnRef <> oColumn.OldName Then
                    'Column missing error
                    'Try when use old column name
                    strColumnRef = oColumn.OldName
                    Resume NextColumn
                End If

                If IsColumnMissingError() Then
                    ' Column missing in the other engine
                    ' We use the default for this table.
                    If oColumn.HasDbDefault() Then
                        ColumnValueIsNull = oColumn.DbDefault
                    Else
                        ColumnValueIsNull = True
                    End If
                Else
                    'Unexpected error
                    Err.Raise(Err.Number, Err.Source, Err.Description)
                End If
            End Get
        End Property

        '
        ' Incorporate ISSetColumnValue code from 95 import:
        ' case of abstract field records had set field was implemented here instead 
        ' of in this code.  Let's think about how to make translation more consistent.
        '
        Public Overrides Sub SetColumnValue(ByRef oColumn As Schema.ColumnMap, ByVal strValue As String, ByRef bValueIsNull As Boolean)
            Dim strColumnRef As String

            ' Under Option Compare Text, StrComp ignores case, so "true" or "TRUE" also becomes
            ' "1". True and False convert to "True" and "False" for the comparison. Any other text
            ' is stored unchanged.
            If oColumn.ColumnType = KfxDataType.eBoolean Then
                ' Convert from the hard coded c version of true and false
                ' To the locale specific version.
                If StrComp(strValue, True) = 0 Then
                    strValue = "1"
                ElseIf StrComp(strValue, False) = 0 Then
                    strValue = "0"
                End If
            End If

            ' To handle the default value, we only call set_FieldValue to set the
            ' column's value when the new value assigned to the column is not the
            ' same as the default value.
            ' For Translator::AcisID case, we never need to reset it to the default
            ' value, since AcisIDs contain numbers and not strings.  AcisIDs also
            ' never have default values or are allowed to be null unless the ID is
            ' 0 (zero).
            ' 
            If m_eEditMode = EditMode.eEditNewRow And oColumn.HasDbDefault() And oColumn.DbDefault = strValue Then
                ' Skipping a value equal to the default applies only to new rows, leaving that
                ' field to the database default. An existing row is always written.
                Return
            End If

            strColumnRef = oColumn.Name

            ' An empty value is stored as "" for string-like types, as DBNull where the column
            ' allows zero length, and as the column's DefaultValue otherwise.
            If (Len(strValue) = 0) Then
                If KfxDataTypeIsString(oColumn.ColumnType) Then
                    m_oRecordset.FieldValue(strColumnRef) = strValue
                ElseIf oColumn.AllowZeroLength Then
                    m_oRecordset.FieldValue(strColumnRef) = DBNull.Value
                Else
                    m_oRecordset.FieldValue(strColumnRef) = oColumn.DefaultValue
                End If
            Else
                m_oRecordset.FieldValue(strColumnRef) = strValue
            End If

        End Sub

        Public Overrides Sub SetColumnValueNull(ByRef oColumn As Schema.ColumnMap)
            m_oRecordset.FieldValue(oColumn.Name) = DBNull.Value
        End Sub

        '
        ' Add new row to the end of the table.
        ' Provide default values for fields not specifically provided by
        ' caller.
        Public Overrides Function GetNewRow(ByVal strPreserveValue As String) As Boolean
            ' Each top-level data interface is assocatiated with either the destination
            ' or the source database.  Top-level interfaces are only used when the
            ' database does not contain a table of the same name.
            ' Mark new row created. 
            Dim bRetVal As Boolean = False 'Indicates whether a new row has been added

            ' Top level records are singletons, they fully exist.
            If m_oTableMap.Root() Then
            ElseIf (Len(strPreserveValue) > 0) Then
                ' Table without primary key has nothing to preserve.  Assume edits.
                ' If this is not the case, the database will present the problem.
                '
                ' Reopen table selecting for the given primary key.
                m_oRecordset.Close()

                'Find the record
                Dim strValues, strQuery As String
                Dim oCommand As KdoCommand = m_oDatabase.GetNewCommand("#")
                Using oCommandWrapper As New KcCommand(oCommand)
                    strValues = m_oDatabase.FormatCommandValue( _
                        m_oTableMap.Name, _
                        m_oTableMap.PrimaryKey, _
                        strPreserveValue, _
                        oCommand)
                    ' The row is found by primary key within the destination batch conditions.
                    ' strValues is formatted against oCommand, the same command that then runs
                    ' this query.
                    strQuery = "SELECT * FROM " & m_oTableMap.Name _
                            & " WHERE " _
                            & m_oDatabase.CreateWhereComparison( _
                                          m_oTableMap.Name, m_oTableMap.PrimaryKey, _
                                          strValues) _
                            & Engine.AddBatchWhere(True, m_oTableMap, _
                                          ImportExportEngine.tagSourceOrDest.eDestTable, _
                                          "", oCommand, m_oDatabase)

                    oCommand.Command = strQuery
                    m_oRecordset = New KcRecordset(m_oDatabase.OpenCommandRecordset(oCommand))

                    ' So that we can either add a record or edit a record with the
                    ' same code.
                    If m_oRecordset.EOF Then
                        ' AddRecord must run before the mode is set to eEditNewRow, because it
                        ' reads the mode left by the previous row to decide whether to reopen the
                        ' recordset.
                        AddRecord()
                        m_eEditMode = EditMode.eEditNewRow
                        bRetVal = True
                    Else
                        m_eEditMode = EditMode.eEditExistingRow
                        m_oRecordset.Edit()
                        ' An existing row counts as visited too, so OrderNumber advances by one
                        ' whether the row is edited or added.
                        m_lRecordNum += 1
                    End If
                End Using
            Else
                AddRecord()
                m_eEditMode = EditMode.eEditNewRow
                bRetVal = True
            End If

            ' Returns True only when a row was added. A root table is neither added nor edited and
            ' yields False. With no preserve value, a new row is always added.
            Return bRetVal
        End Function

        '
        ' Add a record based on current edit mode.
        '
        Private Sub AddRecord()
            ' Reopen the insert recordset when the previous row was an edit of an existing row, or
            ' when more than 2000 rows were added since the last open. The counter is checked
            ' before it is incremented, so 2001 AddNew calls share one recordset and the 2002nd
            ' reopens it, restarting the count at 1.
            If m_eEditMode = EditMode.eEditExistingRow Or m_lAddedRows > 2000 Then
                ' In Oracle ADO wouldn't generate a new row number when an existing
                ' record was changed to a new record.  To workaroun this, we dispose
                ' of the recordset and open it again before adding a row.
                ' This fixed an OCX bug that poped up when I did a 6.4 to 6.4
                ' clone and an export to 6.4 of the clone wouldn'd import
                ' the duplicate records correctly.
                '
                ' Its OK to do this with SQL server because we close and reopen the
                ' recordset before export.  The on way we get into this situation is
                ' by deleting some or all of the records in the table during export.
                ' We do not mix rows read with rows added in an import.  However, this
                ' is not true for all databases, so we can't just dispose of the
                ' recordset on every add row.  This fixes some Oracle goofy ness.
                m_oRecordset.Dispose()
                ' Reopening resets the mode to eNoEdit; the caller sets eEditNewRow after the add.
                m_oRecordset = New KcRecordset(m_oDatabase.OpenTableForInsert(m_oTableMap.Name))
                m_lAddedRows = 0
                m_eEditMode = EditMode.eNoEdit
            End If

            m_lRecordNum += 1
            m_lAddedRows += 1
            m_oRecordset.AddNew()
        End Sub

        '
        ' Move to the next record.  This may have some special processing for some
        ' databases.
        '
        Public Overrides Sub MoveNext()
            ' For a root table nothing is moved and only the counter advances. IsEOF then reports
            ' the end, so a root table yields exactly one row after MoveFirst.
            If Not m_oTableMap.Root() Then
                ' Top level noninstance table have no current record and can't be scrolled.
                ' They are treated as if they exist in every database.

                m_oRecordset.MoveNext()
                If Len(m_strLikeColumn) > 0 Then
                    ' This case is used by the multi-instance scrolling table code
                    While Not m_oRecordset.EOF
                        ' Rows whose like column differs, compared case-insensitively, are
                        ' skipped. The loop stops on the first match or at EOF.
                        If StrComp(m_strLikeValue, m_oRecordset.FieldValueString(m_strLikeColumn), vbTextCompare) <> 0 Then
                            m_oRecordset.MoveNext()
                        Else
                            Exit While
                        End If
                    End While
                End If
            End If
            ' Properly set the order number even for singleton objects.
            ' They really are current, the exist and have no current sort option,
            ' we call them the first record.
            m_lRecordNum += 1
        End Sub

        Public Sub MoveFirst()
            If Not m_oTableMap.Root() Then
                ' Top level noninstance table have no first record and can't be scrolled.
                ' They are treated as if they exist in every database.
                m_oRecordset.MoveFirst()
            End If
            ' Singleton objects are current and exist, so mark them as at the
            ' 0 (first) object.
            m_lRecordNum = 0
        End Sub

        '
        ' If the current database record is to be edited, then update the database
        ' record after the change is made.
        '
        Public Overrides Sub Update()
            If Not m_oTableMap.Root() Then
                m_oRecordset.Update()
            End If
        End Sub

        '
        ' Are we at the end?
        '
        Public Overrides Function IsEOF() As Boolean
            Dim oColumn As Schema.ColumnMap
            ' See if we are past the end of the table when doing a move next.
            If m_oTableMap.Root Then
                ' Top level records appear infinite, but singletons that appear
                ' to read infinitly existent do not exist.
                Return m_lRecordNum > 0
            End If

            ' Without a translator, as for tables opened by OpenChild, only the recordset's EOF
            ' counts. OpenAllChildren sets the translator, which switches on the parent key check
            ' below.
            If Me.Translator Is Nothing Then
                Return m_oRecordset.EOF
            End If

            If m_oRecordset.EOF Then
                Return True
            End If

            'Following code handles abstracts for DbCopy
            'Note that there can be more than one key but there is no need
            'to sort of the keys.   We just need to make sure that all
            ' keys are equal.
            For Each oColumn In m_oTableMap.ParentQueryColumns
                ' Rows arrive with ancestor keys sorted first (see BuildParentQuery), so the
                ' children of one parent are contiguous. The first row whose parent key differs
                ' from the translator's old key ends this parent's children, even though the
                ' recordset still has rows. A parent column missing from the row is compared using
                ' its default value.
                If ColumnValue(oColumn) <> m_oTranslator.GetOldParentKey(oColumn) Then
                    Return True
                End If
            Next
            Return False
        End Function

        Public Overrides Function OpenChild(ByRef oTable As Schema.TableMap, ByVal strQuery As String, ByRef oIndexedParentKey As IndexedParentKeyData) As IBaseTable
            Dim strLikeColumn As String
            Dim strLikeValue As String

            strLikeColumn = String.Empty
            strLikeValue = String.Empty

            Return OpenChild(oTable, strQuery, oIndexedParentKey, strLikeColumn, strLikeValue)
        End Function

        Public Overloads Function OpenChild(ByRef oTable As Schema.TableMap, ByVal strQuery As String, ByRef oIndexedParentKey As IndexedParentKeyData, ByRef strLikeColumn As String, ByRef strLikeValue As String) As DaoTable
            Dim oRecordset As IKdoRecordset
            Dim strValues As String
            Dim strTableName As String
            Dim strQueryString As String
            Dim oChild As DaoTable 'ByRef
            Dim bAddWhere As Boolean
            Dim lParentKeyValue As Integer

            ' Currently, the enclosed tag code won't be called if we decide to 
            ' restart with the old table name because of a missing object.
            On Error GoTo ErrorHandler

            oChild = New DaoTable
            oChild.Engine = Engine
            oChild.TableMap = oTable
            oChild.Database = m_oDatabase
            oChild.UseWriteOnlyTableQueries = m_bUseWriteOnlyTableQueries


            strTableName = oTable.Name
NextTable:
            'Note that using the indexedRecordset may conflict with queries!!!.
            'This is handled by removing the indexed recordsets.
            If Not oIndexedParentKey Is Nothing Then
                'At this time I do not see a case where oIndexedParentKey
                'can have a lParentKeyValue of 0 or -1 since 0 is an IC column
                'and -1 is never used as an IndexID.  Since IndexID is the only
                'parent key accessed with an indexed recorset (so far) I call 
                ' the following code '1 level deep implicit pointer code and
                'do not implement a pointer concept of 'Indexed' recordsets.
                oRecordset = m_oEngine.IndexedRecordset(strTableName, oIndexedParentKey.Name)
                KfxAssert(Not oRecordset Is Nothing, "")

                ' Treating a parent key with IsNull = True as equivalent
                ' to passing a negative number to the function which
                ' opens an indexed recordset.
                If Not oIndexedParentKey.IsNull Then
                    lParentKeyValue = oIndexedParentKey.Value
                Else
                    ' A null parent key opens the child recordset with -1, a value the comments
                    ' above treat as never used as a real key.
                    lParentKeyValue = -1
                End If

                ' This identifies the records in the table that are children
                ' of the currently indexed parent record.
                oChild.RecordSet = oRecordset.IndexedOpenChildRecordset( _
                                                       lParentKeyValue)
            Else
                ' top level is handled with not current record business in the 
                ' dmIDA.  Typeically you don't let the table see that it is
                ' on a document in a batch.
                If Not oChild.TableMap.Root() Then
                    'Translator object variable not yet set, open record set without 
                    'skipping non NULL ACIS ID

                    ' If m_strTableName is "" then there is no WHERE clause and
                    ' no parent link information is needed.
                    strQueryString = "SELECT * FROM " & strTableName
                    If strQuery <> "" Then
                        strQueryString = strQuery
                    End If

                    ' Records whether the query already has a WHERE clause, so that later
                    ' conditions are appended to it rather than opening a new one. The search is
                    ' for " WHERE " with surrounding spaces, ignoring case.
                    bAddWhere = InStr(1, strQueryString, " WHERE ", vbTextCompare) > 0


                    'If there is a LikeColumn, add Where LikeColumn = LikeValue
                    If Len(strLikeColumn) > 0 Then
                        If Not bAddWhere Then
                            strQueryString = strQueryString & " WHERE "
                        End If

                        strValues = m_oDatabase.FormatValue(oTable.Name, strLikeColumn, strLikeValue)
                        strQueryString = strQueryString & m_oDatabase.CreateWhereComparison(oTable.Name, strLikeColumn, strValues)
                        bAddWhere = True
                    End If

                    ' Add join information if this is a fresh query
                    If strQuery = "" Then
                        ' Batch conditions are added only to generated queries; a caller-supplied
                        ' query is used as given. Write-only mode filters against the destination
                        ' tables, otherwise against the source tables.
                        If m_bUseWriteOnlyTableQueries Then
                            strQueryString = strQueryString _
                             & Engine.AddBatchWhere(bAddWhere, oTable, _
                                                         ImportExportEngine.tagSourceOrDest.eDestTable, strTableName, Nothing, Nothing)
                        Else
                            strQueryString = strQueryString _
                             & Engine.AddBatchWhere(bAddWhere, oTable, _
                                         ImportExportEngine.tagSourceOrDest.eSourceTable, strTableName, Nothing, Nothing)
                        End If
                    End If

                    ' Handle the complex case of a buffered table
                    If oChild.TableMap.IsBuffered And Not m_bUseWriteOnlyTableQueries _
                          And Len(strQuery) = 0 Then
                        ' Buffered and insert tables are opened by name only. On these paths the
                        ' query text built above, including the like and batch conditions, is not
                        ' used.
                        oChild.RecordSet = m_oDatabase.OpenBufferedTable(strTableName)
                    Else
                        'The where part is not in query that open for insert
                        If m_bUseWriteOnlyTableQueries And Len(strQuery) = 0 Then
                            oChild.RecordSet = m_oDatabase.OpenTableForInsert(strTableName)
                        Else
                            oChild.RecordSet = m_oDatabase.OpenRecordset(strQueryString)
                        End If
                    End If

                    'Handle case of one destination table and several source tables
                    If Len(strQuery) > 0 Then
                        ' The recordset's table is set to the mapped name even when the query was
                        ' rewritten to the old name.
                        oChild.SetRecordsetTable(oTable.Name)
                    End If

                    If Len(strLikeColumn) > 0 Then
                        oChild.LikeColumn = strLikeColumn
                        oChild.LikeValue = strLikeValue

                        ' The like filter in MoveNext only runs after a move, so the first row is
                        ' checked here. A non-matching first row makes MoveNext skip ahead to the
                        ' first match, which also advances the child's order number.
                        If Not oChild.IsEOF Then
                            If (StrComp(oChild(strLikeColumn), strLikeValue, vbTextCompare) <> 0) Then
                                oChild.MoveNext()
                            End If
                        End If
                    End If
                End If
            End If

            OpenChild = oChild
            Exit Function

ErrorHandler:
            ' Any error in this function, not only a missing table, retries once under OldName.
            ' The comparison with OldName stops a second retry, after which the error is
            ' re-raised. The caller's query was built with oTable.Name, so it is rewritten to the
            ' old name as well.
            If Not String.IsNullOrEmpty(oTable.OldName) And Not (strTableName = oTable.OldName) Then
                'Object missing error
                'Try when use old table name
                strTableName = oTable.OldName

                If Not String.IsNullOrEmpty(strQuery) Then
                    'replace oldname with newname in strQuery
                    strQuery = ReplaceWholeWord(strQuery, oTable.Name, oTable.OldName, 1, -1)
                End If

                Resume NextTable
            End If

            'Unexpected error
            Err.Raise(Err.Number, Err.Source, Err.Description)
            Exit Function

        End Function

        Public Function CreateFromIndexedRecordset(ByRef oTable As Schema.TableMap, _
                                                   ByRef oRecordset As KdoRecordset, _
                                                   ByRef strIndexedParentKeyName As String _
                                                   ) As DaoTable
            Dim oChild As DaoTable
            Dim strIndex As String

            oChild = New DaoTable
            oChild.Engine = Engine
            oChild.TableMap = oTable
            oChild.Database = m_oDatabase
            oChild.UseWriteOnlyTableQueries = m_bUseWriteOnlyTableQueries

            On Error Resume Next    'Ignore missing parent key error
            strIndex = ""
            ' Errors from a missing parent key column are suppressed, leaving strIndex empty,
            ' which becomes -1 below as in OpenChild. Error trapping is off again before the CInt,
            ' so a non-numeric key raises.
            strIndex = Value(strIndexedParentKeyName)
            On Error GoTo 0

            If Len(strIndex) > 0 Then
                ' CInt rounds fractional text to the nearest integer, with halves going to even,
                ' e.g. "2.5" gives 2. The result is stored back as text and converted again below.
                strIndex = CInt(strIndex)
            Else
                strIndex = CInt(-1)
            End If

            oChild.RecordSet = oRecordset.IndexedOpenChildRecordset(CInt(strIndex))

            CreateFromIndexedRecordset = oChild

        End Function

        Private Function IsColumnMissingError() As Boolean
            Dim code As Integer

            ' Only the low 16 bits are compared, so a wrapped error number matches too, e.g.
            ' &H800A0CC1 And &HFFFF = &H0CC1 = 3265. This must be called while Err still holds the
            ' error, that is, inside a handler before Resume.
            code = Err.Number And &HFFFF
            If code = 3265 OrElse code = 4054 Then
                Return True
            Else
                Return False
            End If
        End Function

        '
        ' Public functions and properties
        '
        Public Sub SetRecordsetTable(ByVal strTableName As String)
            m_oRecordset.Table = strTableName
        End Sub

        Public Function OpenAllChildren( _
                  ByRef oTableMap As Schema.TableMap, _
                  ByRef oTranslator As Translator) As DaoTable

            Dim strSelect As String
            Dim strFrom As String
            Dim strQuery As String
            Dim strWhere As String
            Dim strOrderBy As String
            Dim strTableName As String

            strSelect = String.Empty
            strFrom = String.Empty
            strQuery = String.Empty
            strWhere = String.Empty
            strOrderBy = String.Empty

            strTableName = oTableMap.Name

            ' Get the join and ordering conditions for all the tables in the SELECT clause.
            ' NOTE: As all columns are bieng selected, the column data members of
            '         strSelect and strOrderBy are zero length strings
            GetOrderedQueryForAllChildren(oTableMap, strSelect, strFrom, strWhere, strOrderBy)

            ' We have already taken the primary table columns so select all of them.
            strQuery = "SELECT " & strTableName & ".*"


            ' Add the parent key columns with their marked object information.
            If strSelect <> "" Then
                ' Extra sort columns gathered by BuildParentQuery follow the table's own columns.
                strQuery = strQuery & ", " & strSelect
            End If

            ' Then, append the join condition.
            strQuery = strQuery & " FROM " & strFrom

            ' Now add the selection condition
            If (strWhere = "") Then
                ' Secondary table join condition(s)
                If m_bUseWriteOnlyTableQueries Then
                    ' With no marked-object filter, the batch conditions start the WHERE clause,
                    ' hence bAddWhere False. When a filter exists it is used alone and no batch
                    ' condition is added.
                    strQuery = strQuery & m_oEngine.AddBatchWhere(False, oTableMap, _
                                         ImportExportEngine.tagSourceOrDest.eDestTable, "", Nothing, Nothing)
                Else
                    strQuery = strQuery & m_oEngine.AddBatchWhere(False, oTableMap, _
                                         ImportExportEngine.tagSourceOrDest.eSourceTable, "", Nothing, Nothing)
                End If

            Else
                'Secondary table join condition(s)
                strQuery = strQuery & " WHERE " & strWhere
            End If

            If strOrderBy <> "" Then
                ' This shouldn't happen for our top level parent with marked objects
                ' but it can in other cases.
                strQuery = strQuery & " ORDER BY " & strOrderBy
            End If

            ' Because a query is passed, OpenChild adds no batch conditions of its own and opens
            ' with OpenRecordset, even for buffered or write-only tables.
            OpenAllChildren = OpenChild( _
                            oTableMap, _
                            strQuery, _
                            Nothing, _
                            String.Empty, _
                            String.Empty)

            ' Setting the translator after opening makes IsEOF stop at the first row of the next
            ' parent.
            OpenAllChildren.Translator = oTranslator

        End Function

        Public Overrides Function SupportsJoins() As Boolean
            Return m_oDatabase.SupportsJoins
        End Function

        Public Overrides ReadOnly Property DBVersion() As Integer
            Get
                Return m_oDatabase.SchemaVersion(m_oTableMap.Name)
            End Get
        End Property

        Public Overrides Property Bookmark() As KdoBookmark
            Get
                Return m_oRecordset.Bookmark
            End Get

            Set(ByVal Value As KdoBookmark)
                m_oRecordset.Bookmark = Value
            End Set
        End Property

        '
        ' Private functions
        '

        ' Build the where clauses for all parent query columns with marked parents.
        ' In addition, also add parent key columns to be defined as outer join with
        ' its parent table.
        '
        Private Sub BuildParentQuery(ByRef oTableMap As Schema.TableMap, _
                                     ByRef strSelect As String, _
                                     ByRef strJoin As String, _
                                     ByRef strWhere As String, _
                                     ByRef strOrderBy As String)
            Dim oParentKey As Schema.ColumnMap
            Dim oParentTable As Schema.TableMap

            Dim strPrimaryOrderBy As String
            Dim strParentTable As String
            Dim strMarkedRows As String = String.Empty
            Dim oMarkedRowsCollection As Dictionary(Of String, String)
            Dim strMarkedRow As String
            Dim strFullColumnName As String

            Dim strPrimaryKey As String
            ' Obtain all selected objects with this function.
            If (oTableMap.ParentQueryColumns.Count = 0) And m_oEngine.MarkedObjects _
                            And Len(oTableMap.PrimaryKey) > 0 Then

                ' The marked-object filter is only added for a table with no parent query columns.
                ' In the recursion that is the topmost ancestor reached, so marking restricts the
                ' whole joined chain. Marked values are joined unquoted, e.g. 3, 7 and 12 give
                ' "T.PK IN (3,7,12)". With no marked rows there is no filter, but the primary key
                ' ordering is still prepended.
                strFullColumnName = oTableMap.Name & "." & oTableMap.PrimaryKey
                oMarkedRowsCollection = m_oEngine.GetMarkedRows(oTableMap)

                ' The dictionary's values, not its keys, form the IN list.
                For Each strMarkedRow In oMarkedRowsCollection.Values
                    If strMarkedRows <> "" Then
                        strMarkedRows = strMarkedRows & ","
                    End If

                    strMarkedRows = strMarkedRows & strMarkedRow
                Next

                If strMarkedRows <> "" Then
                    If strWhere <> "" Then
                        strWhere = strWhere & " AND "
                    End If

                    strWhere = strWhere & strFullColumnName & " IN (" & strMarkedRows _
                                             & ")"
                End If

                If strOrderBy <> "" Then
                    strOrderBy = ", " & strOrderBy
                End If

                strOrderBy = strFullColumnName & strOrderBy
            Else
                ' The primary-key-only ordering is also put at the front of the SELECT list, so
                ' the sort columns of every table in the chain come back with each row. For a
                ' table with OrderByColumns this term is empty and nothing is added.
                strPrimaryOrderBy = BuildOrderBy(oTableMap, True)
                If Len(strPrimaryOrderBy) Then
                    If strSelect <> "" Then
                        strSelect = ", " & strSelect
                    End If

                    strSelect = strPrimaryOrderBy & strSelect
                End If

                strPrimaryOrderBy = BuildOrderBy(oTableMap, False)
                If strOrderBy <> "" Then
                    strOrderBy = ", " & strOrderBy
                End If

                strOrderBy = strPrimaryOrderBy & strOrderBy

                ' Each parent key wraps the join built so far, e.g. "( T LEFT OUTER JOIN P ON
                ' P.PID = T.PID ) ". The recursive call then prepends the parent's own order
                ' terms, so ancestor columns sort ahead of this table's columns. IsEOF relies on
                ' that ordering to find where one parent's children end.
                For Each oParentKey In oTableMap.ParentQueryColumns()
                    strParentTable = oParentKey.ParentKeyTable
                    oParentTable = m_oEngine.TableMapCollection(strParentTable)
                    strPrimaryKey = oParentTable.PrimaryKey

                    ' Add join condition control by parent key (foreign key)
                    strJoin = "( " & strJoin & " LEFT OUTER JOIN " & strParentTable & _
                        " ON " & strParentTable & "." & strPrimaryKey & " = " & _
                        oTableMap.Name & "." & oParentKey.Name & " ) "

                    ' Recursively search its parent table and get the join conditions.
                    BuildParentQuery(oParentTable, strSelect, strJoin, strWhere, strOrderBy)

                Next
            End If
        End Sub

        ' There are some tables that should always have some form of ordering.  For
        ' the following tables, we add any ordering that has not been obtained by
        ' the scrolling table's subjectivity and add the primary key.  These
        ' tables are recorded here.
        '
        '   BatchDef_DocDef, ReleaseSetup, ReleaseLink, Global, IndexZone, IndexZoneSetup
        '   IndexRegZone, IndexRegZoneSetup, PDFProperty, FolderCreationRule, CustomProperty,
        '
        Private Sub GetOrderedQueryForAllChildren(ByRef oTableMap As Schema.TableMap, ByRef strSelect As String, ByRef strJoin As String, ByRef strWhere As String, ByRef strOrderBy As String)
            ' The join starts as the table alone and is then wrapped by BuildParentQuery.
            ' strSelect is not reset here, so callers pass it empty.
            strJoin = oTableMap.Name
            strWhere = ""
            strOrderBy = ""

            BuildParentQuery(oTableMap, strSelect, strJoin, strWhere, strOrderBy)

            ' These tables replace the generated select, order and join with fixed ones, and
            ' return no extra columns.
            Select Case oTableMap.Name
                Case "CustomProperty"
                    strSelect = ""
                    'Make sure that it returns CustomPropertyID in order.
                    ' SQL server 3.0 but not 4.0 returns in addition to these fields
                    strOrderBy = "BatchDef_DocDef.BatchDefID, " _
                                    & "BatchDef_DocDef.DocDefID, " _
                                    & "ReleaseSetup.OrderNumber, " _
                                    & "ReleaseSetup.RelSetupID, " _
                                    & "CustomProperty.Name"

                    strJoin = "( " & oTableMap.Name & " LEFT OUTER JOIN ReleaseSetup " _
                                   & "ON ReleaseSetup.RelSetupID = CustomProperty.RelSetupID ) " _
                                   & "LEFT OUTER JOIN BatchDef_DocDef " _
                                   & "ON BatchDef_DocDef.DocDefID = ReleaseSetup.DocDefID " _
                                   & "AND BatchDef_DocDef.BatchDefID = ReleaseSetup.BatchDefID "
                    ' The fixed join does not contain BatchDef, so WHERE terms naming it are moved
                    ' to ReleaseSetup, e.g. "BatchDef.BatchDefID" becomes
                    ' "ReleaseSetup.BatchDefID". BatchDef_DocDef terms are untouched, since they
                    ' contain no "BatchDef.".
                    strWhere = Replace(strWhere, "BatchDef.", "ReleaseSetup.")
                Case "ReleaseLink"
                    strSelect = ""
                    'Make sure that it returns Source and SourceType order in order.
                    ' SQL server 3.0 but not 4.0 returns in addition to these fields
                    ' parent fields:
                    '   BatchDef_DocDef.BatchDefID
                    '   BatchDef_DocDef.DocDefID
                    '   ReleaseSetup.OrderNumber
                    '   ReleaseSetup.RelSetupID
                    ' these are suppressed in order to avoid changing ordering of records returned
                    ' to end of import queries invalidating the end of ID ranges optimization
                    ' and messing with diagnosing problems with end of import queries.
                    strOrderBy = "BatchDef_DocDef.BatchDefID, " _
                                    & "BatchDef_DocDef.DocDefID, " _
                                    & "ReleaseSetup.OrderNumber, " _
                                    & "ReleaseSetup.RelSetupID, " _
                                    & "ReleaseLink.Source, " _
                                    & "ReleaseLink.SourceType"

                    strJoin = "( " & oTableMap.Name & " LEFT OUTER JOIN ReleaseSetup " _
                                   & "ON ReleaseSetup.RelSetupID = ReleaseLink.RelSetupID ) " _
                                   & "LEFT OUTER JOIN BatchDef_DocDef " _
                                   & "ON BatchDef_DocDef.DocDefID = ReleaseSetup.DocDefID " _
                                   & "AND BatchDef_DocDef.BatchDefID = ReleaseSetup.BatchDefID"
                    strWhere = Replace(strWhere, "BatchDef.", "ReleaseSetup.")
                Case "ReleaseSetup"
                    strSelect = ""
                    strOrderBy = "BatchDef_DocDef.BatchDefID, " _
                                    & "BatchDef_DocDef.DocDefID, " _
                                    & "ReleaseSetup.OrderNumber, " _
                                    & "ReleaseSetup.RelSetupID"

                    strJoin = "( " & oTableMap.Name & " LEFT OUTER JOIN BatchDef_DocDef " _
                                   & "ON BatchDef_DocDef.DocDefID = ReleaseSetup.DocDefID " _
                                   & "AND BatchDef_DocDef.BatchDefID = " _
                                   & "ReleaseSetup.BatchDefID)"
                    strWhere = Replace(strWhere, "BatchDef.", "ReleaseSetup.")
                Case "PDFProperty"
                    strSelect = ""
                    strOrderBy = "PDFProperty.BatchDefID, " _
                                    & "PDFProperty.DocDefID, " _
                                    & "PDFProperty.PDFPropertyID"
                    strJoin = oTableMap.Name
                Case "FolderCreationRule" ' 1034082: New Folder creation rules
                    strSelect = ""
                    strOrderBy = "FolderCreationRule.BatchDefID, " _
                                    & "FolderCreationRule.BatchDefFolderDefID, " _
                                    & "FolderCreationRule.RuleID"
                    strJoin = oTableMap.Name
                Case Else
            End Select
        End Sub

        '
        ' Return the sort order for a table.  In addition to specified
        ' sort order we may want to force PrimaryKey ordering
        ' to make retrieval order deterministic (if PrimaryKeysOnly false).
        ' or to keep the StatisticsID's of marked child objects the same
        ' when importing marked objects from 1.5 customers. (if PrimaryKeysOnly true)
        '
        Private Function BuildOrderBy(ByRef oTableMap As Schema.TableMap, ByRef bPrimaryKeysOnly As Boolean) As String
            Dim oOrderColumn As Schema.ColumnMap
            Dim strOrderBy As String

            ' Breaking batches into documents should work for the case where
            ' we use marked objects.  However SequenceOrder isn't perfect for
            ' that application and will sort the documents within the batch
            ' differently that if we just get the batches, then find the documents.
            ' This is due to possible duplicate sequence order numbers.

            strOrderBy = ""
            Select Case oTableMap.Name
                ' BatchDef_DocDef and BatchStatistics get their fixed terms whatever
                ' bPrimaryKeysOnly says, so these terms also land in the SELECT list.
                Case "BatchDef_DocDef"
                    AddOrderByTerm(strOrderBy, oTableMap.Name, "BatchDefID")
                    AddOrderByTerm(strOrderBy, oTableMap.Name, "DocDefID")
                Case "BatchStatistics"
                    'This special case is to deal with marked objects in a way
                    'that works with version 1.5 code in the OCX.  The problem
                    ' is that the 1.5 OCX code used the StatisticsID to write
                    ' from the Exchange Sets file.  Therefore, it is really
                    ' important that all the StatisticsID's of the selected
                    ' objects be the same after import as they were before.
                    ' Selecting other objects after a marked object import
                    ' (which is necessary to select an instance) only messes
                    ' with the StatisticsID ordering if the new object is 
                    ' placed between two selected object that are not adjacent.
                    'The issue is that sorting on StatisticsID's and putting
                    'in the new row will change the relative ordering of old
                    'rows causing a problem when trying to compare StatisticsID's
                    'with instance 1 to instance 2 (rev 1).  (kfxExchangeID code)
                    'To get the same StatisticsID order as the source database
                    'we should only sort on the StatisticsID's of the marked
                    'objects.  If the set of absolute values of StatisticsID's
                    ' was not the same in the destination database as the source
                    ' database then creating the portrait would not work.
                    AddOrderByTerm(strOrderBy, oTableMap.Name, "StatisticsID")
                Case Else
                    ' With OrderByColumns, primary-keys-only mode returns nothing. Without them,
                    ' the primary key is used in both modes. A table with neither gets no
                    ' ordering.
                    If oTableMap.OrderByColumns.Count() > 0 Then
                        If Not bPrimaryKeysOnly Then
                            For Each oOrderColumn In oTableMap.OrderByColumns()
                                AddOrderByTerm(strOrderBy, oTableMap.Name, oOrderColumn.Name)
                            Next
                        End If
                    ElseIf oTableMap.PrimaryKey <> "" Then
                        AddOrderByTerm(strOrderBy, oTableMap.Name, oTableMap.PrimaryKey)
                    End If
            End Select

            ' This handles the cases where the primary key must be specified
            ' to get a repeatible order for the parent query for all children.
            If Not bPrimaryKeysOnly Then
                Select Case oTableMap.Name
                    ' For IndexZone and IndexRegZone, the primary key is appended after the
                    ' table's own order columns as a tiebreaker.
                    Case "IndexZone", "IndexRegZone"
                        AddOrderByTerm(strOrderBy, oTableMap.Name, oTableMap.PrimaryKey)


                    Case Else
                End Select
            End If
            Return strOrderBy
        End Function

        ''' <summary>
        ''' For example, starting from "", adding ("T", "A") gives "T.A", and then adding ("T", "B")
        ''' gives "T.A, T.B".
        ''' </summary>
        Private Sub AddOrderByTerm(ByRef strOrderBy As String, ByRef strTable As String, ByRef strCol As String)
            ' Add new column name to OrderBy then combine 2 strings.
            If strOrderBy <> "" Then
                strOrderBy = strOrderBy & ", "
            End If

            strOrderBy = strOrderBy & strTable & "." & strCol
        End Sub

        '
        ' Use CASE KFX_DESC_TYPE instead of IF KFX_DESC both here and in ocxdmi.cpp
        '
        Private Function KfxDataTypeIsString(ByRef oType As KfxDataType) As Boolean
            ' Only the types listed here accept an empty string as is in SetColumnValue. Every
            ' other type is stored as null or as its default when empty.
            Select Case oType
                Case KfxDataType.eOleObject _
                        , KfxDataType.ePicture _
                        , KfxDataType.eCustom _
                        , KfxDataType.eText _
                        , KfxDataType.eTextSmall _
                        , KfxDataType.eStatusChar _
                        , KfxDataType.eAcisRefChar
                    Return True
                Case Else
                    Return False
            End Select
        End Function

        '
        ' This table needs its acisID extracted.
        ' If ACIS is disabled then editing will be handled by ImportAcisIDTan
        '  object which is disabled.
        ' If primary key disabled, or the we are editing a singleton database
        ' record, then acisIDs do not appy.
        ' If the acisID is zero then the table did not exist in verion 1.6 which
        ' can can have ACIS read in.

        '
        ' This functions should cache the mapping, but this is more simple to
        ' code and it at least does not allow us to read a zero and not try
        ' to get the real ACISID when we otherwise should.
        '
        Private Function CheckAcisIdMapCache() As Boolean
            Dim bHasMap As Boolean = False

            ' If Acis IDs are disabled then do not try to import them.
            If Not m_oEngine.SaveAcisIdMap Then
                ' No lookup is made when ACIS maps are not saved, when the table has no primary
                ' key, or when it is DatabaseVars; these cases return True straight away.
                bHasMap = True

                ' Singleton tables need no ACIS mapping. (Database vars)
            ElseIf m_oTableMap.PrimaryKey = "" Then
                bHasMap = True

                ' We do not need to Acisify the primary key of a singleton table.
                ' This table has no primary key, no AcisID or a database manager
                ' handled AcisID.
            ElseIf m_oTableMap.Name = "DatabaseVars" Then
                bHasMap = True
            Else
                Dim acisIDCollection As AcisMapInfoCollection = m_oEngine.Translator.AcisIdMapCollection()
                If Not acisIDCollection Is Nothing Then
                    Dim oCurrentIDMap As AcisIdMapInfo = Nothing
                    For Each oCurrentIDMap In acisIDCollection
                        ' A map entry counts only when table, primary key column and NewID all
                        ' match the current row's key. CDbl raises if the key is empty or not
                        ' numeric.
                        If (oCurrentIDMap.TableName = m_oTableMap.Name And oCurrentIDMap.ColumnName = m_oTableMap.PrimaryKey And oCurrentIDMap.NewID = CDbl(Value(m_oTableMap.PrimaryKey))) Then
                            bHasMap = True
                            Exit For
                        End If
                    Next
                End If
            End If

            Return bHasMap
        End Function
    End Class
End Namespace
