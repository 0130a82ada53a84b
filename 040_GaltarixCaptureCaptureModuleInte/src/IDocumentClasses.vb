' Exposes Count and a For Each enumerator, with no indexer for direct access.
Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC4E-EB60-11E1-9374-005056C00008")> _
Public Interface IDocumentClasses
    ReadOnly Property Count() As Integer
    Function GetEnumerator() As IEnumerator
End Interface
