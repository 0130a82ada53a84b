''' <summary>
''' Dual COM interface for a remote site with a read-only name and GUID, where the GUID is returned
''' as a string.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True),
 System.Runtime.InteropServices.Guid("646AB5DC-A63C-11E1-B6C6-005056C00008"),
 System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)>
Public Interface IRemoteSite
   ReadOnly Property Name() As String
   ReadOnly Property GUID() As String
End Interface
