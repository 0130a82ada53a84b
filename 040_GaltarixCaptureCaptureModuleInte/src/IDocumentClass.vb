' Gives a read-only description of a document class and leads to its form types and table
' definitions; IFormType.DocumentClass points back to a class.
Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC4C-EB60-11E1-9374-005056C00008")> _
Public Interface IDocumentClass
    ReadOnly Property Name() As String
    ReadOnly Property Description() As String
    ReadOnly Property FormTypes() As IFormTypes
    ReadOnly Property TableDefinitions() As ITableDefinitions
End Interface
