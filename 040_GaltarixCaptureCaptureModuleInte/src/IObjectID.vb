' Wraps one read-only integer ID and nothing else.
Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC6A-EB60-11E1-9374-005056C00008")> _
Public Interface IObjectID
    ReadOnly Property ID() As Integer
End Interface
