' Provides in-memory implementations of the ReleaseLib item interfaces (batch field, custom
' property, image file, index field, link) and of the *Net collection interfaces that hold them,
' keeping their state in private fields and generic lists. Item objects are filled through a
' constructor, _Init or Initialize, and the write-only properties ending in Test overwrite values
' that the interfaces expose as read-only. Every collection resolves keys with one scheme: a
' String is matched against an item's name (a link's Destination, an image's FileName), while an
' integral key is a 1-based position. Item and Remove turn a miss into an ArgumentException.
' ImageFilesMock.Copy is the one member that touches the file system, and CustomPropertiesMock
' keeps a second list so that Apply and Load can save and restore its contents.
Namespace Mockup
    ''' <summary>
    ''' Holds a batch field's name and index-field type. There is no constructor that sets them, so
    ''' they keep their default values (Nothing and the enum's zero value) until _Init is called.
    ''' </summary>
    Public Class BatchFieldMock
        Implements ReleaseLib.IBatchField

        Private _name As String
        Private _type As ReleaseLib.KfxIndexFieldType

        ''' <summary>
        ''' This is a plain Sub outside the interface. It may be called again to overwrite both
        ''' values.
        ''' </summary>
        Public Sub _Init(Name As String, Type As ReleaseLib.KfxIndexFieldType)
            _name = Name
            _type = Type
        End Sub

        Public ReadOnly Property Type As ReleaseLib.KfxIndexFieldType Implements ReleaseLib.IBatchField.Type
            Get
                Return _type
            End Get
        End Property

        Public ReadOnly Property Name As String Implements ReleaseLib.IBatchField.Name
            Get
                Return _name
            End Get
        End Property
    End Class
End Namespace

