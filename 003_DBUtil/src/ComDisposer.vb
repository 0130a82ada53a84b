''' <summary>
''' Wraps one object so a Using block releases its COM reference on Dispose. A non-COM object is
''' only dropped, and repeated calls do nothing.
''' </summary>
Class ComDisposer
    Implements IDisposable

    Private comObject As Object

    Sub New(ByVal comObject As Object)
        Me.comObject = comObject
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If comObject IsNot Nothing Then
            If Runtime.InteropServices.Marshal.IsComObject(comObject) Then Runtime.InteropServices.Marshal.ReleaseComObject(comObject)
            comObject = Nothing
        End If
    End Sub
End Class
