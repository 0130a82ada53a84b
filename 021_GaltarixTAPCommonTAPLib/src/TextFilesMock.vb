' Keeps an in-memory list of text files and mimics the host's text-file collection. Add snapshots
' each incoming TextFileMock into a new mock, and lookups take either a file name or a 1-based
' integer index, both through FindByNameOrIndex. Copy writes every file to a folder under an
' eight-digit hex name taken from its DocumentID.
Imports Galtarix.ReleaseLib
Imports System.IO

''' <summary>
''' Mock of the delivered KFX ITextFiles object.
''' </summary>
Public Class TextFilesMock : Implements ITextFilesNet

    Private _list As List(Of ITextFile)

    Public Sub New()
        _list = New List(Of ITextFile)
    End Sub

    Public Sub Add(ByVal Item As TextFile, ByVal Key As String) Implements ITextFilesNet.Add
        ' The duplicate check compares Key against stored FileName values; the key itself is not
        ' stored anywhere.
        If FindByNameOrIndex(Key) IsNot Nothing Then
            Throw New ArgumentException("Item already in collection.", Key)
        End If

        Dim tfile As New TextFileMock

        ' Item must actually be a TextFileMock; any other TextFile makes this conversion throw at
        ' run time.
        Dim sourceTFile As TextFileMock = Item
        ' Copies the values into a new mock, so later Test-setter changes on the source do not
        ' reach the list.
        tfile._Init(sourceTFile.FileName, sourceTFile.FileType, "", sourceTFile.DocumentID)
        _list.Add(tfile)
    End Sub

    Public Sub Copy(Optional ByVal Directory As String = "") Implements ITextFilesNet.Copy

        Dim sourceName As String = String.Empty
        Dim destinationName As String = String.Empty
        Dim lastPeriodIndex As Integer = 0
        Dim padded As String = String.Empty

        For Each file As TextFile In _list
            Dim tFile As TextFileMock = file

            ' When the folder does not exist, the file is skipped without an exception.
            If System.IO.Directory.Exists(Directory) = True Then


                sourceName = tFile.FileName
                lastPeriodIndex = sourceName.LastIndexOf("\")

                ' For example, DocumentID 255 with source "C:\in\a.txt" gives "000000FF.txt". A
                ' DocumentID of -1 gives "FFFFFFFF".
                padded = PadFileName(Hex(tFile.DocumentID)) _
                             + GetFileExtension(tFile.FileName)

                destinationName = Directory + "\" + padded
                System.IO.File.Copy(sourceName, destinationName, True)
            End If

        Next

    End Sub

    Public ReadOnly Property Count() As Integer Implements ITextFilesNet.Count
        Get
            Return _list.Count
        End Get
    End Property

    Public Sub Delete(Optional ByVal Directory As String = "") Implements ITextFilesNet.Delete

    End Sub

    Public Function GetEnumerator() As IEnumerator Implements ITextFilesNet.GetEnumerator
        Return _list.GetEnumerator
    End Function

    Default Public ReadOnly Property Item(ByVal Key As Object) As ITextFile
        Get
            Dim item_Renamed As ITextFile
            ' A String key matches FileName; a supported integer key is a 1-based position.
            item_Renamed = FindByNameOrIndex(Key)
            If item_Renamed Is Nothing Then
                Throw New ArgumentException("Key not found in collection", "Key")
            End If
            Return item_Renamed
        End Get

    End Property

    Public Sub Remove(ByVal Key As Object) Implements ITextFilesNet.Remove
        Dim item As ITextFile
        item = FindByNameOrIndex(Key)
        If item Is Nothing Then
            Throw New ArgumentException("Key not found in collection", "Key")
        End If
        _list.Remove(item)
    End Sub
    ' Gets the extension starting with "." from the end of a filename
    Private Function GetFileExtension(ByVal fileName As String) As String
        ' When no "." is found (-1), or it is the first character (0), the result is Nothing, and
        ' the concatenation in Copy then adds nothing.
        Dim extIndex = fileName.LastIndexOf(".")
        If extIndex > 0 Then
            Return fileName.Substring(extIndex)
        End If
        Return Nothing
    End Function

    Private Function PadFileName(ByVal fileName As String) As String
        Dim pad = ""
        For I = fileName.Length To 7
            pad = pad + "0"
        Next
        Return pad + fileName
    End Function

    Private Function FindByName(ByVal name As String) As ITextFile
        For Each item As ITextFile In _list
            If item.FileName = name Then
                Return item
            End If
        Next
        Return Nothing
    End Function

    Private Function FindByNameOrIndex(ByVal Key As Object) As ITextFile
        Dim item As ITextFile
        If TypeOf Key Is String Then
            item = FindByName(Key)
        ElseIf TypeOf Key Is Integer Or _
            TypeOf Key Is Long Or _
            TypeOf Key Is Short Or _
            TypeOf Key Is ULong Or _
            TypeOf Key Is UInteger Or _
            TypeOf Key Is UShort Then
            Dim i As Integer
            Dim l = CDec(Key)
            ' Larger values and values below 1 return Nothing here rather than overflowing.
            If l > Integer.MaxValue Or l < 1 Then
                Return Nothing
            End If
            ' Converts to a zero-based index; for example, key 1 selects _list(0).
            i = CInt(Key) - 1
            If i < 0 Or i >= _list.Count Then
                Return Nothing
            End If
            item = _list(i)
        Else
            ' Any other key type, such as Byte or Double, raises a general Exception instead of
            ' returning Nothing.
            Throw New Exception("Unexpected type in FindByNameOrIndex")
        End If
        Return item
    End Function

    ''' <summary>
    ''' Not an interface member; tests use it to empty the list between cases.
    ''' </summary>
    Public Sub RemoveAll()
        _list.Clear()
    End Sub
End Class
