Imports System.Runtime.InteropServices

''' <summary>
''' Wraps the BatchFields collection of the setup data; Item takes a name or a 1-based position.
''' </summary>
Public Class BatchFieldsAdapter
    Implements IDisposable
    Implements IBatchFieldsNet
    Implements IEnumerable(Of ReleaseLib.IBatchField)

    ''' <summary>
    ''' The field is Nothing only after Dispose, because the constructor rejects Nothing, so
    ''' CheckDisposed can use it as the disposed flag.
    ''' </summary>
    Private _batchFields As ReleaseLib.BatchFields

    Public Sub New(ByVal batchFields As ReleaseLib.BatchFields)
        If batchFields Is Nothing Then
            Throw New ArgumentNullException("batchFields")
        End If
        _batchFields = batchFields
    End Sub

    Public Sub CheckDisposed()
        If _batchFields Is Nothing Then
            Throw New ObjectDisposedException("BatchFieldsAdapter")
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' A second Dispose does nothing. The field is cleared before the release, so later members
        ' throw ObjectDisposedException instead of calling a released COM object.
        If _batchFields Is Nothing Then Exit Sub
        Dim x As Object = _batchFields
        _batchFields = Nothing
        ' FinalReleaseComObject drops every reference the runtime wrapper holds, so other .NET
        ' code holding the same collection can no longer use it.
        If Marshal.IsComObject(x) Then Marshal.FinalReleaseComObject(x)
    End Sub

    Public ReadOnly Property Count() As Integer Implements IBatchFieldsNet.Count
        Get
            CheckDisposed()
            Return _batchFields.Count
        End Get
    End Property

    ''' <summary>
    ''' Default property, so adapter(key) works; the key is passed to the COM collection unchanged.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal key As Object) As ReleaseLib.IBatchField
        Get
            CheckDisposed()
            Return _batchFields.Item(key)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IBatchFieldsNet.GetEnumerator, IEnumerable.GetEnumerator
        CheckDisposed()
        Return _batchFields.GetEnumerator()
    End Function

    Public Function GetGenericEnumerator() As IEnumerator(Of ReleaseLib.IBatchField) Implements IEnumerable(Of ReleaseLib.IBatchField).GetEnumerator
        CheckDisposed()
        ' Cast types each element only as it is reached, so an element that is not an IBatchField
        ' throws InvalidCastException in the middle of the loop.
        Return CType(_batchFields, IEnumerable).Cast(Of ReleaseLib.IBatchField)().GetEnumerator()
    End Function
End Class
