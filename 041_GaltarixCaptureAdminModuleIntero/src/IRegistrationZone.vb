''' <summary>
''' Dual COM interface for a registration zone, exposing its search text, shape type and rectangle,
''' all read-only.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True),
 System.Runtime.InteropServices.Guid("646AB5D8-A63C-11E1-B6C6-005056C00008"),
 System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)>
Public Interface IRegistrationZone

   ReadOnly Property SearchText() As String
   ReadOnly Property ShapeType() As KfxApiAdminShapeType
   ReadOnly Property ZoneLeft() As Int32
   ReadOnly Property ZoneTop() As Int32
   ReadOnly Property ZoneWidth() As Int32
   ReadOnly Property ZoneHeight() As Int32

End Interface
