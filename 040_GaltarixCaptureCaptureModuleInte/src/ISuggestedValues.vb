' Forms an editable collection. Add accepts any Object and returns the ISuggestedValue it creates.
' Remove takes vntIndexKey as an Object, and RemoveAll empties the collection.
Imports System.Runtime.InteropServices

<ComVisible(True), _
InterfaceType(ComInterfaceType.InterfaceIsDual), _
Guid("F797DC7A-EB60-11E1-9374-005056C00008")> _
Public Interface ISuggestedValues
    ReadOnly Property Count() As Integer
    Function Add(ByVal Item As Object) As ISuggestedValue
    Sub Remove(ByVal vntIndexKey As Object)
    Sub RemoveAll()
    Function GetEnumerator() As IEnumerator
End Interface
