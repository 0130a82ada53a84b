' Declares the dual COM interface for the values of one batch field, refreshed by field name, then
' counted and enumerated.
Imports System.Runtime.InteropServices
Imports System.Collections

<ComVisible(True)>
<Guid("0E253C36-F451-423C-BAFC-105EBD3D6F28")> _
<InterfaceType(ComInterfaceType.InterfaceIsDual)> _
Public Interface IBatchFieldValuesCollection
    Sub Refresh(ByVal strFieldName As String)
    ReadOnly Property Count() As Integer
    Function GetEnumerator() As IEnumerator
End Interface
