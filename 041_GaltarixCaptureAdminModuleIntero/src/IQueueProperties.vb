''' <summary>
''' Dual COM interface for queue properties: Add takes a name ByRef and returns an IQueueProperty,
''' and Remove takes an Object index, alongside Count and enumeration.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True),
 System.Runtime.InteropServices.Guid("646AB5CE-A63C-11E1-B6C6-005056C00008"),
 System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)>
Public Interface IQueueProperties
   ReadOnly Property Count() As Int32
   Function Add(ByRef [Name] As String) As IQueueProperty
   Sub Remove(ByVal index As Object)
   Function GetEnumerator() As System.Collections.IEnumerator
End Interface
