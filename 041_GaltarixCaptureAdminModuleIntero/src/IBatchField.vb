''' <summary>
''' Dual COM interface for one batch field: its name is read-only, while its label, field type,
''' default value and required and hidden flags are writable.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True),
 System.Runtime.InteropServices.Guid("638CFFF9-A63C-11E1-B6C6-005056C00008"),
 System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)>
Public Interface IBatchField

   ReadOnly Property Name() As String
   Property DisplayLabel() As String
   Property FieldType() As IFieldType
   Property [Default]() As String
   Property Required() As Boolean
   Property Hidden() As Boolean

End Interface
