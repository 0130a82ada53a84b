''' <summary>
''' Dual COM interface that exposes only the read-only name of a recognition profile.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True),
 System.Runtime.InteropServices.Guid("646AB5D4-A63C-11E1-B6C6-005056C00008"),
 System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)>
Public Interface IRecognitionProf
   ReadOnly Property Name() As String
End Interface
