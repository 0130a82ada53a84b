' Holds one named string entry; only Value can be written, while Name and OrderNumber are fixed
' for callers.
Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC48-EB60-11E1-9374-005056C00008")> _
Public Interface ICustomProperty
    ReadOnly Property Name() As String
    Property Value() As String
    ReadOnly Property OrderNumber() As Integer
End Interface
