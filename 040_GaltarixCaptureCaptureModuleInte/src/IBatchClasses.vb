Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC3E-EB60-11E1-9374-005056C00008")> _
Public Interface IBatchClasses
    ReadOnly Property Count() As Integer
    Default ReadOnly Property Item(ByVal vntIndexKey As Object) As IBatchClass
    ''' <summary>
    ''' Exported to COM as _NewEnum, which enables For Each, and Item reads one element.
    ''' </summary>
    Function GetEnumerator() As IEnumerator
End Interface
