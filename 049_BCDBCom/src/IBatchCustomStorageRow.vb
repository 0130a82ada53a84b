' Exposes one read-write name/value string pair tied to a batch by its integer BatchID, as a dual
' COM interface.
Imports System.Runtime.InteropServices

< _
 Guid("a6b96b84-f715-4dd4-b0b6-0c43234455cb"), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 ComVisible(True) _
 > _
Public Interface IBatchCustomStorageRow
    Property BatchID() As Integer
    Property Name() As String
    Property Value() As String
End Interface
