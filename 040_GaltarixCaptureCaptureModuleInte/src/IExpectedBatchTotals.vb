Imports System.Runtime.InteropServices

''' <summary>
''' The Guid fixes this interface's COM identity, and dual layout lets clients bind early or through
''' IDispatch.
''' </summary>
<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DCA2-EB60-11E1-9374-005056C00008")> _
Public Interface IExpectedBatchTotals
    ReadOnly Property Count() As Integer
    Default ReadOnly Property Item(ByVal vntIndexKey As Object) As IExpectedBatchTotal
    Function GetEnumerator() As IEnumerator
End Interface
