' Has one dual COM method that looks up the message text for an integer error number.
Imports System.Runtime.InteropServices

<Guid("C228C107-F3A6-48B7-9C36-279A829D1AC3"), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 ComVisible(True)> _
Public Interface IErrors

    Function GetErrorMessage(ByVal lErrorNumber As Integer) As String
End Interface
