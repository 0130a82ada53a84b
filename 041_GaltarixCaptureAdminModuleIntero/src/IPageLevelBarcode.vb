''' <summary>
''' Dual COM interface exposing only the read-only field name of a page-level barcode.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True),
 System.Runtime.InteropServices.Guid("646AB5C8-A63C-11E1-B6C6-005056C00008"),
 System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)>
Public Interface IPageLevelBarcode
   ReadOnly Property Field() As String
End Interface
