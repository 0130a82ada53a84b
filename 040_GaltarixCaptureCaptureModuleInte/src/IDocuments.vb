Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC50-EB60-11E1-9374-005056C00008")> _
Public Interface IDocuments
    ReadOnly Property Count() As Integer
    Default ReadOnly Property Item(ByVal vntIndexKey As Object) As IDocument
    ''' <summary>
    ''' Exported as _NewEnum, so For Each works, and Item reads one element.
    ''' </summary>
    Function GetEnumerator() As IEnumerator
End Interface
