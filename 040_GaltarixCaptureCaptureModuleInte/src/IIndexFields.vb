Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DCA1-EB60-11E1-9374-005056C00008")> _
Public Interface IIndexFields
    ReadOnly Property Count() As Integer
    ''' <summary>
    ''' Default makes Item the indexer; its key is typed Object, so what it accepts rests on the
    ''' implementing class.
    ''' </summary>
    Default ReadOnly Property Item(ByVal vntIndexKey As Object) As IIndexField
    Function GetEnumerator() As IEnumerator
End Interface
