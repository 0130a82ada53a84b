' Declares the parameterless BatchAvailable callback delegate and the IDispatch source interface
' that COM clients receive it through.
Imports System.Runtime.InteropServices

Public Delegate Sub BatchAvailableDelegate()

<ComVisible(True)> _
<InterfaceType(ComInterfaceType.InterfaceIsIDispatch)> _
<Guid("3B4AE417-6F29-4764-B9EB-C0E9B9408C61")> _
Public Interface BatchAvailableEvent
   Sub BatchAvailable()
End Interface
