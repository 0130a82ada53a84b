' Offers only Count and an enumerator for For Each, with no Item member, so elements can be
' reached only by enumerating.
Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC36-EB60-11E1-9374-005056C00008")> _
Public Interface IAvailableBatches
    ReadOnly Property Count() As Integer
    Function GetEnumerator() As IEnumerator
End Interface
