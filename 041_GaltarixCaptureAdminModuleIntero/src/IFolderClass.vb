''' <summary>
''' Dual COM interface for a folder class with a read-only name, description and index fields; index
''' fields are created by name and field type and deleted by passing the field ByRef.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True),
 System.Runtime.InteropServices.Guid("638D0007-A63C-11E1-B6C6-005056C00008"),
 System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)>
Public Interface IFolderClass
   ReadOnly Property Name() As String
   ReadOnly Property Description() As String
   ReadOnly Property IndexFields() As IIndexFields
   Sub CreateIndexField(ByVal strName As String, ByRef oFieldType As IFieldType)
   Sub DeleteIndexField(ByRef oIndexField As IIndexField)

End Interface
