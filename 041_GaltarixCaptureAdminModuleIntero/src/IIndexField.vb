''' <summary>
''' Dual COM interface for an index field. Its name and table definition are read-only, its label,
''' type, default and flags are writable, and two methods change its position.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True),
 System.Runtime.InteropServices.Guid("638D001B-A63C-11E1-B6C6-005056C00008"),
 System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)>
Public Interface IIndexField

   ReadOnly Property Name() As String
   Property DisplayLabel() As String
   Property FieldType() As IFieldType
   Property [Default]() As String
   Property Required() As Boolean
   Property Verify() As Boolean
   Property Hidden() As Boolean
   Property Sticky() As Boolean
   Property Total() As Boolean
   ReadOnly Property TableDefinition() As ITableDefinition
   ''' <summary>
   ''' The next field is optional and defaults to Nothing; MoveIndexFieldToTable also takes the
   ''' target table definition ByRef.
   ''' </summary>
   Sub MoveIndexFieldTo(Optional ByRef oNextIndexField As IIndexField = Nothing)
   Sub MoveIndexFieldToTable(ByRef oTableDefinition As ITableDefinition, Optional ByRef oNextIndexField As IIndexField = Nothing)

End Interface
