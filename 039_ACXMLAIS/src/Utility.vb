' Helpers that release COM objects held in a caller's variable and then clear it; the parameter is
' ByRef, so the caller's own reference becomes Nothing.
Imports System.Runtime.InteropServices

Friend Module Utility
    ''' <summary>
    ''' Final release COM object.
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2213:DisposableFieldsShouldBeDisposed", MessageId:="System.Runtime.InteropServices.Marshal.ReleaseComObject")> _
    Public Sub FinalReleaseComObject(Of T As Class)(ByRef comObject As T)
        ' A Nothing argument is left alone, and a non-COM object is not released but is still
        ' cleared.
        If comObject IsNot Nothing Then
            If Marshal.IsComObject(comObject) Then
                ' Sets the wrapper's reference count to zero in one call.
                Marshal.FinalReleaseComObject(comObject)
            End If
            comObject = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Relase COM object.
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2213:DisposableFieldsShouldBeDisposed", MessageId:="System.Runtime.InteropServices.Marshal.ReleaseComObject")> _
    Public Sub ReleaseComObject(Of T As Class)(ByRef comObject As T)
        If comObject IsNot Nothing Then
            If Marshal.IsComObject(comObject) Then
                ' Drops one reference only, so other holders of the same wrapper keep it alive.
                Marshal.ReleaseComObject(comObject)
            End If
            comObject = Nothing
        End If
    End Sub
End Module
