Imports System.Runtime.InteropServices

''' <summary>
''' Dual COM interface for a collection of release scripts: Item looks a script up by a key object,
''' alongside Count and an enumerator.
''' </summary>
<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DCA6-EB60-11E1-9374-005056C00008")> _
Public Interface IAsnReleaseScripts
    Default ReadOnly Property Item(ByVal vntIndexKey As Object) As IAsnReleaseScript
    ReadOnly Property Count() As Integer
    Function GetEnumerator() As IEnumerator
End Interface
