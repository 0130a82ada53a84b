''' <summary>
''' Dual COM interface passed with an import event, giving read-only access to a folder path and a
''' batch class; the host writes the API object through the write-only ApiInterface.
''' </summary>
<System.Runtime.InteropServices.ComVisible(True),
 System.Runtime.InteropServices.Guid("638D0019-A63C-11E1-B6C6-005056C00008"),
 System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsDual)>
Public Interface IImportEventArgs

   WriteOnly Property ApiInterface() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)> Galtarix.Kacui.IOleApiBase

   ReadOnly Property ImportFolder() As String
   ReadOnly Property BatchClass() As IBatchClass

End Interface
