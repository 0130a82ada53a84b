''' <summary>
''' Dual COM interface for a queue property with a read-only name and a writable string value.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True),
 System.Runtime.InteropServices.Guid("646AB5D0-A63C-11E1-B6C6-005056C00008"),
 System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)>
Public Interface IQueueProperty
   ReadOnly Property Name() As String
   Property Value() As String
End Interface
