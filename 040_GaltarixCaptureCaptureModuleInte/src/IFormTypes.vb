Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC60-EB60-11E1-9374-005056C00008")> _
Public Interface IFormTypes
    ReadOnly Property Count() As Integer
    Default ReadOnly Property Item(ByVal vntIndexKey As Object) As IFormType
    ''' <summary>
    ''' Exported as _NewEnum for For Each, and Item reads one element.
    ''' </summary>
    Function GetEnumerator() As IEnumerator
End Interface
