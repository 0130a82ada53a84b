Imports System.Runtime.InteropServices
Imports Galtarix.ReleaseLib

''' <summary>
''' Wraps the release TextFiles collection. Dispose fully releases the COM collection, after which
''' every member throws ObjectDisposedException and a second Dispose does nothing.
''' </summary>
Public Class TextFilesAdapter
    Implements IDisposable
    Implements IEnumerable(Of ITextFile)

    Private _textFiles As ReleaseLib.TextFiles

    Public Sub Dispose() Implements IDisposable.Dispose
        If _textFiles Is Nothing Then Exit Sub
        'Do this just to clear warning message of 
        '"Warning	1	Mutable static member in a generic type should not be read-only in VB"
        Dim x As Object = _textFiles
        _textFiles = Nothing
        If Marshal.IsComObject(x) Then Marshal.FinalReleaseComObject(x)
    End Sub

    Protected Sub CheckDisposed()
        If _textFiles Is Nothing Then
            Throw New ObjectDisposedException("TextFilesAdapter")
        End If
    End Sub

    ''' <summary>
    ''' Constructor.
    ''' </summary>
    ''' <param name="textFiles">TextFile collection in ReleaseData interface.</param>
    Public Sub New(ByVal textFiles As ReleaseLib.TextFiles)
        If textFiles Is Nothing Then
            Throw New ArgumentNullException("textFiles")
        End If
        _textFiles = textFiles
    End Sub

#Region "ITextFiles"
    Public Sub Add(ByVal Item As ReleaseLib.TextFile, ByVal Key As String)
        CheckDisposed()
        _textFiles.Add(Item, Key)
    End Sub

    ''' <summary>
    ''' With no argument, an empty string is passed to the COM Copy, and the COM side decides what
    ''' that means.
    ''' </summary>
    Public Sub Copy(Optional ByVal Directory As String = "")
        CheckDisposed()
        _textFiles.Copy(Directory)
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            CheckDisposed()
            Return _textFiles.Count
        End Get
    End Property

    Public Sub Delete(Optional ByVal Directory As String = "")
        CheckDisposed()
        _textFiles.Delete(Directory)
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        CheckDisposed()
        Return _textFiles.GetEnumerator()
    End Function

    Default Public ReadOnly Property Item(ByVal key As Object) As ITextFile
        Get
            CheckDisposed()
            Return _textFiles.Item(key)
        End Get
    End Property

    Public Sub Remove(ByVal Key As Object)
        CheckDisposed()
        ' Unlike LinksAdapter.Remove, failures here propagate to the caller.
        _textFiles.Remove(Key)
    End Sub

    ''' <summary> Returns an enumerator that can be used to iterate through a collection.</summary>
    ''' <returns>An enumerator that can be used to iterate through the collection.</returns>
    Public Function GetGenericEnumerator() As System.Collections.Generic.IEnumerator(Of ITextFile) Implements System.Collections.Generic.IEnumerable(Of ITextFile).GetEnumerator
        CheckDisposed()
        ' Cast is lazy, so an item that is not an ITextFile fails during enumeration, not here.
        Return CType(_textFiles, IEnumerable).Cast(Of ITextFile)().GetEnumerator()
    End Function
#End Region

End Class
