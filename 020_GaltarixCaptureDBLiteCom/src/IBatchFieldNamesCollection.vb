' Declares the dual COM interface for a refreshable, countable and enumerable collection of batch
' field names; the user-filter flag defaults to True.
Imports System.Runtime.InteropServices
Imports System.Collections

<InterfaceType(ComInterfaceType.InterfaceIsDual)>
<Guid("2C1A4676-D491-4156-A083-F66DC9D30ECA")> _
<ComVisible(True)> _
Public Interface IBatchFieldNamesCollection
   Sub Refresh(Optional ByVal bUserFilter As Boolean = True)
   ReadOnly Property Count() As Integer
   Function GetEnumerator() As IEnumerator
End Interface
