' Stand-in declaration of PCDClient's content upload stream interface (moved here from 055, which casts to it).
Imports System.Runtime.InteropServices

Namespace Global.Hummingbird.DM.Server.Interop.PCDClient

    ''' <summary>
    ''' Member order defines the COM vtable layout. The inherited IPCDError members are redeclared
    ''' with Shadows so they keep their slots, so do not reorder or remove them.
    ''' </summary>
    <ComImport>
    <Guid("0E17B941-EF1B-11D0-83AC-00A0C92018F4")>
    Public Interface IPCDPutStream
        Inherits IPCDError

        <DispId(1610743808)>
        Shadows ReadOnly Property ErrDescription As <MarshalAs(UnmanagedType.BStr)> String

        <DispId(1610743809)>
        Shadows ReadOnly Property ErrNumber As Integer

        ''' <summary>
        ''' lBytes is the number of bytes to write from vData. plBytesWritten may be omitted by the
        ''' caller.
        ''' </summary>
        <DispId(3)>
        Sub Write(<[In], MarshalAs(UnmanagedType.Struct)> ByVal vData As Object, <[In]> ByVal lBytes As Integer, <[Optional], Out> ByRef plBytesWritten As Integer)

        <DispId(4)>
        Function SetComplete() As <MarshalAs(UnmanagedType.Error)> Integer
    End Interface

End Namespace
