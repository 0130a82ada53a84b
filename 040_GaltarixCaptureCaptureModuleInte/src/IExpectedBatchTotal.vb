' Describes one expected batch total with read-only type metadata. Only Value can be set, and it
' is a String even when Numeric is true.
Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC52-EB60-11E1-9374-005056C00008")> _
Public Interface IExpectedBatchTotal
    ReadOnly Property Name() As String
    ReadOnly Property OrderNumber() As Integer
    ReadOnly Property TypeName() As String
    ReadOnly Property Description() As String
    ReadOnly Property Length() As Integer
    ReadOnly Property Numeric() As Boolean
    ReadOnly Property NumericPrecision() As Integer
    ReadOnly Property NumericScale() As Integer
    ReadOnly Property SqlType() As Integer
    Property Value() As String
End Interface
