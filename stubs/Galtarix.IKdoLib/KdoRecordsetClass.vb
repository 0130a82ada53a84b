' Stand-in for the native IKdoLib KdoRecordset: the rows a SELECT of the data layer's XML engine returned, with navigation and edits written back through SQL.
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Text.RegularExpressions
Imports Galtarix.IObroVia

<ComVisible(True), ProgId("IKdoLib.KdoRecordset"), ClassInterface(ClassInterfaceType.None)>
Public Class KdoRecordsetClass
    Implements KdoRecordset

    Private Enum EditMode
        None
        Edit
        AddNew
    End Enum

    Private m_oDatabase As KdoDatabaseClass
    Private m_strTable As String
    Private ReadOnly m_oColumns As New List(Of String)
    Private ReadOnly m_oRows As New List(Of Object())
    Private m_nPosition As Integer
    Private m_eMode As EditMode = EditMode.None
    Private m_oBuffer As Object()
    ' An indexed recordset: the row ID, the parent ID and the order columns; a recordset opened
    ' from it (its children, or one ID) shares its rows and keeps it in m_oIndexed.
    Private m_strIDField As String
    Private m_strPIDField As String
    Private m_strOrderField As String = ""
    Private m_oIndexed As KdoRecordsetClass
    ' The values a new row takes: the "column = value" terms of the SELECT, or the parent of a child recordset.
    Private ReadOnly m_oNewRowValues As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    ' The auto-number key that AddNew took for the new row.
    Private m_nNewKey As Integer

    Public Sub New()
    End Sub

    Friend Sub New(ByVal oDatabase As KdoDatabaseClass, ByVal oReader As IDorvolinDataReader, ByVal strTable As String, Optional ByVal strSQL As String = "")
        m_oDatabase = oDatabase
        m_strTable = strTable
        Load(oReader)
        Dim oWhere As Match = Regex.Match(strSQL, "\bWHERE\s+(.*?)(\s+ORDER\s+BY\b.*)?$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If oWhere.Success Then
            For Each oTerm As Match In Regex.Matches(oWhere.Groups(1).Value, "(\w+)\s*=\s*('(?:[^']|'')*'|-?\d+)")
                Dim strValue As String = oTerm.Groups(2).Value
                m_oNewRowValues(oTerm.Groups(1).Value) = If(strValue.StartsWith("'"), CObj(strValue.Substring(1, strValue.Length - 2).Replace("''", "'")), CObj(CInt(strValue)))
            Next
        End If
    End Sub

    ''' <summary>A recordset over some rows of an indexed recordset, sharing them.</summary>
    Private Sub New(ByVal oIndexed As KdoRecordsetClass, ByVal oRows As IEnumerable(Of Object()))
        m_oDatabase = oIndexed.m_oDatabase
        m_strTable = oIndexed.m_strTable
        m_oColumns.AddRange(oIndexed.m_oColumns)
        m_oRows.AddRange(oRows)
        m_strIDField = oIndexed.m_strIDField
        m_strPIDField = oIndexed.m_strPIDField
        m_strOrderField = oIndexed.m_strOrderField
        m_oIndexed = oIndexed
        For Each oTerm As KeyValuePair(Of String, Object) In oIndexed.m_oNewRowValues
            m_oNewRowValues(oTerm.Key) = oTerm.Value
        Next
    End Sub

    ''' <summary>The table a single-table SELECT reads.</summary>
    Friend Shared Function TableOf(ByVal strSQL As String) As String
        Dim oMatch As Match = Regex.Match(strSQL, "\bFROM\s+\[?(\w+)\]?", RegexOptions.IgnoreCase)
        Return If(oMatch.Success, oMatch.Groups(1).Value, "")
    End Function

    Private Sub Load(ByVal oReader As IDorvolinDataReader)
        For nField As Integer = 0 To oReader.GetFieldCount() - 1
            m_oColumns.Add(oReader.GetFieldName(nField))
        Next
        While Not oReader.IsEOF()
            Dim oRow(m_oColumns.Count - 1) As Object
            For nField As Integer = 0 To m_oColumns.Count - 1
                oRow(nField) = oReader.GetFieldValue(nField)
            Next
            m_oRows.Add(oRow)
            oReader.MoveNextRow()
        End While
        oReader.CloseReader()
        m_nPosition = 0
    End Sub

    Friend ReadOnly Property FieldName(ByVal nField As Integer) As String
        Get
            Return m_oColumns(nField)
        End Get
    End Property

    Private Function ColumnIndex(ByVal varField As Object) As Integer
        If TypeOf varField Is String Then
            Dim nIndex As Integer = m_oColumns.FindIndex(Function(c) String.Compare(c, CStr(varField), True) = 0)
            If nIndex < 0 Then Throw New ArgumentException("No field " & CStr(varField) & " in the recordset.")
            Return nIndex
        End If
        Return CInt(varField)
    End Function

    Private ReadOnly Property SchemaTable As KfxTableClass
        Get
            Dim oTable As KfxTableClass = DirectCast(KfxSchemaClass.Default.Table(m_strTable), KfxTableClass)
            If oTable Is Nothing Then Throw New InvalidOperationException("The recordset does not read a table of the schema.")
            Return oTable
        End Get
    End Property

#Region "Navigation"
    Public ReadOnly Property BOF As Boolean Implements IKdoRecordset.BOF
        Get
            Return m_oRows.Count = 0 OrElse m_nPosition < 0
        End Get
    End Property

    Public ReadOnly Property EOF As Boolean Implements IKdoRecordset.EOF
        Get
            Return m_nPosition >= m_oRows.Count
        End Get
    End Property

    Public Sub MoveFirst() Implements IKdoRecordset.MoveFirst
        m_nPosition = 0
    End Sub

    Public Sub MoveLast() Implements IKdoRecordset.MoveLast
        m_nPosition = Math.Max(m_oRows.Count - 1, 0)
    End Sub

    Public Sub MoveNext() Implements IKdoRecordset.MoveNext
        If m_nPosition < m_oRows.Count Then m_nPosition += 1
    End Sub

    Public Sub MovePrevious() Implements IKdoRecordset.MovePrevious
        If m_nPosition >= 0 Then m_nPosition -= 1
    End Sub

    Public ReadOnly Property RowCount As Integer Implements IKdoRecordset.RowCount
        Get
            Return m_oRows.Count
        End Get
    End Property

    Public ReadOnly Property FieldCount As Integer Implements IKdoRecordset.FieldCount
        Get
            Return m_oColumns.Count
        End Get
    End Property

    Public Property Bookmark As KdoBookmark Implements IKdoRecordset.Bookmark
        Get
            Return New KdoBookmarkClass(m_nPosition)
        End Get
        Set(ByVal value As KdoBookmark)
            m_nPosition = value.Position
        End Set
    End Property

    Public Property Table As String Implements IKdoRecordset.Table
        Get
            Return m_strTable
        End Get
        Set(ByVal value As String)
            m_strTable = value
        End Set
    End Property
#End Region

#Region "Field values"
    Private ReadOnly Property CurrentRow As Object()
        Get
            If m_eMode <> EditMode.None Then Return m_oBuffer
            If BOF OrElse EOF Then Throw New InvalidOperationException("There is no current row.")
            Return m_oRows(m_nPosition)
        End Get
    End Property

    Public Property FieldValue(ByVal varField As Object) As Object Implements IKdoRecordset.FieldValue
        Get
            Return CurrentRow(ColumnIndex(varField))
        End Get
        Set(ByVal value As Object)
            ' Setting a field of the current row starts its edit, as the engine's recordset does.
            If m_eMode = EditMode.None Then Edit()
            ' An empty string in a field of another type is no value.
            Dim oField As KfxField = If(SchemaTable Is Nothing, Nothing, SchemaTable.Field(m_oColumns(ColumnIndex(varField))))
            If "".Equals(value) AndAlso oField IsNot Nothing AndAlso oField.DataType <> KfxDataType.kdtString Then value = Nothing
            m_oBuffer(ColumnIndex(varField)) = If(value, DBNull.Value)
        End Set
    End Property

    Public ReadOnly Property FieldValueString(ByVal varField As Object) As String Implements IKdoRecordset.FieldValueString
        Get
            Dim oValue As Object = FieldValue(varField)
            Return If(IsDBNull(oValue), "", CStr(oValue))
        End Get
    End Property

    Public ReadOnly Property FieldValueShort(ByVal varField As Object) As Short Implements IKdoRecordset.FieldValueShort
        Get
            Dim oValue As Object = FieldValue(varField)
            Return If(IsDBNull(oValue), 0S, CShort(oValue))
        End Get
    End Property

    Public ReadOnly Property FieldValueLong(ByVal varField As Object) As Integer Implements IKdoRecordset.FieldValueLong
        Get
            Dim oValue As Object = FieldValue(varField)
            Return If(IsDBNull(oValue), 0, CInt(oValue))
        End Get
    End Property
#End Region

#Region "Edits"
    Public Sub Edit() Implements IKdoRecordset.Edit
        m_oBuffer = DirectCast(CurrentRow.Clone(), Object())
        m_eMode = EditMode.Edit
    End Sub

    ''' <summary>A new row of the table, with the schema defaults and the next free auto-number key.</summary>
    Public Sub AddNew() Implements IKdoRecordset.AddNew
        Dim oTable As KfxTableClass = SchemaTable
        ReDim m_oBuffer(m_oColumns.Count - 1)
        For nIndex As Integer = 0 To m_oColumns.Count - 1
            Dim oField As KfxFieldClass = DirectCast(oTable.Field(m_oColumns(nIndex)), KfxFieldClass)
            m_oBuffer(nIndex) = If(oField Is Nothing, DBNull.Value, oField.DefaultValue)
            If oField IsNot Nothing AndAlso oField.IsAutoNumber Then
                m_nNewKey = NextKey(oField.Name)
                m_oBuffer(nIndex) = m_nNewKey
            End If
            If m_oNewRowValues.ContainsKey(m_oColumns(nIndex)) Then m_oBuffer(nIndex) = m_oNewRowValues(m_oColumns(nIndex))
        Next
        ' A new row of an indexed recordset comes last among the children of its parent.
        If m_strPIDField IsNot Nothing AndAlso m_strOrderField <> "" Then
            m_oBuffer(ColumnIndex(m_strOrderField)) = ChildRows(ParentOf(m_oBuffer)).Count + 1
        End If
        m_eMode = EditMode.AddNew
    End Sub

    Private Function NextKey(ByVal strField As String) As Integer
        Using m_oDatabase.Hold()
            Dim nMax As Integer = MaxKey(strField)
            ' A batch takes the catalog's next batch ID, which 049's procedures and the support IDs also take and set;
            ' the ID is taken at once, so that a batch that another process enters meanwhile takes the next.
            If String.Equals(m_strTable, "BatchCatalog", StringComparison.OrdinalIgnoreCase) Then
                Dim oNext As IDorvolinDataReader = m_oDatabase.Connection.GetDataReader("SELECT NextExternalBatchID FROM KGlobal")
                If Not oNext.IsEOF() Then nMax = Math.Max(nMax, CInt(oNext.GetFieldValue(0)) - 1)
                m_oDatabase.Execute("UPDATE KGlobal SET NextExternalBatchID = " & (nMax + 2), False)
            End If
            Return nMax + 1
        End Using
    End Function

    ''' <summary>The highest value of a key column of the table, 0 while it has no rows.</summary>
    Private Function MaxKey(ByVal strField As String) As Integer
        Dim nMax As Integer = 0
        Dim oReader As IDorvolinDataReader = m_oDatabase.Connection.GetDataReader("SELECT " & strField & " FROM " & m_strTable)
        While Not oReader.IsEOF()
            If Not IsDBNull(oReader.GetFieldValue(0)) Then nMax = Math.Max(nMax, CInt(oReader.GetFieldValue(0)))
            oReader.MoveNextRow()
        End While
        Return nMax
    End Function

    Public Sub CancelUpdate() Implements IKdoRecordset.CancelUpdate
        m_eMode = EditMode.None
        m_oBuffer = Nothing
    End Sub

    ''' <summary>Writes the edited or new row to the table: INSERT with every column, or UPDATE by primary key.</summary>
    Public Sub Update() Implements IKdoRecordset.Update
        Dim oTable As KfxTableClass = SchemaTable
        Dim oConnection = m_oDatabase.Connection
        Dim oSQL As New StringBuilder()
        If m_eMode = EditMode.AddNew Then
            Dim oNames As New List(Of String)
            Dim oValues As New List(Of String)
            Using m_oDatabase.Hold()
                For Each oField As KfxFieldClass In oTable.Fields
                    Dim nIndex As Integer = m_oColumns.FindIndex(Function(c) String.Compare(c, oField.Name, True) = 0)
                    ' The key that AddNew took is taken anew, under the same hold as the insert, when another
                    ' process or recordset has entered a row with it since.
                    If oField.IsAutoNumber AndAlso nIndex >= 0 AndAlso Object.Equals(m_oBuffer(nIndex), m_nNewKey) AndAlso MaxKey(oField.Name) >= m_nNewKey Then m_oBuffer(nIndex) = NextKey(oField.Name)
                    oNames.Add(oField.Name)
                    oValues.Add(KdoEngine.FormatLiteral(oConnection, If(nIndex >= 0, m_oBuffer(nIndex), oField.DefaultValue)))
                Next
                oSQL.AppendFormat("INSERT INTO {0} ({1}) VALUES ({2})", m_strTable, String.Join(", ", oNames.ToArray()), String.Join(", ", oValues.ToArray()))
                m_oDatabase.Execute(oSQL.ToString(), False)
            End Using
            m_oRows.Add(m_oBuffer)
            If m_oIndexed IsNot Nothing Then m_oIndexed.m_oRows.Add(m_oBuffer)
            m_nPosition = m_oRows.Count - 1
        ElseIf m_eMode = EditMode.Edit Then
            Dim oSet As New List(Of String)
            For nIndex As Integer = 0 To m_oColumns.Count - 1
                If Not Object.Equals(m_oBuffer(nIndex), m_oRows(m_nPosition)(nIndex)) Then
                    oSet.Add(m_oColumns(nIndex) & " = " & KdoEngine.FormatLiteral(oConnection, m_oBuffer(nIndex)))
                End If
            Next
            If oSet.Count > 0 Then
                oSQL.AppendFormat("UPDATE {0} SET {1}{2}", m_strTable, String.Join(", ", oSet.ToArray()), KeyWhere(oTable, m_oRows(m_nPosition)))
                m_oDatabase.Execute(oSQL.ToString(), False)
            End If
            ' The row is changed in place, so the recordsets that share it see the change.
            Array.Copy(m_oBuffer, m_oRows(m_nPosition), m_oBuffer.Length)
        Else
            ' Nothing is pending: a Delete is written at once.
            Return
        End If
        m_eMode = EditMode.None
        m_oBuffer = Nothing
    End Sub

    ''' <summary>Deletes the current row from the table by its primary key.</summary>
    Public Sub Delete() Implements IKdoRecordset.Delete
        Dim oRow As Object() = CurrentRow
        m_oDatabase.Execute("DELETE FROM " & m_strTable & KeyWhere(SchemaTable, oRow), False)
        m_oRows.RemoveAt(m_nPosition)
        If m_oIndexed IsNot Nothing Then m_oIndexed.m_oRows.Remove(oRow)
    End Sub

    Private Function KeyWhere(ByVal oTable As KfxTableClass, ByVal oRow As Object()) As String
        Dim oTerms As New List(Of String)
        For Each oField As KfxFieldClass In oTable.KeyFields
            oTerms.Add(oField.Name & " = " & KdoEngine.FormatLiteral(m_oDatabase.Connection, oRow(ColumnIndex(oField.Name))))
        Next
        If oTerms.Count = 0 Then Throw New InvalidOperationException("The table " & m_strTable & " has no primary key.")
        Return " WHERE " & String.Join(" AND ", oTerms.ToArray())
    End Function

    Public Sub Close() Implements IKdoRecordset.Close
        m_oRows.Clear()
        m_eMode = EditMode.None
    End Sub
#End Region

#Region "Engine jobs the stand-in does not do"
    ''' <summary>Indexes the rows by their parent ID column; a Nothing parent counts as -1.</summary>
    Public Sub Index(ByVal bstrIDFieldName As String, ByVal bstrPIDFieldName As String, ByVal bstrOrderNumFieldName As String) Implements IKdoRecordset.Index
        m_strIDField = bstrIDFieldName
        m_strPIDField = bstrPIDFieldName
        m_strOrderField = If(bstrOrderNumFieldName, "")
    End Sub

    ''' <summary>Indexes a recordset of a table whose schema marks an indexed parent key.</summary>
    Friend Sub IndexBySchema()
        Dim oTable As KfxTableClass = DirectCast(KfxSchemaClass.Default.Table(m_strTable), KfxTableClass)
        If oTable Is Nothing Then Return
        Dim oParent As KfxFieldClass = oTable.Fields.Find(Function(f) f.Flag(KfxFieldFlag.kfieldIndexedParentKey))
        If oParent Is Nothing OrElse oTable.KeyFields.Count <> 1 Then Return
        Dim oOrder As KfxFieldClass = oTable.Fields.Find(Function(f) f.Flag(KfxFieldFlag.kfieldOrderBy))
        Index(oTable.KeyFields(0).Name, oParent.Name, If(oOrder Is Nothing, "", oOrder.Name))
    End Sub

    Private ReadOnly Property IndexedRows As KdoRecordsetClass
        Get
            If m_strPIDField Is Nothing Then Throw New InvalidOperationException("The recordset is not indexed.")
            Return If(m_oIndexed, Me)
        End Get
    End Property

    Private Function ParentOf(ByVal oRow As Object()) As Integer
        Dim oValue As Object = oRow(ColumnIndex(m_strPIDField))
        Return If(oValue Is Nothing OrElse IsDBNull(oValue), -1, CInt(oValue))
    End Function

    ''' <summary>The rows of the indexed recordset under a parent, in order.</summary>
    Private Function ChildRows(ByVal lParentID As Integer) As List(Of Object())
        Dim oRows As List(Of Object()) = IndexedRows.m_oRows.FindAll(Function(r) ParentOf(r) = lParentID)
        If m_strOrderField <> "" Then
            Dim nOrder As Integer = ColumnIndex(m_strOrderField)
            oRows.Sort(Function(a, b) If(IsDBNull(a(nOrder)), 0, CInt(a(nOrder))).CompareTo(If(IsDBNull(b(nOrder)), 0, CInt(b(nOrder)))))
        End If
        Return oRows
    End Function

    Public Function IndexedOpenChildRecordset(ByVal lParentID As Integer) As KdoRecordset Implements IKdoRecordset.IndexedOpenChildRecordset
        Dim oChildren As New KdoRecordsetClass(IndexedRows, ChildRows(lParentID))
        oChildren.m_oNewRowValues(m_strPIDField) = If(lParentID = -1, CObj(DBNull.Value), lParentID)
        Return oChildren
    End Function

    Public Function IndexedOpenRecursiveRecordset(ByVal lParentID As Integer) As KdoRecordset Implements IKdoRecordset.IndexedOpenRecursiveRecordset
        Throw KdoEngine.NotInStandIn("IndexedOpenRecursiveRecordset")
    End Function

    Public Function IndexedGetChildCount(ByVal lParentID As Integer) As Integer Implements IKdoRecordset.IndexedGetChildCount
        Return ChildRows(lParentID).Count
    End Function

    ''' <summary>
    ''' Makes the current row the child of lParentID at lOrderNumber (1 = first; 0 or past the end =
    ''' last) and renumbers the other children; the row's own change is written by Update.
    ''' </summary>
    Public Sub IndexedMoveChildTo(ByVal lParentID As Integer, ByVal lOrderNumber As Integer) Implements IKdoRecordset.IndexedMoveChildTo
        Dim oRow As Object() = If(m_eMode = EditMode.AddNew, Nothing, m_oRows(m_nPosition))
        Dim oSiblings As List(Of Object()) = ChildRows(lParentID)
        oSiblings.Remove(oRow)
        If lOrderNumber < 1 OrElse lOrderNumber > oSiblings.Count Then lOrderNumber = oSiblings.Count + 1
        oSiblings.Insert(lOrderNumber - 1, oRow)
        If oRow IsNot Nothing AndAlso ParentOf(oRow) <> lParentID Then Renumber(ChildRows(ParentOf(oRow)).FindAll(Function(r) r IsNot oRow))
        Renumber(oSiblings)
        If m_eMode = EditMode.None Then Edit()
        m_oBuffer(ColumnIndex(m_strPIDField)) = If(lParentID = -1, CObj(DBNull.Value), lParentID)
        If m_strOrderField <> "" Then m_oBuffer(ColumnIndex(m_strOrderField)) = lOrderNumber
    End Sub

    ' Writes 1, 2, ... into the order column of the rows; Nothing stands for the row being moved.
    Private Sub Renumber(ByVal oRows As List(Of Object()))
        If m_strOrderField = "" Then Return
        Dim nOrder As Integer = ColumnIndex(m_strOrderField)
        For n As Integer = 0 To oRows.Count - 1
            If oRows(n) Is Nothing OrElse Object.Equals(oRows(n)(nOrder), n + 1) Then Continue For
            oRows(n)(nOrder) = n + 1
            m_oDatabase.Execute("UPDATE " & m_strTable & " SET " & m_strOrderField & " = " & (n + 1) & KeyWhere(SchemaTable, oRows(n)), False)
        Next
    End Sub

    Public Function IndexedDeleteChildren(ByVal lParentID As Integer) As Integer Implements IKdoRecordset.IndexedDeleteChildren
        Dim oChildren As List(Of Object()) = ChildRows(lParentID)
        For Each oRow As Object() In oChildren
            m_oDatabase.Execute("DELETE FROM " & m_strTable & KeyWhere(SchemaTable, oRow), False)
            IndexedRows.m_oRows.Remove(oRow)
            m_oRows.Remove(oRow)
        Next
        Return oChildren.Count
    End Function

    Public Function IndexedOpenIDRecordset(ByVal lID As Integer) As KdoRecordset Implements IKdoRecordset.IndexedOpenIDRecordset
        Dim nID As Integer = ColumnIndex(m_strIDField)
        Return New KdoRecordsetClass(IndexedRows, IndexedRows.m_oRows.FindAll(Function(r) Not IsDBNull(r(nID)) AndAlso CInt(r(nID)) = lID))
    End Function

    Public Sub Paste(ByVal pRecordsetSource As KdoRecordset) Implements IKdoRecordset.Paste
        Throw KdoEngine.NotInStandIn("Paste")
    End Sub

    Public Sub RuntimeCopy(ByVal pRecordsetSource As KdoRecordset) Implements IKdoRecordset.RuntimeCopy
        Throw KdoEngine.NotInStandIn("RuntimeCopy")
    End Sub

    Public Sub SetKdoRecordset(ByRef pKdoRecordset As Object) Implements IKdoRecordset.SetKdoRecordset
        Throw KdoEngine.NotInStandIn("SetKdoRecordset")
    End Sub

    Public Property Blob(ByVal bstrField As String) As String Implements IKdoRecordset.Blob
        Get
            Throw KdoEngine.NotInStandIn("Blob")
        End Get
        Set(ByVal value As String)
            Throw KdoEngine.NotInStandIn("Blob")
        End Set
    End Property

    Public ReadOnly Property ParentIDFieldName As String Implements IKdoRecordset.ParentIDFieldName
        Get
            Return m_strPIDField
        End Get
    End Property
#End Region
End Class

''' <summary>A row position of a recordset.</summary>
Public Class KdoBookmarkClass
    Implements KdoBookmark

    Private ReadOnly m_nPosition As Integer

    Public Sub New(ByVal nPosition As Integer)
        m_nPosition = nPosition
    End Sub

    Public ReadOnly Property Position As Integer Implements KdoBookmark.Position
        Get
            Return m_nPosition
        End Get
    End Property
End Class
