' Describes a read-only form type linked to an IDocumentClass, whose FormTypes property leads back
' to form types.
Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC5E-EB60-11E1-9374-005056C00008")> _
Public Interface IFormType
    ReadOnly Property Name() As String
    ReadOnly Property Description() As String
    ReadOnly Property DocumentClass() As IDocumentClass
End Interface
