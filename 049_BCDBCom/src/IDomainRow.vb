' Exposes one domain record to COM clients as read-only values: an integer key, a name, a SID
' string and a local flag.
Imports System.Runtime.InteropServices

< _
 Guid("20D10C1D-DF8A-4055-B184-1C902924DFAA"), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 ComVisible(True) _
 > _
Public Interface IDomainRow
    ReadOnly Property DomainID() As Integer
    ReadOnly Property Name() As String
    ReadOnly Property SID() As String
    ReadOnly Property IsLocal() As Boolean
End Interface
