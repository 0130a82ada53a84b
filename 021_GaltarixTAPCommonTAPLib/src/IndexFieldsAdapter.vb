Imports System.Runtime.InteropServices

''' <summary>
''' Wraps the IndexFields collection of the setup data; Item takes a name or a 1-based position.
''' </summary>
Public Class IndexFieldsAdapter
    Implements IDisposable
    Implements IIndexFieldsNet
    Implements IEnumerable(Of ReleaseLib.IIndexField)

    ''' <summary>
    ''' Holds the wrapped collection. Nothing here means the adapter is disposed, and CheckDisposed
    ''' tests for exactly that.
    ''' </summary>
    Private _indexFields As ReleaseLib.IndexFields

    Public Sub New(ByVal indexFields As ReleaseLib.IndexFields)
        If indexFields Is Nothing Then
            Throw New ArgumentNullException("indexFields")
        End If
        _indexFields = indexFields
    End Sub

    ''' <summary>
    ''' Throws ObjectDisposedException once Dispose has cleared the field; Count, Item and both
    ''' enumerators call it before they touch the collection.
    ''' </summary>
    Public Sub CheckDisposed()
        If _indexFields Is Nothing Then
            Throw New ObjectDisposedException("IndexFieldsAdapter")
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If _indexFields Is Nothing Then Exit Sub
        Dim x As Object = _indexFields
        ' The field is cleared before the release, so a second Dispose call exits at once.
        _indexFields = Nothing
        ' FinalReleaseComObject releases every reference held by the runtime wrapper, and it runs
        ' only when the object really is a COM object.
        If Marshal.IsComObject(x) Then Marshal.FinalReleaseComObject(x)
    End Sub

    Public ReadOnly Property Count() As Integer Implements IIndexFieldsNet.Count
        Get
            CheckDisposed()
            Return _indexFields.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal key As Object) As ReleaseLib.IIndexField
        Get
            CheckDisposed()
            Return _indexFields.Item(key)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IIndexFieldsNet.GetEnumerator, IEnumerable.GetEnumerator
        CheckDisposed()
        Return _indexFields.GetEnumerator()
    End Function

    Public Function GetGenericEnumerator() As IEnumerator(Of ReleaseLib.IIndexField) Implements IEnumerable(Of ReleaseLib.IIndexField).GetEnumerator
        CheckDisposed()
        ' Casts each element of the non-generic enumeration to IIndexField as iteration proceeds,
        ' so an element of another type throws InvalidCastException while looping.
        Return CType(_indexFields, IEnumerable).Cast(Of ReleaseLib.IIndexField)().GetEnumerator()
    End Function
End Class
