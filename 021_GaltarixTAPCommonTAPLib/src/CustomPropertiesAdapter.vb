Imports System.Runtime.InteropServices

''' <summary>
''' Wraps the CustomProperties collection of the setup or release data. Dispose releases the COM
''' collection, after which every member throws ObjectDisposedException.
''' </summary>
Public Class CustomPropertiesAdapter
    Implements IDisposable
    Implements ICustomPropertiesNet
    Implements IEnumerable(Of ReleaseLib.ICustomProperty)

    ''' <summary>
    ''' This field doubles as the disposed flag: it is Nothing only after Dispose, because the
    ''' constructor refuses Nothing.
    ''' </summary>
    Private _customProperties As ReleaseLib.CustomProperties

    Public Sub New(ByVal customProperties As ReleaseLib.CustomProperties)
        If customProperties Is Nothing Then
            Throw New ArgumentNullException("customProperties")
        End If
        _customProperties = customProperties
    End Sub

    Public Sub CheckDisposed()
        If _customProperties Is Nothing Then
            Throw New ObjectDisposedException("CustomPropertiesAdapter")
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Dispose may be called more than once; only the first call releases the collection.
        If _customProperties Is Nothing Then Exit Sub
        Dim x As Object = _customProperties
        ' The field is cleared before FinalReleaseComObject, so any later call fails in
        ' CheckDisposed rather than on the released COM object.
        _customProperties = Nothing
        ' The final release takes away every reference of the runtime wrapper, including ones
        ' other .NET holders of this collection share.
        If Marshal.IsComObject(x) Then Marshal.FinalReleaseComObject(x)
    End Sub

    Public Sub Add(ByVal name As String, ByVal value As String) Implements ICustomPropertiesNet.Add
        CheckDisposed()
        ' The name and value go to the COM collection as given.
        ' CustomPropsUtil.WriteCustomProperty calls this only when no property of that name
        ' exists.
        _customProperties.Add(name, value)
    End Sub

    Public ReadOnly Property Count() As Integer Implements ICustomPropertiesNet.Count
        Get
            CheckDisposed()
            Return _customProperties.Count
        End Get
    End Property

    ''' <summary>
    ''' Key is the property name or its 1-based position.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal key As Object) As ReleaseLib.ICustomProperty
        Get
            CheckDisposed()
            Return _customProperties.Item(key)
        End Get
    End Property

    Public Sub Remove(ByVal key As Object) Implements ICustomPropertiesNet.Remove
        CheckDisposed()
        ' The key is passed on unchanged; CustomPropsUtil.DeleteCustomProperty checks first that
        ' the name exists, so a missing name never reaches this call from there.
        _customProperties.Remove(key)
    End Sub

    Public Sub RemoveAll() Implements ICustomPropertiesNet.RemoveAll
        CheckDisposed()
        ' All properties of the collection are removed in one COM call; the adapter itself stays
        ' usable.
        _customProperties.RemoveAll()
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements ICustomPropertiesNet.GetEnumerator, IEnumerable.GetEnumerator
        CheckDisposed()
        Return _customProperties.GetEnumerator()
    End Function

    Public Function GetGenericEnumerator() As IEnumerator(Of ReleaseLib.ICustomProperty) Implements IEnumerable(Of ReleaseLib.ICustomProperty).GetEnumerator
        CheckDisposed()
        ' Each element is cast to ICustomProperty only when it is reached, so the generic loop
        ' fails at the first element of another type rather than up front.
        Return CType(_customProperties, IEnumerable).Cast(Of ReleaseLib.ICustomProperty)().GetEnumerator()
    End Function
End Class
