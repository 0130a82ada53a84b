' Exposes one group profile record to COM clients as read-only properties, with an integer key, a
' domain link and a timeout.
Imports System.Runtime.InteropServices

<Guid("D7A8D89C-D973-4581-B4BF-40DED604311E"), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 ComVisible(True)> _
Public Interface IGroupRow

    ReadOnly Property ProfilePrimaryKey() As Integer
    ReadOnly Property Name() As String
    ReadOnly Property Description() As String
    ''' <summary>
    ''' The name is bracketed because ReadOnly is a Visual Basic keyword; COM clients see the plain
    ''' name.
    ''' </summary>
    ReadOnly Property [ReadOnly]() As Boolean
    ReadOnly Property Linked() As Boolean
    ReadOnly Property DomainID() As Integer
    ReadOnly Property SID() As String
    ReadOnly Property TimeOut() As Integer
End Interface
