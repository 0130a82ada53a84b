''' <summary>
''' Dual COM interface for a form identification zone, exposing its search text and its rectangle as
''' left, top, width and height, all read-only.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True),
 System.Runtime.InteropServices.Guid("638D000B-A63C-11E1-B6C6-005056C00008"),
 System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)>
Public Interface IFormIdZone

   ReadOnly Property SearchText() As String
   ReadOnly Property ZoneLeft() As Int32
   ReadOnly Property ZoneTop() As Int32
   ReadOnly Property ZoneWidth() As Int32
   ReadOnly Property ZoneHeight() As Int32

End Interface
