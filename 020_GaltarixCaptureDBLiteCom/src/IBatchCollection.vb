' Declares the dual COM interface for a batch list. The list can be refilled by filter options,
' process ID, state and user-filter flag, counted, enumerated, added to and removed from.
Imports System.Runtime.InteropServices
Imports System.Collections

<Guid("0b3df1ad-c06f-4cd7-89c2-7d82dd6ed63f")> _
<ComVisible(True)>
<InterfaceType(ComInterfaceType.InterfaceIsDual)>
Public Interface IBatchCollection

   Sub Refresh(ByVal eFilterOptions As Integer, _
               ByVal nProcessID As Integer, _
               ByVal eStates As Integer, _
               Optional ByVal bUserFilter As Boolean = True)

   ReadOnly Property Count() As Integer
   Function GetEnumerator() As IEnumerator
   Sub Add(ByVal oBatch As IBatch)
   Sub Remove(ByVal vntIndexKey As Object)
End Interface
