' Declares the dual COM interface for the list of published batch classes. Refresh and Remove take
' ByRef arguments, and bUserFilter defaults to True.
Imports System.Runtime.InteropServices
Imports System.Collections

<Guid("dbdc9f27-ff41-4c39-9e66-58104d849b99")> _
<ComVisible(True)> _
<InterfaceType(ComInterfaceType.InterfaceIsDual)> _
Public Interface IPublishedBatchClassCollection

   ReadOnly Property Count() As Integer
   Function GetEnumerator() As IEnumerator
   Sub Refresh(Optional ByRef bUserFilter As Boolean = True)
   Sub Add(ByVal oBatch As IPublishedBatchClass)
   Sub Remove(ByRef vntIndexKey As Object)
End Interface
