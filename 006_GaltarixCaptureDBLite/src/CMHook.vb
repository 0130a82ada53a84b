Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' The system-wide mouse and keyboard hook of the idle monitor, which tells of the user's input. A
''' system-wide input hook is Windows-only: here StartHook and EndHook set nothing up, so no input
''' resets the idle time.
''' </summary>
Public Class CMHook
    Implements IDisposable

    Public Event MouseEvent(ByVal ptLocat As Point)
    Public Event KeyEvent(ByVal sender As Object, ByVal e As KeyEventArgs)

    Public Sub StartHook()
    End Sub

    Public Sub EndHook()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        EndHook()
    End Sub
End Class