''' <summary>
''' Declared outside the Mockup namespace, unlike the other classes here. Fields keep their
''' insertion order, and both the 1-based index and the enumerator follow that order.
''' </summary>
Public Class BatchFieldsMock
    Implements IBatchFieldsNet

    Private _list As New List(Of ReleaseLib.IBatchField)

    Public ReadOnly Property Count As Integer Implements IBatchFieldsNet.Count
        Get
            Return _list.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IBatchFieldsNet.GetEnumerator
        ' Returns the List's own enumerator. Adding or removing a field while a For Each loop runs
        ' over it makes the next MoveNext throw InvalidOperationException.
        Return _list.GetEnumerator
    End Function

    ''' <summary>
    ''' Accepts a String name or an integral 1-based position. A missing name and an out-of-range
    ''' position both raise ArgumentException. A key of any other type, including Nothing, raises
    ''' the plain Exception thrown in FindByNameOrIndex.
    ''' </summary>
    Public ReadOnly Property Item(key As Object) As ReleaseLib.IBatchField
        Get
            Dim result = FindByNameOrIndex(key)

            If result Is Nothing Then
                Throw New ArgumentException("Key not found in collection", "Key")
            End If

            Return result
        End Get
    End Property

    ''' <summary>
    ''' Resolves the key the same way as Item. Key.ToString() is reached only after the type check
    ''' has passed, so a Nothing key fails earlier with the plain Exception.
    ''' </summary>
    Public Sub Remove(key As Object)
        Dim found = FindByNameOrIndex(key)

        If found Is Nothing Then
            Throw New ArgumentException("Key not found in collection", key.ToString())
        End If

        _list.Remove(found)
    End Sub

    ''' <summary>
    ''' Rejects a second field with a name already present, so name lookups find a single match. The
    ''' name is also used as the exception's parameter name. field must not be Nothing, because
    ''' field.Name is read first.
    ''' </summary>
    Public Sub Add(field As ReleaseLib.IBatchField)
        If FindByName(field.Name) IsNot Nothing Then
            Throw New ArgumentException("Item already in collection.", field.Name)
        End If

        _list.Add(field)
    End Sub

    ''' <summary>
    ''' Scans the list linearly in insertion order and returns the first field whose Name equals
    ''' name, or Nothing if none does.
    ''' </summary>
    Private Function FindByName(name As String) As ReleaseLib.IBatchField

        For Each field In _list
            If field.Name = name Then
                Return field
            End If
        Next

        Return Nothing
    End Function

    Private Function FindByNameOrIndex(Key As Object) As ReleaseLib.IBatchField

        If TypeOf Key Is String Then
            Return FindByName(CType(Key, String))
        ElseIf TypeOf Key Is Integer Or _
               TypeOf Key Is Long Or _
               TypeOf Key Is Short Or _
               TypeOf Key Is ULong Or _
               TypeOf Key Is UInteger Or _
               TypeOf Key Is UShort Then
            ' Converting to Decimal lets one comparison cover every listed type, including ULong
            ' values above Long.MaxValue that Integer or Long could not hold. Keys 1 through
            ' Integer.MaxValue pass. Zero, negative values and anything larger return Nothing
            ' before the Integer conversion below could overflow.
            Dim value = CType(Key, Decimal)

            If value > Integer.MaxValue Or value < 1 Then
                Return Nothing
            End If

            ' The range check above guarantees that this conversion fits in an Integer.
            Dim pos As Integer = CType(Key, Integer)

            'The Batch Property Fields are 1-based
            pos = pos - 1

            'Range check to ensure no overflow at -1 or array out of range
            If pos < 0 Or pos >= _list.Count Then
                Return Nothing
            Else
                ' Example: with three fields, key 1 gives pos 0 and returns _list(0), and key 3
                ' returns _list(2). Key 4 gives pos 3, which equals Count, so the method returns
                ' Nothing.
                Return _list(pos)
            End If
        Else
            ' Any other key type, such as Byte, Decimal, Double or Nothing, ends here with a plain
            ' Exception instead of ArgumentException.
            Throw New Exception("Unexpected type in FindByNameOrIndex")
        End If
    End Function

    ''' <summary>
    ''' After clearing, positions start again at 1 with the next Add.
    ''' </summary>
    Public Sub RemoveAll()
        _list.Clear()
    End Sub
End Class

Namespace Mockup
    ''' <summary>
    ''' Keeps the live properties in _list and a saved set in _storedList. Apply copies live into
    ''' saved, and Load copies saved back into live. This lets callers roll back any Add, Remove or
    ''' RemoveAll made since the last Apply.
    ''' </summary>
    Public Class CustomPropertiesMock
        Implements ICustomPropertiesNet

        Private _list As New List(Of ReleaseLib.ICustomProperty)
        ''' <summary>
        ''' Starts empty, so calling Load before any Apply clears every property.
        ''' </summary>
        Private _storedList As New List(Of ReleaseLib.ICustomProperty)
        ''' <summary>
        ''' Stored as an Integer flag. Nothing in this class reads it, so it does not block Add or
        ''' Remove.
        ''' </summary>
        Private _readOnly As Integer

        ''' <summary>
        ''' Rejects a duplicate name with ArgumentException. Otherwise it wraps the name and value
        ''' in a new CustomPropertyMock and appends it to the end of the list.
        ''' </summary>
        Public Sub Add(Name As String, Value As String) Implements ICustomPropertiesNet.Add
            If FindByName(Name) IsNot Nothing Then
                Throw New ArgumentException("Item already in collection.", Name)
            End If

            Dim value_ As ReleaseLib.ICustomProperty = New CustomPropertyMock()
            ' CustomPropertyMock._Init ignores its first two arguments, so Nothing is passed for
            ' both.
            value_._Init(Nothing, Nothing, Name, Value)
            _list.Add(value_)
        End Sub

        Public ReadOnly Property Count As Integer Implements ICustomPropertiesNet.Count
            Get
                Return _list.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements ICustomPropertiesNet.GetEnumerator
            Return _list.GetEnumerator()
        End Function

        ''' <summary>
        ''' Resolves keys as BatchFieldsMock.Item does: a String name or a 1-based position, with
        ''' ArgumentException on a miss.
        ''' </summary>
        Public ReadOnly Property Item(Key As Object) As ReleaseLib.ICustomProperty
            Get
                Dim result = FindByNameOrIndex(Key)

                If result Is Nothing Then
                    Throw New ArgumentException("Key not found in collection", "Key")
                End If

                Return result
            End Get
        End Property

        Public Property [ReadOnly] As Integer
            Get
                Return _readOnly
            End Get
            Set(value As Integer)
                _readOnly = value
            End Set
        End Property

        ''' <summary>
        ''' A successful lookup removes that exact object from the live list only. The saved list is
        ''' left alone, so a later Load brings the item back.
        ''' </summary>
        Public Sub Remove(Key As Object) Implements ICustomPropertiesNet.Remove
            Dim found = FindByNameOrIndex(Key)

            If found Is Nothing Then
                Throw New ArgumentException("Key not found in collection", Key.ToString())
            End If

            _list.Remove(found)
        End Sub

        Public Sub RemoveAll() Implements ICustomPropertiesNet.RemoveAll
            _list.Clear()
        End Sub

        Private Function FindByName(name As String) As ReleaseLib.ICustomProperty

            For Each value_ In _list
                If value_.Name = name Then
                    Return value_
                End If
            Next

            Return Nothing
        End Function


        Private Function FindByNameOrIndex(Key As Object) As ReleaseLib.ICustomProperty

            If TypeOf Key Is String Then
                Return FindByName(CType(Key, String))
            ElseIf TypeOf Key Is Integer Or _
                   TypeOf Key Is Long Or _
                   TypeOf Key Is Short Or _
                   TypeOf Key Is ULong Or _
                   TypeOf Key Is UInteger Or _
                   TypeOf Key Is UShort Then
                ' Example: with two properties, key 2 passes the range check and returns _list(1).
                ' Key 3 gives pos 2, which equals Count, so it returns Nothing, and a Long key of
                ' 0 is rejected before any conversion to Integer.
                Dim value = CType(Key, Decimal)

                If value > Integer.MaxValue Or value < 1 Then
                    Return Nothing
                End If

                Dim pos As Integer = CType(Key, Integer)

                'The Batch Property Fields are 1-based
                pos = pos - 1

                'Range check to ensure no overflow at -1 or array out of range
                If pos < 0 Or pos >= _list.Count Then
                    Return Nothing
                Else
                    Return _list(pos)
                End If
            Else
                Throw New Exception("Unexpected type in FindByNameOrIndex")
            End If
        End Function

        ''' <summary>
        ''' Clears the saved list first so that it mirrors _list exactly instead of accumulating
        ''' items. Items are copied by reference, so a Value changed after Apply is still changed
        ''' after Load. Example: add A and B, Apply, remove A, then Load, and the list holds A and B
        ''' again.
        ''' </summary>
        Public Sub Apply()
            _storedList.Clear()
            Dim linkEnumerator As IEnumerator = _list.GetEnumerator()

            While linkEnumerator.MoveNext()
                Dim link As ReleaseLib.ICustomProperty = DirectCast(linkEnumerator.Current, ReleaseLib.ICustomProperty)
                _storedList.Add(link)
            End While
        End Sub

        ''' <summary>
        ''' Clears _list before refilling it, so the result equals the last snapshot rather than the
        ''' snapshot plus the current items. _storedList is left intact, so Load can be repeated.
        ''' </summary>
        Public Sub Load()
            _list.Clear()

            Dim linkEnumerator As IEnumerator = _storedList.GetEnumerator()

            While linkEnumerator.MoveNext()
                Dim link As ReleaseLib.ICustomProperty = DirectCast(linkEnumerator.Current, ReleaseLib.ICustomProperty)
                _list.Add(link)
            End While
        End Sub
    End Class

    ''' <summary>
    ''' Holds one property's name and value. The name is fixed once _Init has run. Value stays
    ''' writable, and a change to it is seen by every collection list that holds this object.
    ''' </summary>
    Public Class CustomPropertyMock
        Implements ReleaseLib.ICustomProperty

        Private _name As String
        Private _value As String
        Private _propertyMember As Integer

        ''' <summary>
        ''' Stores only Name and Value. pProperty and pRelSetup are ignored, and the result is
        ''' always KFX_REL_SUCCESS.
        ''' </summary>
        Public Function _Init(pProperty As Object, pRelSetup As Object, Name As String, Value As String) As ReleaseLib.KfxReturnValue Implements ReleaseLib.ICustomProperty._Init
            _name = Name
            _value = Value
            Return ReleaseLib.KfxReturnValue.KFX_REL_SUCCESS
        End Function

        ''' <summary>
        ''' Only stores an integer. No other member here reads or derives from it.
        ''' </summary>
        Public Property _Property As Integer Implements ReleaseLib.ICustomProperty._Property
            Get
                Return _propertyMember
            End Get
            Set(value As Integer)
                _propertyMember = value
            End Set
        End Property

        Public ReadOnly Property Name As String Implements ReleaseLib.ICustomProperty.Name
            Get
                Return _name
            End Get
        End Property

        Public Property Value As String Implements ReleaseLib.ICustomProperty.Value
            Get
                Return _value
            End Get
            Set(value1 As String)
                _value = value1
            End Set
        End Property
    End Class
