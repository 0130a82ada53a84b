' Exposes one right record to COM clients as get-only values, and a right can be marked Deleted.
Imports System.Runtime.InteropServices

< _
 Guid("00b346fc-832e-40d8-b275-24d2b81418f5"), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 ComVisible(True) _
 > _
Public Interface IRightsRow

    ''' <summary>
    ''' Unlike the other row interfaces, this ID is a String rather than an Integer.
    ''' </summary>
    ReadOnly Property RightID() As String
    ReadOnly Property Name() As String
    ReadOnly Property Description() As String
    ReadOnly Property Deleted() As Boolean
End Interface
