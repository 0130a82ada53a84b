' Holds a settable batch name and batch class name; Obsolete warns .NET callers at compile time
' only.
Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC68-EB60-11E1-9374-005056C00008"), _
 Obsolete("This interface is no longer supported.")> _
Public Interface INewBatchParameters
    Property BatchName() As String
    Property BatchClassName() As String
End Interface
