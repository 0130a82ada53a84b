Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DCA8-EB60-11E1-9374-005056C00008")> _
Public Interface IScannerProfile
    ''' <summary>
    ''' Read and write, so implementers must provide both a getter and a setter for Name.
    ''' </summary>
    Property Name() As String
End Interface
