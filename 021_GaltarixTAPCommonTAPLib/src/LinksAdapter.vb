' Wraps a COM Links collection so .NET callers get typed enumeration and a disposal point, and
' rewrites the {Repository Document ID} token into a fixed storage marker when links are added.
' The wrapped collection field doubles as the disposed flag: Dispose clears it and final-releases
' the COM object. Every collection member calls CheckDisposed first, so use after Dispose throws
' ObjectDisposedException. FixSource converts between the token and the marker in either direction
' without touching the collection, so it still works after Dispose.
Imports System.Runtime.InteropServices

Public Class LinksAdapter
    Implements IDisposable
    Implements IEnumerable(Of ReleaseLib.ILink)

    ''' <summary>
    ''' Nothing only after Dispose; the constructor rejects Nothing, so a null here means disposed.
    ''' </summary>
    Private _links As ReleaseLib.Links

    Public Sub CheckDisposed()
        If _links Is Nothing Then
            Throw New ObjectDisposedException("LinksAdapter")
        End If
    End Sub

#Region "IDisposable Support"
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If Me._links Is Nothing Then Exit Sub
        'Do this just to clear warning message of 
        '"Mutable static member in a generic type should not be read-only in VB"
        Dim x As Object = Me._links
        Me._links = Nothing
        ' FinalReleaseComObject drops every .NET reference count on this object's runtime callable
        ' wrapper at once. Clearing the field first makes a second Dispose a no-op.
        If Marshal.IsComObject(x) Then Marshal.FinalReleaseComObject(x)
    End Sub
#End Region

    ''' <summary>
    ''' Constructor.
    ''' </summary>
    ''' <param name="links">LinksCollection containing CustomProperty.</param>
    Public Sub New(ByVal links As ReleaseLib.Links)
        If links Is Nothing Then
            Throw New ArgumentNullException("links")
        End If

        _links = links
    End Sub

#Region "ILinks"
    Public ReadOnly Property Count() As Integer
        Get
            CheckDisposed()
            Return _links.Count
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        CheckDisposed()
        Return _links.GetEnumerator()
    End Function

    Public Property IsReadOnly() As Integer
        Get
            CheckDisposed()
            Return _links.ReadOnly
        End Get
        Set(ByVal value As Integer)
            CheckDisposed()
            _links.ReadOnly = value
        End Set
    End Property

    ''' <summary>
    ''' Key is the link's destination or its 1-based position.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal key As Object) As ReleaseLib.ILink
        Get
            CheckDisposed()
            Return _links.Item(key)
        End Get
    End Property

    Public Sub Remove(ByVal Key As Object)
        Try
            CheckDisposed()
            _links.Remove(Key)
        Catch exc As System.Exception
            Throw
        End Try
    End Sub

    Public Sub RemoveAll()
        CheckDisposed()
        _links.RemoveAll()
    End Sub

    ''' <summary> Returns an enumerator that can be used to iterate through a collection.</summary>
    ''' <returns>An enumerator that can be used to iterate through the collection.</returns>
    Public Function GetGenericEnumerator() As System.Collections.Generic.IEnumerator(Of ReleaseLib.ILink) Implements System.Collections.Generic.IEnumerable(Of ReleaseLib.ILink).GetEnumerator
        CheckDisposed()
        ' Cast converts lazily as the caller iterates, so an element that isn't an ILink only
        ' fails with InvalidCastException when it is reached.
        Return CType(_links, System.Collections.IEnumerable).Cast(Of ReleaseLib.ILink)().GetEnumerator()

    End Function
#End Region

#Region "Additional methods"

    Public Sub Add(ByVal source As String, ByVal sourceType As ReleaseLib.KfxLinkSourceType, ByVal destination As String)
        CheckDisposed()
        Dim sourceForStorage As String = source

        ' Same rewrite as FixSource(source, True): "Doc {Repository Document ID}" is stored as
        ' "Doc #!@@!#REPOSITORY_DOCUMENT_ID#!@@!#". A Nothing source throws NullReferenceException
        ' here.
        If sourceForStorage.Contains("{Repository Document ID}") Then
            Dim reposDocIdForStorage As String = "#!@@!#REPOSITORY_DOCUMENT_ID#!@@!#"
            sourceForStorage = sourceForStorage.Replace("{Repository Document ID}", reposDocIdForStorage)
        End If

        _links.Add(sourceForStorage, sourceType, destination)
    End Sub

    ''' <summary>
    ''' bForStorage True turns the user-facing token into the stored marker; False turns a stored
    ''' marker back into the token for display. A source containing neither comes back unchanged,
    ''' and a Nothing source throws at Contains in either branch.
    ''' </summary>
    Public Function FixSource(ByVal source As String, Optional ByVal bForStorage As Boolean = True) As String
        Dim reposDocIdForStorage As String = "#!@@!#REPOSITORY_DOCUMENT_ID#!@@!#"

        If bForStorage Then
            If source.Contains("{Repository Document ID}") Then
                Return source.Replace("{Repository Document ID}", reposDocIdForStorage)
            End If
        Else
            If source.Contains(reposDocIdForStorage) Then
                Return source.Replace(reposDocIdForStorage, "{Repository Document ID}")
            End If
        End If

        Return source
    End Function
#End Region

End Class