End Namespace

Namespace Mockup
    ''' <summary>
    ''' Holds image-file metadata in fields. Values can be set by _Init (name and type only), by
    ''' Initialize (five values), or one at a time through the Test setters.
    ''' </summary>
    Public Class ImageFileMock
        Implements ReleaseLib.IImageFile

        Private _copiedFileName As String
        Private _filename As String
        Private _imageType As Integer
        Private _nonImageFileExtension As String
        Private _rawOriginalFileName As String
        Private _uniqueDocumentID As Integer

        ''' <summary>
        ''' Only Name and Type are stored. Directory, DestName and Extension are accepted and
        ''' dropped, so the other fields keep their earlier values.
        ''' </summary>
        Public Sub _Init(Name As String, Type As Integer, Optional ByVal Directory As String = "", _
            Optional ByVal DestName As String = "", Optional ByVal Extension As String = "")
            _filename = Name
            _imageType = Type
        End Sub

        ''' <summary>
        ''' Sets exactly the five values that ImageFilesMock.Add reads from an incoming file when it
        ''' builds its own copy.
        ''' </summary>
        Public Sub Initialize(filename As String, imageType As Integer, rawOriginalFilename As String, _
                              nonImageFileExtension As String, documentID As Integer)
            _filename = filename
            _imageType = imageType
            _rawOriginalFileName = rawOriginalFilename
            _nonImageFileExtension = nonImageFileExtension
            _uniqueDocumentID = documentID
        End Sub

        Public Property CopiedFileName As String
            Get
                Return _copiedFileName
            End Get
            Set(value As String)
                _copiedFileName = value
            End Set
        End Property

        Public Sub Copy(Optional Directory As String = "") Implements ReleaseLib.IImageFile.Copy

        End Sub

        Public Sub Delete(Optional Directory As String = "") Implements ReleaseLib.IImageFile.Delete

        End Sub

        Public ReadOnly Property FileName As String Implements ReleaseLib.IImageFile.FileName
            Get
                Return _filename
            End Get
        End Property

        ''' <summary>
        ''' Writes the same field that FileName reads. Each Test setter below does the same for its
        ''' own field.
        ''' </summary>
        Public WriteOnly Property FileNameTest As String
            Set(value As String)
                _filename = value
            End Set
        End Property

        Public ReadOnly Property ImageType As Integer Implements ReleaseLib.IImageFile.ImageType
            Get
                Return _imageType
            End Get
        End Property

        Public WriteOnly Property ImageTypeTest As Integer
            Set(value As Integer)
                _imageType = value
            End Set
        End Property

        Public ReadOnly Property NonImageFileExtension As String Implements ReleaseLib.IImageFile.NonImageFileExtension
            Get
                Return _nonImageFileExtension
            End Get
        End Property

        Public WriteOnly Property NonImageFileExtensionTest As String
            Set(value As String)
                _nonImageFileExtension = value
            End Set
        End Property

        Public ReadOnly Property RawOriginalFileName As String Implements ReleaseLib.IImageFile.RawOriginalFileName
            Get
                Return _rawOriginalFileName
            End Get
        End Property

        Public WriteOnly Property RawOriginalFileNameTest As String
            Set(value As String)
                _rawOriginalFileName = value
            End Set
        End Property

        ''' <summary>
        ''' Read and written directly, and also set by Initialize's documentID argument.
        ''' ImageFilesMock.Add carries it over to the stored copy.
        ''' </summary>
        Public Property DocumentID As Integer
            Get
                Return _uniqueDocumentID
            End Get
            Set(value As Integer)
                _uniqueDocumentID = value
            End Set
        End Property

    End Class
