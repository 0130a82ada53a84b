' Holds one suggested value: Value is writable text, and OrderNumber is read-only.
Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC78-EB60-11E1-9374-005056C00008")> _
Public Interface ISuggestedValue
    Property Value() As String
    ReadOnly Property OrderNumber() As Integer
End Interface
