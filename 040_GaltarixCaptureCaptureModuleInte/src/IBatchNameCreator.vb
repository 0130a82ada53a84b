' Pairs a settable BatchName with its read-only BatchClass and a read-write ApiInterface.
Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC44-EB60-11E1-9374-005056C00008")> _
Public Interface IBatchNameCreator
    Property ApiInterface() As <MarshalAs(UnmanagedType.Interface)> Galtarix.Kacui.IOleApiBase

    Property BatchName() As String

    ReadOnly Property BatchClass() As IBatchClass
End Interface
