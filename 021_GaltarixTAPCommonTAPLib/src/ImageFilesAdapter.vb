Imports System.Runtime.InteropServices

''' <summary>
''' Wraps the ImageFiles collection of the release data: the pages of the current document.
''' </summary>
Public Class ImageFilesAdapter
    Implements IDisposable
    Implements IImageFilesNet
    Implements IEnumerable(Of ReleaseLib.IImageFile)

    ''' <summary>
    ''' Nothing only after Dispose, because the constructor refuses Nothing, so every member's
    ''' CheckDisposed tells a disposed adapter by this field alone.
    ''' </summary>
    Private _imageFiles As ReleaseLib.ImageFiles

    Public Sub New(ByVal imageFiles As ReleaseLib.ImageFiles)
        If imageFiles Is Nothing Then
            Throw New ArgumentNullException("imageFiles")
        End If
        _imageFiles = imageFiles
    End Sub

    Public Sub CheckDisposed()
        If _imageFiles Is Nothing Then
            Throw New ObjectDisposedException("ImageFilesAdapter")
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Repeated Dispose calls return here; the first one clears the field before the COM
        ' release, so members afterwards throw ObjectDisposedException.
        If _imageFiles Is Nothing Then Exit Sub
        Dim x As Object = _imageFiles
        _imageFiles = Nothing
        ' FinalReleaseComObject releases every reference of the runtime wrapper, so other .NET
        ' code holding the same ImageFiles object loses it too.
        If Marshal.IsComObject(x) Then Marshal.FinalReleaseComObject(x)
    End Sub

    Public Sub Add(ByVal Item As ReleaseLib.IImageFile, ByVal Key As String) Implements IImageFilesNet.Add
        CheckDisposed()
        ' Item and Key go to the COM collection unchanged.
        _imageFiles.Add(Item, Key)
    End Sub

    ''' <summary>
    ''' This is an Integer from the COM side, not a Boolean, and is passed through without
    ''' conversion.
    ''' </summary>
    Public ReadOnly Property ContainsNonImageFile() As Integer Implements IImageFilesNet.ContainsNonImageFile
        Get
            CheckDisposed()
            Return _imageFiles.ContainsNonImageFile
        End Get
    End Property

    ''' <summary>
    ''' Copies the pages to Directory in ImageType; ReleasedDirectory and
    ''' NonImageFilesReleasedDirectory then tell where they went.
    ''' </summary>
    Public Sub Copy(Optional ByVal Directory As String = "", Optional ByVal ImageType As AC_IMAGE_TYPE = AC_IMAGE_TYPE.NONE) Implements IImageFilesNet.Copy
        CheckDisposed()
        ' The enum goes to the COM call as its integer value. The defaults, an empty directory and
        ' NONE, are passed on unchanged, so the COM collection decides what they mean.
        _imageFiles.Copy(Directory, CInt(ImageType))
    End Sub

    Public ReadOnly Property Count() As Integer Implements IImageFilesNet.Count
        Get
            CheckDisposed()
            Return _imageFiles.Count
        End Get
    End Property

    Public Sub Delete(Optional ByVal Directory As String = "") Implements IImageFilesNet.Delete
        CheckDisposed()
        ' The optional directory defaults to an empty string and is passed on as it is.
        _imageFiles.Delete(Directory)
    End Sub

    ''' <summary>
    ''' Default property, so adapter(key) works; the key is handed to the COM collection unchanged.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal key As Object) As ReleaseLib.IImageFile
        Get
            CheckDisposed()
            Return _imageFiles.Item(key)
        End Get
    End Property

    ''' <summary>
    ''' This is read from the COM collection on each get; it reflects the last Copy, not a value the
    ''' adapter stores.
    ''' </summary>
    Public ReadOnly Property NonImageFilesReleasedDirectory() As String Implements IImageFilesNet.NonImageFilesReleasedDirectory
        Get
            CheckDisposed()
            Return _imageFiles.NonImageFilesReleasedDirectory
        End Get
    End Property

    ''' <summary>
    ''' This is exposed as IsReadOnly over the COM ReadOnly property, and both get and set use an
    ''' Integer as the COM side does.
    ''' </summary>
    Public Property IsReadOnly() As Integer Implements IImageFilesNet.IsReadOnly
        Get
            CheckDisposed()
            Return _imageFiles.ReadOnly
        End Get
        Set(ByVal value As Integer)
            CheckDisposed()
            _imageFiles.ReadOnly = value
        End Set
    End Property

    ''' <summary>
    ''' This is read live on each get, like NonImageFilesReleasedDirectory; it tells where the last
    ''' Copy put the pages.
    ''' </summary>
    Public ReadOnly Property ReleasedDirectory() As String Implements IImageFilesNet.ReleasedDirectory
        Get
            CheckDisposed()
            Return _imageFiles.ReleasedDirectory
        End Get
    End Property

    ''' <summary>
    ''' This is an Integer straight from the COM collection, with no conversion.
    ''' </summary>
    Public ReadOnly Property ReleasedToDirectory() As Integer Implements IImageFilesNet.ReleasedToDirectory
        Get
            CheckDisposed()
            Return _imageFiles.ReleasedToDirectory
        End Get
    End Property

    Public Sub Remove(ByVal Key As Object) Implements IImageFilesNet.Remove
        CheckDisposed()
        ' The key is passed to the COM collection unchanged.
        _imageFiles.Remove(Key)
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IImageFilesNet.GetEnumerator, IEnumerable.GetEnumerator
        CheckDisposed()
        Return _imageFiles.GetEnumerator()
    End Function

    Public Function GetGenericEnumerator() As IEnumerator(Of ReleaseLib.IImageFile) Implements IEnumerable(Of ReleaseLib.IImageFile).GetEnumerator
        CheckDisposed()
        ' Cast types the COM enumeration lazily; an element that is not an IImageFile throws
        ' InvalidCastException only when the loop reaches it.
        Return CType(_imageFiles, IEnumerable).Cast(Of ReleaseLib.IImageFile)().GetEnumerator()
    End Function
End Class
