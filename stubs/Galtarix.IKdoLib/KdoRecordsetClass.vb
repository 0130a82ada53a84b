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

    Public Sub New()
    End Sub

    Friend Sub New(ByVal oDatabase As KdoDatabaseClass, ByVal oReader As IDorvolinDataReader, ByVal strTable As String)
        m_oDatabase = oDatabase
        m_strTable = strTable
        Load(oReader)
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
            If m_eMode = EditMode.None Then Throw New InvalidOperationException("Call Edit or AddNew before setting a field value.")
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
            If oField IsNot Nothing AndAlso oField.IsAutoNumber Then m_oBuffer(nIndex) = NextKey(oField.Name)
        Next
        m_eMode = EditMode.AddNew
    End Sub

    Private Function NextKey(ByVal strField As String) As Integer
        Dim nMax As Integer = 0
        Dim oReader As IDorvolinDataReader = m_oDatabase.Connection.GetDataReader("SELECT " & strField & " FROM " & m_strTable)
        While Not oReader.IsEOF()
            If Not IsDBNull(oReader.GetFieldValue(0)) Then nMax = Math.Max(nMax, CInt(oReader.GetFieldValue(0)))
            oReader.MoveNextRow()
        End While
        Return nMax + 1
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
            For Each oField As KfxFieldClass In oTable.Fields
                Dim nIndex As Integer = m_oColumns.FindIndex(Function(c) String.Compare(c, oField.Name, True) = 0)
                oNames.Add(oField.Name)
                oValues.Add(KdoEngine.FormatLiteral(oConnection, If(nIndex >= 0, m_oBuffer(nIndex), oField.DefaultValue)))
            Next
            oSQL.AppendFormat("INSERT INTO {0} ({1}) VALUES ({2})", m_strTable, String.Join(", ", oNames.ToArray()), String.Join(", ", oValues.ToArray()))
            m_oDatabase.Execute(oSQL.ToString(), False)
            m_oRows.Add(m_oBuffer)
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
            m_oRows(m_nPosition) = m_oBuffer
        Else
            Throw New InvalidOperationException("Call Edit or AddNew before Update.")
        End If
        m_eMode = EditMode.None
        m_oBuffer = Nothing
    End Sub

    ''' <summary>Deletes the current row from the table by its primary key.</summary>
    Public Sub Delete() Implements IKdoRecordset.Delete
        Dim oRow As Object() = CurrentRow
        m_oDatabase.Execute("DELETE FROM " & m_strTable & KeyWhere(SchemaTable, oRow), False)
        m_oRows.RemoveAt(m_nPosition)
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
    Public Sub Index(ByVal bstrIDFieldName As String, ByVal bstrPIDFieldName As String, ByVal bstrOrderNumFieldName As String) Implements IKdoRecordset.Index
        Throw KdoEngine.NotInStandIn("Index")
    End Sub

    Public Function IndexedOpenChildRecordset(ByVal lParentID As Integer) As KdoRecordset Implements IKdoRecordset.IndexedOpenChildRecordset
        Throw KdoEngine.NotInStandIn("IndexedOpenChildRecordset")
    End Function

    Public Function IndexedOpenRecursiveRecordset(ByVal lParentID As Integer) As KdoRecordset Implements IKdoRecordset.IndexedOpenRecursiveRecordset
        Throw KdoEngine.NotInStandIn("IndexedOpenRecursiveRecordset")
    End Function

    Public Function IndexedGetChildCount(ByVal lParentID As Integer) As Integer Implements IKdoRecordset.IndexedGetChildCount
        Throw KdoEngine.NotInStandIn("IndexedGetChildCount")
    End Function

    Public Sub IndexedMoveChildTo(ByVal lParentID As Integer, ByVal lOrderNumber As Integer) Implements IKdoRecordset.IndexedMoveChildTo
        Throw KdoEngine.NotInStandIn("IndexedMoveChildTo")
    End Sub

    Public Function IndexedDeleteChildren(ByVal lParentID As Integer) As Integer Implements IKdoRecordset.IndexedDeleteChildren
        Throw KdoEngine.NotInStandIn("IndexedDeleteChildren")
    End Function

    Public Function IndexedOpenIDRecordset(ByVal lID As Integer) As KdoRecordset Implements IKdoRecordset.IndexedOpenIDRecordset
        Throw KdoEngine.NotInStandIn("IndexedOpenIDRecordset")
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
            Throw KdoEngine.NotInStandIn("ParentIDFieldName")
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
