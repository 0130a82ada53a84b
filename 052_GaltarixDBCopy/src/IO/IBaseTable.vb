Imports Galtarix.DBCopy.Schema
Imports Galtarix.IKdoLib

Namespace IO
''' <summary>
''' Abstract table used for both import and export. It supplies the dispose pattern, integer
''' accessors and OpenChild overloads, and leaves row access to subclasses.
''' </summary>
Friend MustInherit Class IBaseTable
   Implements IDisposable

#Region "IDisposable implementation"

   Private m_bDisposed As Boolean

   '// IBaseTable Dispose implementation
   Public Sub Dispose() Implements IDisposable.Dispose
      Dispose(True)
      GC.SuppressFinalize(Me)
   End Sub

   Protected Overridable Sub Dispose(ByVal disposing As Boolean)
      ' The flag makes Dispose run only once. DisposeManaged runs only on explicit disposal;
      ' DisposeUnmanaged runs either way.
      If (Not Me.m_bDisposed) Then
         If (disposing) Then
            'Call the Managed implementation
            DisposeManaged()
         End If
         DisposeUnmanaged()
         m_bDisposed = True
      End If
   End Sub

   ''' <summary>
   ''' Default property, so table("Name") yields the column's value as an Integer.
   ''' </summary>
   Default ReadOnly Property ValueInt(ByVal strName As String) As Integer
      Get
         Return ToInt(Value(strName))
      End Get
   End Property

   ReadOnly Property ColumnValueInt(ByVal oColumn As Schema.ColumnMap) As Integer
      Get
         Return ToInt(ColumnValue(oColumn))
      End Get
   End Property

   Protected Function ToInt(ByVal strValue As String) As Integer
      Dim iResult As Integer

      If (Integer.TryParse(strValue, iResult)) Then
         Return iResult
      Else
         ' Nothing in an Integer function is 0. Empty, non-numeric or out-of-range text therefore
         ' returns 0, the same as a stored "0".
         Return Nothing
      End If
   End Function

   Public MustOverride ReadOnly Property IsExternal() As Boolean
#End Region

   ' OrderNumber - Natural Order Number of this table
   Public MustOverride Property OrderNumber() As Integer

   Public MustOverride Property TableMap() As Galtarix.DBCopy.Schema.TableMap

   ' Value - ByName

   Public MustOverride Property Value(ByVal strName As String) As String

   ' ColumnValue - Returns the value of the specified variable as a string
   Public MustOverride Property ColumnValue(ByVal oColumn As Schema.ColumnMap) As String

   ' SetColumnValueNull - Sets the olwVar to Null
   '    Used for virtual address columns and virtual size columns
   '
   Public MustOverride Sub SetColumnValueNull(ByRef oColumn As Schema.ColumnMap)

   ' SetColumnValue - Sets the variable to the specified value depending on the variant type
   Public MustOverride Sub SetColumnValue(ByRef oColumn As Schema.ColumnMap, ByVal strValue As String, ByRef bValueIsNull As Boolean)


   Public MustOverride ReadOnly Property ColumnValueIsNull(ByVal oColumn As Schema.ColumnMap) As Boolean

   ' GetNewRow -
   Public Function GetNewRow() As Boolean
      ' An empty preserve value.
      Return GetNewRow(String.Empty)
   End Function
   Public MustOverride Function GetNewRow(ByVal strPreserveValue As String) As Boolean

   ' MoveNext - Moves to the next row
   Public MustOverride Sub MoveNext()

   ' Update - User clicked the Next buttons to move to a new row.  If there currently
   '   exist virtual address pointers on the current row, or the external datatable
   '   is of unknown length, write out the current row.
   Public MustOverride Sub Update()

   ' IsEOF
   Public MustOverride Function IsEOF() As Boolean

   ' OpenChild - Opens a child record set filtered by the current parent record.
   '               This function is agnostic to the mode -- import or export.
   '               The child will be opened for export or export based on the
   '               current mode of the parent.
   Public Function OpenChild(ByRef oTable As TableMap) As IBaseTable
      Return OpenChild(oTable, String.Empty)
   End Function

   Public Function OpenChild(ByRef oTable As TableMap, ByVal strQuery As String) As IBaseTable
      ' No parent key is passed.
      Return OpenChild(oTable, strQuery, Nothing)
   End Function

   Public MustOverride Function OpenChild(ByRef oTable As TableMap, ByVal strQuery As String, ByRef oParentKey As IndexedParentKeyData) As IBaseTable

   Public MustOverride Function SupportsJoins() As Boolean

   ' DBVersion - Returns the major version number of the database
   Public MustOverride ReadOnly Property DBVersion() As Integer

   Public MustOverride ReadOnly Property RecordCount() As Integer

   Public Overridable Sub DisposeManaged()
   End Sub

   Public Overridable Sub DisposeUnmanaged()
   End Sub

   'Bookmark access:
   Public MustOverride Property Bookmark() As KdoBookmark

End Class
End Namespace
