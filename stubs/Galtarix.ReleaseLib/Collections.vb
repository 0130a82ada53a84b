' Stand-in for the ReleaseLib collection and item objects: plain managed lists that keep what a script writes.
Imports System.Collections.Generic
Imports System.IO

Namespace Global.Galtarix.ReleaseLib

    ''' <summary>
    ''' A 1-based list whose items can also be found by name, as the host's collections are.
    ''' </summary>
    Public MustInherit Class KeyedList(Of T)
        Implements IEnumerable

        Protected ReadOnly _items As New List(Of T)

        Protected MustOverride Function KeyOf(item As T) As String

        Public ReadOnly Property Count() As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Public Property [ReadOnly]() As Integer

        Default Public ReadOnly Property Item(key As Object) As T
            Get
                Dim index As Integer = IndexOf(key)
                If index < 0 Then Throw New ArgumentException("Key not found in collection", "key")
                Return _items(index)
            End Get
        End Property

        Protected Function IndexOf(key As Object) As Integer
            If TypeOf key Is String Then
                Return _items.FindIndex(Function(i) String.Equals(KeyOf(i), CStr(key), StringComparison.OrdinalIgnoreCase))
            End If
            Dim position As Integer = CInt(key) - 1
            Return If(position >= 0 AndAlso position < _items.Count, position, -1)
        End Function

        Public Sub Remove(key As Object)
            Dim index As Integer = IndexOf(key)
            If index < 0 Then Throw New ArgumentException("Key not found in collection", "key")
            _items.RemoveAt(index)
        End Sub

        Public Sub RemoveAll()
            _items.Clear()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return New List(Of T)(_items).GetEnumerator()
        End Function

        Friend Sub AddItem(item As T)
            _items.Add(item)
        End Sub
    End Class

    Public Class CustomProperty
        Implements ICustomProperty

        Public Sub New(name As String, value As String)
            Me.Name = name
            Me.Value = value
        End Sub

        Public ReadOnly Property Name As String Implements ICustomProperty.Name
        Public Property Value As String Implements ICustomProperty.Value
    End Class

    Public Class CustomProperties
        Inherits KeyedList(Of ICustomProperty)

        Protected Overrides Function KeyOf(item As ICustomProperty) As String
            Return item.Name
        End Function

        Public Sub Add(name As String, value As String)
            If IndexOf(name) >= 0 Then Throw New ArgumentException("Item already in collection.", name)
            AddItem(New CustomProperty(name, value))
        End Sub
    End Class

    Public Class Link
        Implements ILink

        Public Sub New(source As String, sourceType As KfxLinkSourceType, destination As String)
            Me.Source = source
            Me.SourceType = sourceType
            Me.Destination = destination
        End Sub

        Public Property Source As String Implements ILink.Source
        Public Property SourceType As KfxLinkSourceType Implements ILink.SourceType
        Public ReadOnly Property Destination As String Implements ILink.Destination
    End Class

    ''' <summary>
    ''' Links are found by their destination.
    ''' </summary>
    Public Class Links
        Inherits KeyedList(Of ILink)

        Protected Overrides Function KeyOf(item As ILink) As String
            Return item.Destination
        End Function

        Public Sub Add(source As String, sourceType As KfxLinkSourceType, destination As String)
            AddItem(New Link(source, sourceType, destination))
        End Sub
    End Class

    Public Class IndexField
        Implements IIndexField

        Public Property Name As String Implements IIndexField.Name
        Public Property Type As KfxIndexFieldType Implements IIndexField.Type
        Public Property FieldID As Integer Implements IIndexField.FieldID
        Public Property FieldTypeName As String Implements IIndexField.FieldTypeName
        Public Property FieldTypeDescription As String Implements IIndexField.FieldTypeDescription
        Public Property FieldTypeLength As Short Implements IIndexField.FieldTypeLength
        Public Property FieldTypePrecision As Short Implements IIndexField.FieldTypePrecision
        Public Property FieldTypeScale As Short Implements IIndexField.FieldTypeScale
        Public Property TableName As String = String.Empty Implements IIndexField.TableName
        Public Property FolderClassName As String = String.Empty Implements IIndexField.FolderClassName
        Public Property FolderIndexFieldName As String = String.Empty Implements IIndexField.FolderIndexFieldName
    End Class

    Public Class IndexFields
        Inherits KeyedList(Of IIndexField)

        Protected Overrides Function KeyOf(item As IIndexField) As String
            Return item.Name
        End Function

        Public Sub Add(field As IIndexField)
            AddItem(field)
        End Sub
    End Class

    Public Class BatchField
        Implements IBatchField

        Public Property Name As String Implements IBatchField.Name
        Public Property Type As KfxIndexFieldType Implements IBatchField.Type
        ''' <summary>The value the batch holds for this field at release time.</summary>
        Public Property Value As String = String.Empty
    End Class

    Public Class BatchFields
        Inherits KeyedList(Of IBatchField)
        Implements IBatchFields

        Protected Overrides Function KeyOf(item As IBatchField) As String
            Return item.Name
        End Function

        Public Sub Add(field As IBatchField)
            AddItem(field)
        End Sub

        Private ReadOnly Property IBatchFields_Count As Integer Implements IBatchFields.Count
            Get
                Return Count
            End Get
        End Property
    End Class

    ''' <summary>
    ''' An image type the batch class offers (an item of ImageTypes).
    ''' </summary>
    Public Class ImageType
        Public Property Type As Integer
        Public Property Description As String
        Public Property MultiplePage As Integer
    End Class

    ''' <summary>
    ''' One page of a document: an image file, or a non-image file (an eDocument) with its extension.
    ''' </summary>
    Public Class ImageFile
        Implements IImageFile

        Public Property FileName As String Implements IImageFile.FileName
        Public Property ImageType As Integer Implements IImageFile.ImageType
        Public Property NonImageFileExtension As String = String.Empty Implements IImageFile.NonImageFileExtension
        Public Property RawOriginalFileName As String = String.Empty Implements IImageFile.RawOriginalFileName

        Public Sub Copy(Optional Directory As String = "") Implements IImageFile.Copy
            File.Copy(FileName, Path.Combine(Directory, Path.GetFileName(FileName)), True)
        End Sub

        Public Sub Delete(Optional Directory As String = "") Implements IImageFile.Delete
            Dim target As String = Path.Combine(Directory, Path.GetFileName(FileName))
            If File.Exists(target) Then File.Delete(target)
        End Sub
    End Class

    ''' <summary>
    ''' The pages of the current document. Copy writes them to a folder: a single-page image type
    ''' gives one file per page named by the hex page number, a multi-page type one file named
    ''' after the document ID with every page (TIFF pages joined into a multi-page TIFF, the page
    ''' images of a PDF type written as a PDF); the stand-in converts no other image format.
    ''' </summary>
    Public Class ImageFiles
        Inherits KeyedList(Of IImageFile)

        Private ReadOnly _useOriginalFileNames As Boolean

        Public Sub New(useOriginalFileNames As Boolean)
            _useOriginalFileNames = useOriginalFileNames
        End Sub

        ''' <summary>The document the pages belong to.</summary>
        Public Property DocumentID As Integer

        Protected Overrides Function KeyOf(item As IImageFile) As String
            Return item.FileName
        End Function

        Public Sub Add(item As IImageFile, Optional key As String = "")
            AddItem(item)
        End Sub

        Public ReadOnly Property ReleasedDirectory As String
        Public ReadOnly Property NonImageFilesReleasedDirectory As String
        Public ReadOnly Property ReleasedToDirectory As Integer

        Public ReadOnly Property ContainsNonImageFile As Integer
            Get
                Return If(_items.Exists(Function(i) i.NonImageFileExtension <> String.Empty), -1, 0)
            End Get
        End Property

        ''' <summary>
        ''' imageType is an image type number; a negative one (none) copies the pages unchanged.
        ''' </summary>
        Public Sub Copy(Optional Directory As String = "", Optional imageType As Integer = -1)
            Directory = Directory.TrimEnd("\"c, "/"c)
            Dim multiPage As Boolean = (imageType >= 0 AndAlso imageType <= 5) OrElse imageType = 16 OrElse imageType >= 200
            Dim extension As String = ExtensionOf(imageType)
            Dim multiPages As New List(Of String)
            For index As Integer = 1 To _items.Count
                Dim page As IImageFile = _items(index - 1)
                If page.NonImageFileExtension <> String.Empty Then
                    Dim name As String = If(_useOriginalFileNames, page.RawOriginalFileName, Hex(index))
                    File.Copy(page.FileName, Path.Combine(Directory, name & "." & page.NonImageFileExtension), True)
                    _NonImageFilesReleasedDirectory = Directory
                ElseIf multiPage Then
                    multiPages.Add(page.FileName)
                Else
                    Dim name As String = If(_useOriginalFileNames AndAlso page.RawOriginalFileName <> String.Empty, page.RawOriginalFileName, Hex(index))
                    If extension = String.Empty Then extension = Path.GetExtension(page.FileName).TrimStart("."c)
                    File.Copy(page.FileName, Path.Combine(Directory, name & "." & extension), True)
                    _ReleasedDirectory = Directory
                End If
            Next
            If multiPages.Count > 0 Then
                ' One file per document, a single TIFF page as it is; other types than TIFF and PDF keep the first page's data.
                Dim target As String = Path.Combine(Directory, Hex(DocumentID).PadLeft(8, "0"c) & "." & extension)
                If extension = "TIF" AndAlso multiPages.Count > 1 Then
                    WriteMultiPageTiff(multiPages, target)
                ElseIf extension = "PDF" Then
                    WritePdf(multiPages, target)
                Else
                    File.Copy(multiPages(0), target, True)
                End If
                _ReleasedDirectory = target
            End If
            _ReleasedToDirectory = 1
        End Sub

        ''' <summary>
        ''' Joins TIFF files of one byte order into one multi-page TIFF: each file is appended with its
        ''' offsets moved by its position, and the last page directory of each file points to the first
        ''' of the next.
        ''' </summary>
        Private Shared Sub WriteMultiPageTiff(files As List(Of String), target As String)
            Dim typeSizes() As Integer = {1, 1, 1, 2, 4, 8, 1, 1, 2, 4, 8, 4, 8}
            Dim parts As New List(Of Byte())
            Dim shift As Integer = 0
            Dim previous As Byte() = Nothing
            Dim previousNext As Integer = 0
            For Each fileName As String In files
                Dim data As Byte() = File.ReadAllBytes(fileName)
                Dim big As Boolean = data(0) = &H4D
                Dim ifd As Integer = CInt(ReadUInt(data, 4, 4, big))
                If previous IsNot Nothing Then WriteUInt(previous, previousNext, 4, big, ifd + shift)
                Do While ifd <> 0
                    Dim count As Integer = CInt(ReadUInt(data, ifd, 2, big))
                    For e As Integer = 0 To count - 1
                        Dim entry As Integer = ifd + 2 + 12 * e
                        Dim tag As Integer = CInt(ReadUInt(data, entry, 2, big))
                        Dim type As Integer = CInt(ReadUInt(data, entry + 2, 2, big))
                        Dim n As Integer = CInt(ReadUInt(data, entry + 4, 4, big))
                        Dim size As Integer = typeSizes(If(type < typeSizes.Length, type, 0))
                        Dim valuePos As Integer = entry + 8
                        If size * n > 4 Then
                            valuePos = CInt(ReadUInt(data, entry + 8, 4, big))
                            WriteUInt(data, entry + 8, 4, big, valuePos + shift)
                        End If
                        ' Strip, free, tile and JPEG offsets point into the file's data.
                        If tag = 273 OrElse tag = 288 OrElse tag = 324 OrElse tag = 513 Then
                            For v As Integer = valuePos To valuePos + size * (n - 1) Step size
                                WriteUInt(data, v, size, big, ReadUInt(data, v, size, big) + shift)
                            Next
                        End If
                    Next
                    Dim nextPos As Integer = ifd + 2 + 12 * count
                    ifd = CInt(ReadUInt(data, nextPos, 4, big))
                    If ifd = 0 Then
                        previous = data
                        previousNext = nextPos
                    Else
                        WriteUInt(data, nextPos, 4, big, ifd + shift)
                    End If
                Loop
                parts.Add(data)
                shift += data.Length
                ' The next file starts on a word boundary.
                If shift Mod 2 = 1 Then
                    parts.Add(New Byte() {0})
                    shift += 1
                End If
            Next
            Using output As FileStream = File.Create(target)
                For Each part As Byte() In parts
                    output.Write(part, 0, part.Length)
                Next
            End Using
        End Sub

        ''' <summary>
        ''' Writes the page images as a PDF of one page each, in their order: every image kept
        ''' uncompressed as 8-bit RGB, on a page of the image's size at its resolution (72 dpi if it has none).
        ''' </summary>
        Private Shared Sub WritePdf(files As List(Of String), target As String)
            Dim objects As New List(Of Byte())
            Dim kids As New List(Of String)
            For Each fileName As String In files
                Using page As New Drawing.Bitmap(fileName)
                    Dim pixels As New List(Of Byte)
                    For y As Integer = 0 To page.Height - 1
                        For x As Integer = 0 To page.Width - 1
                            Dim c As Drawing.Color = page.GetPixel(x, y)
                            pixels.AddRange({c.R, c.G, c.B})
                        Next
                    Next
                    Dim w As String = (page.Width * 72 / If(page.HorizontalResolution > 0, page.HorizontalResolution, 72)).ToString("0.##", Globalization.CultureInfo.InvariantCulture)
                    Dim h As String = (page.Height * 72 / If(page.VerticalResolution > 0, page.VerticalResolution, 72)).ToString("0.##", Globalization.CultureInfo.InvariantCulture)
                    Dim n As Integer = objects.Count + 3
                    objects.Add(PdfStream(String.Format("/Type /XObject /Subtype /Image /Width {0} /Height {1} /ColorSpace /DeviceRGB /BitsPerComponent 8", page.Width, page.Height), pixels.ToArray()))
                    objects.Add(PdfStream("", Text.Encoding.ASCII.GetBytes(String.Format("q {0} 0 0 {1} 0 0 cm /Im Do Q", w, h))))
                    objects.Add(Text.Encoding.ASCII.GetBytes(String.Format("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 {0} {1}] /Resources << /XObject << /Im {2} 0 R >> >> /Contents {3} 0 R >>", w, h, n, n + 1)))
                    kids.Add((n + 2) & " 0 R")
                End Using
            Next
            objects.Insert(0, Text.Encoding.ASCII.GetBytes("<< /Type /Catalog /Pages 2 0 R >>"))
            objects.Insert(1, Text.Encoding.ASCII.GetBytes(String.Format("<< /Type /Pages /Kids [{0}] /Count {1} >>", String.Join(" ", kids), kids.Count)))
            Using output As New MemoryStream
                Dim offsets As New Text.StringBuilder
                WriteAscii(output, "%PDF-1.4" & vbLf)
                For i As Integer = 0 To objects.Count - 1
                    offsets.Append(output.Position.ToString("D10") & " 00000 n " & vbLf)
                    WriteAscii(output, (i + 1) & " 0 obj" & vbLf)
                    output.Write(objects(i), 0, objects(i).Length)
                    WriteAscii(output, vbLf & "endobj" & vbLf)
                Next
                WriteAscii(output, String.Format("xref{0}0 {1}{0}0000000000 65535 f {0}{2}trailer{0}<< /Size {1} /Root 1 0 R >>{0}startxref{0}{3}{0}%%EOF{0}",
                                                 vbLf, objects.Count + 1, offsets, output.Position))
                File.WriteAllBytes(target, output.ToArray())
            End Using
        End Sub

        Private Shared Function PdfStream(dictionary As String, data As Byte()) As Byte()
            Dim head As Byte() = Text.Encoding.ASCII.GetBytes(String.Format("<< {0} /Length {1} >>{2}stream{2}", dictionary, data.Length, vbLf))
            Return head.Concat(data).Concat(Text.Encoding.ASCII.GetBytes(vbLf & "endstream")).ToArray()
        End Function

        Private Shared Sub WriteAscii(output As Stream, value As String)
            Dim bytes As Byte() = Text.Encoding.ASCII.GetBytes(value)
            output.Write(bytes, 0, bytes.Length)
        End Sub

        Private Shared Function ReadUInt(data As Byte(), pos As Integer, size As Integer, big As Boolean) As Long
            Dim value As Long = 0
            For i As Integer = 0 To size - 1
                value = value Or (CLng(data(pos + i)) << (8 * If(big, size - 1 - i, i)))
            Next
            Return value
        End Function

        Private Shared Sub WriteUInt(data As Byte(), pos As Integer, size As Integer, big As Boolean, value As Long)
            For i As Integer = 0 To size - 1
                data(pos + i) = CByte((value >> (8 * If(big, size - 1 - i, i))) And &HFF)
            Next
        End Sub

        Public Sub Delete(Optional Directory As String = "")
            For Each page As IImageFile In _items
                page.Delete(Directory)
            Next
        End Sub

        Private Shared Function ExtensionOf(imageType As Integer) As String
            Select Case imageType
                Case 0 To 11, 16 : Return "TIF"
                Case 12 : Return "PCX"
                Case 13 : Return "BMP"
                Case 14 : Return "JPG"
                Case 15 : Return "CAL"
                Case Is >= 200 : Return "PDF"
                Case Else : Return String.Empty
            End Select
        End Function
    End Class

    ''' <summary>
    ''' A text file (OCR output) of the current document.
    ''' </summary>
    Public Class TextFile
        Implements ITextFile

        Public Property FileName As String Implements ITextFile.FileName
        Public Property DocumentID As Integer

        Public Sub Copy(Optional Directory As String = "")
            File.Copy(FileName, Path.Combine(Directory, Hex(DocumentID).PadLeft(8, "0"c) & Path.GetExtension(FileName)), True)
        End Sub

        Public Sub Delete(Optional Directory As String = "")
            Dim target As String = Path.Combine(Directory, Hex(DocumentID).PadLeft(8, "0"c) & Path.GetExtension(FileName))
            If File.Exists(target) Then File.Delete(target)
        End Sub
    End Class

    Public Class TextFiles
        Inherits KeyedList(Of ITextFile)

        Private ReadOnly _defaultDirectory As String

        Public Sub New(defaultDirectory As String)
            _defaultDirectory = defaultDirectory
        End Sub

        Protected Overrides Function KeyOf(item As ITextFile) As String
            Return item.FileName
        End Function

        Public Sub Add(item As TextFile, Optional key As String = "")
            AddItem(item)
        End Sub

        ''' <summary>
        ''' An empty directory copies to the text file path of the release setup.
        ''' </summary>
        Public Sub Copy(Optional Directory As String = "")
            For Each textFile As TextFile In _items
                textFile.Copy(If(Directory = String.Empty, _defaultDirectory, Directory))
            Next
        End Sub

        Public Sub Delete(Optional Directory As String = "")
            For Each textFile As TextFile In _items
                textFile.Delete(If(Directory = String.Empty, _defaultDirectory, Directory))
            Next
        End Sub
    End Class

    Public Class Value
        Implements IValue

        Public Sub New(sourceName As String, sourceType As KfxLinkSourceType, destination As String, value As String)
            Me.SourceName = sourceName
            Me.SourceType = sourceType
            Me.Destination = destination
            Me.Value = value
        End Sub

        Public ReadOnly Property Destination As String Implements IValue.Destination
        Public ReadOnly Property Value As String Implements IValue.Value
        Public ReadOnly Property SourceName As String Implements IValue.SourceName
        Public ReadOnly Property SourceType As KfxLinkSourceType Implements IValue.SourceType
    End Class

    Public Class Values
        Inherits KeyedList(Of Value)

        Protected Overrides Function KeyOf(item As Value) As String
            Return item.Destination
        End Function

        Public Sub Add(item As Value)
            AddItem(item)
        End Sub
    End Class

End Namespace
