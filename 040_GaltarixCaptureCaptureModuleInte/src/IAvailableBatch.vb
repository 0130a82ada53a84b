' Gives a read-only summary of one batch, which IApplication.OpenBatch accepts as the batch to
' open; none of its members can change the batch.
Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC34-EB60-11E1-9374-005056C00008")> _
Public Interface IAvailableBatch
    ReadOnly Property Name() As String
    ReadOnly Property BatchClassName() As String
    ReadOnly Property CreationDate() As Date
    ReadOnly Property State() As KfxApiBatchState
    ReadOnly Property Priority() As Integer
    ReadOnly Property StationID() As String
    ReadOnly Property ContainsErrors() As Boolean
End Interface
