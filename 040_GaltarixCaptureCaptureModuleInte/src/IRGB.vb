' Holds read-only red, green and blue components, each exposed as a Short rather than a Byte.
Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC72-EB60-11E1-9374-005056C00008")> _
Public Interface IRGB

    ReadOnly Property Red() As Short

    ReadOnly Property Green() As Short

    ReadOnly Property Blue() As Short
End Interface
