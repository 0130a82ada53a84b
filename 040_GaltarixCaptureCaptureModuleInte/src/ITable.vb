' Represents a named table of rows; AddTableRow returns the row it adds, and DeleteTableRow
' removes the given row.
Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC7C-EB60-11E1-9374-005056C00008")> _
Public Interface ITable
    ReadOnly Property Name() As String
    ReadOnly Property DisplayLabel() As String
    ReadOnly Property TableRows() As ITableRows
    ''' <summary>
    ''' oPrevRow is optional, ByRef and defaults to Nothing when omitted.
    ''' </summary>
    Function AddTableRow(Optional ByRef oPrevRow As ITableRow = Nothing) As ITableRow
    Sub DeleteTableRow(ByRef oRow As ITableRow)
End Interface
