' Exposes only Count and a For Each enumerator, so elements cannot be fetched by index or key.
Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC46-EB60-11E1-9374-005056C00008")> _
Public Interface ICustomProperties
    ReadOnly Property Count() As Integer
    Function GetEnumerator() As IEnumerator
End Interface
