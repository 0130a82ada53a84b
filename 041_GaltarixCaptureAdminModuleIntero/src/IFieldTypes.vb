''' <summary>
''' Dual COM interface for field types: a default Item property keyed by Object, so any variant may
''' be passed, plus Count and enumeration.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True),
 System.Runtime.InteropServices.Guid("638D0005-A63C-11E1-B6C6-005056C00008"),
 System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)>
Public Interface IFieldTypes
   Default ReadOnly Property Item(ByVal vntIndexKey As Object) As IFieldType
   ReadOnly Property Count() As Int32
   Function GetEnumerator() As System.Collections.IEnumerator
End Interface