End Namespace

Namespace Mockup
    ''' <summary>
    ''' Holds copies of the added image files, together with release values. Copy updates two of
    ''' these values, and the Test setters can overwrite them.
    ''' </summary>
    Public Class ImageFilesMock
        Implements IImageFilesNet

        Private _list As New List(Of ReleaseLib.IImageFile)
        ''' <summary>
        ''' Copy sets this to the full destination path of the last image file it copied (one with
        ''' an empty extension). It holds a file path, not a folder.
        ''' </summary>
        Private _releasedDirectory As String
        Private _containsNonImageFile As Integer
        Private _nonImageFilesReleasedDirectory As String
        Private _readOnly As Integer
        Private _releasedToDirectory As Integer

        ''' <summary>
        ''' Decides in Copy whether a non-image file keeps its source name or is renamed by
        ''' position.
        ''' </summary>
        Private _useOriginalFileName As Boolean

        ''' <summary>
        ''' Item must be an ImageFileMock, because it is converted to one. A new ImageFileMock is
        ''' stored with the copied values, so later changes to Item do not reach the stored entry.
        ''' Key is used only for the duplicate check, where it is compared with the stored
        ''' FileNames, and it is not kept.
        ''' </summary>
        Public Sub Add(Item As ReleaseLib.IImageFile, Key As String) Implements IImageFilesNet.Add
            If FindItem(Key) IsNot Nothing Then
                Throw New ArgumentException("Item already in collection.", Key)
            End If

            Dim mockImageFile As New ImageFileMock
            Dim imageFile As ImageFileMock = Item

            mockImageFile.Initialize(imageFile.FileName, imageFile.ImageType, imageFile.RawOriginalFileName, imageFile.NonImageFileExtension, imageFile.DocumentID)
            _list.Add(mockImageFile)
        End Sub

        Public ReadOnly Property ContainsNonImageFile As Integer Implements IImageFilesNet.ContainsNonImageFile
            Get
                Return _containsNonImageFile
            End Get
        End Property

        Public WriteOnly Property ContainsNonImageFileTest As Integer
            Set(value As Integer)
                _containsNonImageFile = value
            End Set
        End Property

        ''' <summary>
        ''' For each entry, copies the source file into Directory and overwrites any existing file.
        ''' Image files are skipped when ImageType is GALTARIX_PDF. Non-image files are named either
        ''' by their source name or by their 1-based position plus extension.
        ''' </summary>
        Public Sub Copy(Optional Directory As String = "", Optional ImageType As AC_IMAGE_TYPE = AC_IMAGE_TYPE.NONE) Implements IImageFilesNet.Copy
            Dim __destinationFileName As String = String.Empty
            Dim __sourceFileName As String = String.Empty
            Dim __idx As Integer = 0
            Dim __name As String = String.Empty

            For __i As Integer = 0 To _list.Count - 1
                Dim imageFile As ImageFileMock = _list(__i)

                ' If Directory does not exist, including the default empty string, the entry is
                ' skipped with no exception. The released-directory values then keep whatever they
                ' held before.
                If System.IO.Directory.Exists(Directory) Then
                    __sourceFileName = imageFile.FileName

                    If imageFile.NonImageFileExtension = String.Empty Then
                        If ImageType <> AC_IMAGE_TYPE.GALTARIX_PDF Then
                            ' Example: for "C:\in\page1.tif", LastIndexOf gives 5 and Substring(6,
                            ' 9) yields "page1.tif". With no backslash, the index is -1 and the
                            ' whole name is used.
                            __idx = __sourceFileName.LastIndexOf("\")
                            __name = __sourceFileName.Substring(__idx + 1, __sourceFileName.Length - __idx - 1)
                        Else
                            Continue For
                        End If
                    Else
                        If _useOriginalFileName Then
                            __idx = __sourceFileName.LastIndexOf("\")
                            __name = __sourceFileName.Substring(__idx + 1, __sourceFileName.Length - __idx - 1)
                        Else
                            ' Example: the third entry (__i = 2) with extension "pdf" becomes
                            ' "3.pdf". Skipped entries still count toward the position, and a dot
                            ' is always inserted before the extension.
                            __name = (__i + 1).ToString()
                            __name = String.Concat(__name, ".", imageFile.NonImageFileExtension)
                        End If
                    End If

                    __destinationFileName = String.Concat(Directory, "\", __name)

                    ' After the loop, _releasedDirectory holds the last image destination path,
                    ' while _nonImageFilesReleasedDirectory holds Directory if any non-image file
                    ' was copied.
                    If imageFile.NonImageFileExtension = String.Empty Then
                        _releasedDirectory = __destinationFileName
                    Else
                        _nonImageFilesReleasedDirectory = Directory
                    End If

                    ' True allows overwriting. A missing source file makes File.Copy throw, which
                    ' stops the loop and leaves the earlier copies and the values already assigned
                    ' in place.
                    IO.File.Copy(__sourceFileName, __destinationFileName, True)
                End If
            Next
        End Sub

        Public ReadOnly Property Count As Integer Implements IImageFilesNet.Count
            Get
                Return _list.Count
            End Get
        End Property

        Public Sub Delete(Optional Directory As String = "") Implements IImageFilesNet.Delete

        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IImageFilesNet.GetEnumerator
            Return _list.GetEnumerator()
        End Function

        ''' <summary>
        ''' Matches the stored FileName against the key. Add relies on this for its duplicate check.
        ''' </summary>
        Private Function FindItemByName(fileName As String) As ReleaseLib.IImageFile
            For Each imageFile As ReleaseLib.IImageFile In _list
                If imageFile.FileName = fileName Then
                    Return imageFile
                End If
            Next

            Return Nothing
        End Function

        Private Function FindItem(Key As Object) As ReleaseLib.IImageFile

            If TypeOf Key Is String Then
                Return FindItemByName(CType(Key, String))
            ElseIf TypeOf Key Is Integer Or _
                TypeOf Key Is Long Or _
                TypeOf Key Is Short Or _
                TypeOf Key Is ULong Or _
                TypeOf Key Is UInteger Or _
                TypeOf Key Is UShort Then
                ' Same range rule as the other collections: only 1 through Integer.MaxValue
                ' reaches the Integer conversion. Example: with one file, key 1 returns _list(0),
                ' and key 2 returns Nothing.
                Dim value = CType(Key, Decimal)

                If value > Integer.MaxValue Or value < 1 Then
                    Return Nothing
                End If

                Dim pos As Integer = CType(Key, Integer)

                'The Batch Property Fields are 1-based
                pos = pos - 1

                'Range check to ensure no overflow at -1 or array out of range
                If pos < 0 Or pos >= _list.Count Then
                    Return Nothing
                Else
                    Return _list(pos)
                End If
            Else
                Throw New Exception("Unexpected type in FindItem")
            End If
        End Function

        Public ReadOnly Property Item(key As Object) As ReleaseLib.IImageFile
            Get
                Dim result = FindItem(key)

                If result Is Nothing Then
                    Throw New ArgumentException("Key not found in collection", "Key")
                End If

                Return result
            End Get
        End Property

        Public ReadOnly Property NonImageFilesReleasedDirectory As String Implements IImageFilesNet.NonImageFilesReleasedDirectory
            Get
                Return _nonImageFilesReleasedDirectory
            End Get
        End Property

        Public WriteOnly Property NonImageFilesReleasedDirectoryTest As String
            Set(value As String)
                _nonImageFilesReleasedDirectory = value
            End Set
        End Property

        ''' <summary>
        ''' Only stored. Add, Remove and Copy do not consult it.
        ''' </summary>
        Public Property IsReadOnly As Integer Implements IImageFilesNet.IsReadOnly
            Get
                Return _readOnly
            End Get
            Set(value As Integer)
                _readOnly = value
            End Set
        End Property

        Public ReadOnly Property ReleasedDirectory As String Implements IImageFilesNet.ReleasedDirectory
            Get
                Return _releasedDirectory
            End Get
        End Property

        Public WriteOnly Property ReleasedDirectoryTest As String
            Set(value As String)
                _releasedDirectory = value
            End Set
        End Property

        ''' <summary>
        ''' Changed only through ReleasedToDirectoryTest. Copy does not update it.
        ''' </summary>
        Public ReadOnly Property ReleasedToDirectory As Integer Implements IImageFilesNet.ReleasedToDirectory
            Get
                Return _releasedToDirectory
            End Get
        End Property

        Public WriteOnly Property ReleasedToDirectoryTest As Integer
            Set(value As Integer)
                _releasedToDirectory = value
            End Set
        End Property

        ''' <summary>
        ''' Affects only non-image files in Copy. Image files always keep their source file name.
        ''' </summary>
        Public Property UseOriginalFileName As Boolean
            Get
                Return _useOriginalFileName
            End Get

            Set(value As Boolean)
                _useOriginalFileName = value
            End Set
        End Property

        ''' <summary>
        ''' Looks the key up by FileName or 1-based position. A miss raises ArgumentException with
        ''' the key's text as the parameter name.
        ''' </summary>
        Public Sub Remove(Key As Object) Implements IImageFilesNet.Remove
            Dim found = FindItem(Key)

            If found Is Nothing Then
                Throw New ArgumentException("Key not found in collection", Key.ToString())
            End If

            _list.Remove(found)
        End Sub

        Public Sub RemoveAll()
            _list.Clear()
        End Sub

    End Class
End Namespace


Namespace Mockup
    ''' <summary>
    ''' Holds index-field metadata. All values come from the constructor, and each Test setter can
    ''' overwrite a single value afterwards.
    ''' </summary>
    Public Class IndexFieldMock
        Implements ReleaseLib.IIndexField

        Private _fieldId As Integer
        Private _fieldTypeDescription As String
        Private _fieldTypeLength As Short
        Private _fieldTypeName As String
        Private _fieldTypePrecision As Short
        Private _fieldTypeScale As Short
        Private _folderClassName As String
        Private _folderIndexFieldName As String
        Private _name As String
        Private _tableName As String
        Private _type As ReleaseLib.KfxIndexFieldType

        ''' <summary>
        ''' Each argument is assigned to the field of the same name. There is no parameterless
        ''' constructor, so every value must be supplied.
        ''' </summary>
        Public Sub New(name As String, type As ReleaseLib.KfxIndexFieldType, fieldId As Integer, fieldTypeName As String, fieldTypeDescription As String, fieldTypeLength As Short, fieldTypePrecision As Short, fieldTypeScale As Short, tableName As String, folderClassName As String, folderIndexFieldName As String)

            _name = name
            _type = type
            _fieldId = fieldId
            _fieldTypeName = fieldTypeName
            _fieldTypeDescription = fieldTypeDescription
            _fieldTypeLength = fieldTypeLength
            _fieldTypePrecision = fieldTypePrecision
            _fieldTypeScale = fieldTypeScale
            _tableName = tableName
            _folderClassName = folderClassName
            _folderIndexFieldName = folderIndexFieldName
        End Sub

        Public Function _Init(Name As String, Type As ReleaseLib.KfxIndexFieldType, FieldID As Integer, bstrFieldTypeName As String, bstrFieldTypeDescription As String, nFieldTypeLength As Short, nFieldTypePrecision As Short, nFieldTypeScale As Short, TableName As String, FolderClassName As String, FolderIndexFieldName As String) As ReleaseLib.KfxReturnValue Implements ReleaseLib.IIndexField._Init
            Return ReleaseLib.KfxReturnValue.KFX_REL_SUCCESS
        End Function

        Public ReadOnly Property FieldID As Integer Implements ReleaseLib.IIndexField.FieldID
            Get
                Return _fieldId
            End Get
        End Property

        Public WriteOnly Property FieldIDTest As Integer
            Set(value As Integer)
                _fieldId = value
            End Set
        End Property

        Public ReadOnly Property FieldTypeDescription As String Implements ReleaseLib.IIndexField.FieldTypeDescription
            Get
                Return _fieldTypeDescription
            End Get
        End Property

        Public WriteOnly Property FieldTypeDescriptionTest As String
            Set(value As String)
                _fieldTypeDescription = value
            End Set
        End Property

        Public ReadOnly Property FieldTypeLength As Short Implements ReleaseLib.IIndexField.FieldTypeLength
            Get
                Return _fieldTypeLength
            End Get
        End Property

        Public WriteOnly Property FieldTypeLengthTest As Short
            Set(value As Short)
                _fieldTypeLength = value
            End Set
        End Property

        Public ReadOnly Property FieldTypeName As String Implements ReleaseLib.IIndexField.FieldTypeName
            Get
                Return _fieldTypeName
            End Get
        End Property

        Public WriteOnly Property FieldTypeNameTest As String
            Set(value As String)
                _fieldTypeName = value
            End Set
        End Property

        Public ReadOnly Property FieldTypePrecision As Short Implements ReleaseLib.IIndexField.FieldTypePrecision
            Get
                Return _fieldTypePrecision
            End Get
        End Property

        Public WriteOnly Property FieldTypePrecisionTest As Short
            Set(value As Short)
                _fieldTypePrecision = value
            End Set
        End Property

        Public ReadOnly Property FieldTypeScale As Short Implements ReleaseLib.IIndexField.FieldTypeScale
            Get
                Return _fieldTypeScale
            End Get
        End Property

        Public WriteOnly Property FieldTypeScaleTest As Short
            Set(value As Short)
                _fieldTypeScale = value
            End Set
        End Property

        Public ReadOnly Property FolderClassName As String Implements ReleaseLib.IIndexField.FolderClassName
            Get
                Return _folderClassName
            End Get
        End Property

        Public WriteOnly Property FolderClassNameTest As String
            Set(value As String)
                _folderClassName = value
            End Set
        End Property

        Public ReadOnly Property FolderIndexFieldName As String Implements ReleaseLib.IIndexField.FolderIndexFieldName
            Get
                Return _folderIndexFieldName
            End Get
        End Property

        Public WriteOnly Property FolderIndexFieldNameTest As String
            Set(value As String)
                _folderIndexFieldName = value
            End Set
        End Property

        Public ReadOnly Property Name As String Implements ReleaseLib.IIndexField.Name
            Get
                Return _name
            End Get
        End Property

        Public WriteOnly Property NameTest As String
            Set(value As String)
                _name = value
            End Set
        End Property

        Public ReadOnly Property TableName As String Implements ReleaseLib.IIndexField.TableName
            Get
                Return _tableName
            End Get
        End Property

        Public WriteOnly Property TableNameTest As String
            Set(value As String)
                _tableName = value
            End Set
        End Property

        Public ReadOnly Property Type As ReleaseLib.KfxIndexFieldType Implements ReleaseLib.IIndexField.Type
            Get
                Return _type
            End Get
        End Property

        Public WriteOnly Property TypeTest As ReleaseLib.KfxIndexFieldType
            Set(value As ReleaseLib.KfxIndexFieldType)
                _type = value
            End Set
        End Property

    End Class
End Namespace


Namespace Mockup
    ''' <summary>
    ''' Works like BatchFieldsMock but holds IIndexField items. Names are unique because Add rejects
    ''' duplicates, and positions are 1-based in insertion order.
    ''' </summary>
    Public Class IndexFieldsMock
        Implements IIndexFieldsNet

        Private _list As New List(Of ReleaseLib.IIndexField)

        Public ReadOnly Property Count As Integer Implements IIndexFieldsNet.Count
            Get
                Return _list.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IIndexFieldsNet.GetEnumerator
            Return _list.GetEnumerator
        End Function

        Public ReadOnly Property Item(key As Object) As ReleaseLib.IIndexField
            Get
                Dim result = FindByNameOrIndex(key)

                If result Is Nothing Then
                    Throw New ArgumentException("Key not found in collection", "Key")
                End If

                Return result
            End Get
        End Property

        ''' <summary>
        ''' field.Name is read before the add, so a Nothing field fails there. A name already
        ''' present raises ArgumentException.
        ''' </summary>
        Public Sub Add(field As ReleaseLib.IIndexField)
            If FindByName(field.Name) IsNot Nothing Then
                Throw New ArgumentException("Item already in collection.", field.Name)
            End If

            _list.Add(field)
        End Sub

        ''' <summary>
        ''' A miss raises ArgumentException with the key's text as the parameter name. A key of an
        ''' unsupported type raises the plain Exception first.
        ''' </summary>
        Public Sub Remove(Key As Object)
            Dim found = FindByNameOrIndex(Key)

            If found Is Nothing Then
                Throw New ArgumentException("Key not found in collection", Key.ToString())
            End If

            _list.Remove(found)
        End Sub

        Private Function FindByName(name As String) As ReleaseLib.IIndexField

            For Each field In _list
                If field.Name = name Then
                    Return field
                End If
            Next

            Return Nothing
        End Function

        Private Function FindByNameOrIndex(Key As Object) As ReleaseLib.IIndexField
            If TypeOf Key Is String Then
                Return FindByName(CType(Key, String))
            ElseIf TypeOf Key Is Integer Or _
                   TypeOf Key Is Long Or _
                   TypeOf Key Is Short Or _
                   TypeOf Key Is ULong Or _
                   TypeOf Key Is UInteger Or _
                   TypeOf Key Is UShort Then
                ' Example: with four fields, a Short key of 4 passes the range check and returns
                ' _list(3). A UInteger above Integer.MaxValue is rejected here while it is still a
                ' Decimal.
                Dim value = CType(Key, Decimal)

                If value > Integer.MaxValue Or value < 1 Then
                    Return Nothing
                End If

                Dim pos As Integer = CType(Key, Integer)

                'The Batch Property Fields are 1-based
                pos = pos - 1

                'Range check to ensure no overflow at -1 or array out of range
                If pos < 0 Or pos >= _list.Count Then
                    Return Nothing
                Else
                    Return _list(pos)
                End If
            Else
                Throw New Exception("Unexpected type in FindByNameOrIndex")
            End If
        End Function

        Public Sub RemoveAll()
            _list.Clear()
        End Sub

    End Class
End Namespace

Namespace Mockup
    ''' <summary>
    ''' Holds one link's source, source type and destination. Destination can be set only through
    ''' the constructor, while Source and SourceType can be written later.
    ''' </summary>
    Public Class LinkMock
        Implements ReleaseLib.ILink

        Private _destination As String
        Private _source As String
        Private _sourceType As ReleaseLib.KfxLinkSourceType

        Public Sub New(source As String, sourceType As ReleaseLib.KfxLinkSourceType, destination As String)
            _source = source
            _sourceType = sourceType
            _destination = destination
        End Sub

        Public Function _Init(AbsLink As Object, Source As String, SourceType As ReleaseLib.KfxLinkSourceType, Destination As String) As ReleaseLib.KfxReturnValue Implements ReleaseLib.ILink._Init
            Return ReleaseLib.KfxReturnValue.KFX_REL_SUCCESS
        End Function

        Public Property _Link As Object Implements ReleaseLib.ILink._Link
            Get
                Return New Object
            End Get
            Set(value As Object)

            End Set
        End Property

        Public ReadOnly Property Destination As String Implements ReleaseLib.ILink.Destination
            Get
                Return _destination
            End Get
        End Property

        Public Property Source As String Implements ReleaseLib.ILink.Source
            Get
                Return _source
            End Get
            Set(value As String)
                _source = value
            End Set
        End Property

        Public Property SourceType As ReleaseLib.KfxLinkSourceType Implements ReleaseLib.ILink.SourceType
            Get
                Return _sourceType
            End Get
            Set(value As ReleaseLib.KfxLinkSourceType)
                _sourceType = value
            End Set
        End Property
    End Class

End Namespace

Namespace Mockup
    ''' <summary>
    ''' Holds links in insertion order. A String key is matched against a link's Destination.
    ''' </summary>
    Public Class LinksMock
        Implements ILinksNet

        Private _list As New List(Of ReleaseLib.ILink)
        Private _readOnly As Integer

        ''' <summary>
        ''' Performs no duplicate check, unlike the other collections here. Two links with the same
        ''' Destination are both kept, and a String lookup returns the earlier one.
        ''' </summary>
        Public Sub Add(source As String, sourceType As ReleaseLib.KfxLinkSourceType, destination As String) Implements ILinksNet.Add
            _list.Add(New LinkMock(source, sourceType, destination))
        End Sub

        Public ReadOnly Property Count As Integer Implements ILinksNet.Count
            Get
                Return _list.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements ILinksNet.GetEnumerator
            Return _list.GetEnumerator
        End Function

        Public Property IsReadOnly As Integer Implements ILinksNet.IsReadOnly
            Get
                Return _readOnly
            End Get
            Set(value As Integer)
                _readOnly = value
            End Set
        End Property

        ''' <summary>
        ''' A Destination string or a 1-based position resolves to a link. A miss raises
        ''' ArgumentException, and an unsupported key type raises the plain Exception.
        ''' </summary>
        Public ReadOnly Property Item(key As Object) As ReleaseLib.ILink
            Get
                Dim result = FindByNameOrIndex(key)

                If result Is Nothing Then
                    Throw New ArgumentException("Key not found in collection", "Key")
                End If

                Return result
            End Get
        End Property

        ''' <summary>
        ''' On a miss, the exception's parameter name is the literal "Key" rather than the key's
        ''' text.
        ''' </summary>
        Public Sub Remove(key As Object) Implements ILinksNet.Remove
            Dim found = FindByNameOrIndex(key)

            If found Is Nothing Then
                Throw New ArgumentException("Key not found in collection", "Key")
            End If

            _list.Remove(found)
        End Sub

        Public Sub RemoveAll() Implements ILinksNet.RemoveAll
            _list.Clear()
        End Sub

        ''' <summary>
        ''' Compares the key with Destination, not Source, and returns the first match.
        ''' </summary>
        Private Function FindByName(name As String) As ReleaseLib.ILink

            For Each field In _list
                If field.Destination = name Then
                    Return field
                End If
            Next

            Return Nothing
        End Function

        Private Function FindByNameOrIndex(key As Object) As ReleaseLib.ILink

            If TypeOf key Is String Then
                Return FindByName(CType(key, String))
            ElseIf TypeOf key Is Integer Or _
                   TypeOf key Is Long Or _
                   TypeOf key Is Short Or _
                   TypeOf key Is ULong Or _
                   TypeOf key Is UInteger Or _
                   TypeOf key Is UShort Then
                ' Example: with two links, key 1 returns the first link added. A key of 0 or one
                ' above Integer.MaxValue returns Nothing, so Item and Remove raise
                ' ArgumentException.
                Dim value = CType(key, Decimal)

                If value > Integer.MaxValue Or value < 1 Then
                    Return Nothing
                End If

                Dim pos As Integer = CType(key, Integer)

                'The Batch Property Fields are 1-based
                pos = pos - 1

                'Range check to ensure no overflow at -1 or array out of range
                If pos < 0 Or pos >= _list.Count Then
                    Return Nothing
                Else
                    Return _list(pos)
                End If
            Else
                Throw New Exception("Unexpected type in FindByNameOrIndex")
            End If
        End Function

    End Class
End Namespace
