''' <summary>
''' Dual COM interface for a color given as read-only red, green and blue components, each a 16-bit
''' Short.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True),
 System.Runtime.InteropServices.Guid("646AB5E2-A63C-11E1-B6C6-005056C00008"),
 System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)>
Public Interface IRGB
   ReadOnly Property Red() As Short
   ReadOnly Property Green() As Short
   ReadOnly Property Blue() As Short
End Interface
