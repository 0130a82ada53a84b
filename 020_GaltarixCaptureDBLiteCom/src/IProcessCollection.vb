' Declares the dual COM interface for the process list: a write-only session to attach, a count,
' enumeration, refresh, and adding and removing members.
Imports System.Runtime.InteropServices
Imports System.Collections

<InterfaceType(ComInterfaceType.InterfaceIsDual)> _
<Guid("c4e5500c-13df-4ba8-a0d0-10053e417695")> _
<ComVisible(True)> _
Public Interface IProcessCollection
   WriteOnly Property RuntimeSession() As IRuntimeSession
   ReadOnly Property Count() As Integer
   Function GetEnumerator() As IEnumerator
   Sub Refresh()
   Sub Add(ByVal oProcess As IProcess)
   Sub Remove(ByVal vntIndexKey As Object)
End Interface
