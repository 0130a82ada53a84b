' Exposes one function record to COM clients as read-only values: an integer ID, a name, an
' integer order position and a Workflow flag.
Imports System.Runtime.InteropServices

< _
 Guid("23132793-EF37-4487-9C2D-BA19DA00CCCB"), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 ComVisible(True) _
 > _
Public Interface IFunctionRow

    ReadOnly Property FunctionID() As Integer
    ReadOnly Property Name() As String
    ReadOnly Property OrderNumber() As Integer
    ReadOnly Property Workflow() As Boolean
End Interface
