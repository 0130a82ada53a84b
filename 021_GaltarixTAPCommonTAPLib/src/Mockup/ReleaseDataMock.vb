' Stands in for the release-time data object so tests can run release code without the real host.
' Each interface member reads a private field, and a matching write-only "Test" property, which is
' not part of the interface, lets a test fill that field first. The custom-property and image-file
' collections are owned instances that live as long as the mock; their Test setters refill them in
' place. The text-file and value collections are swapped wholesale by their Test setters.
' CopyGaltarixPDFFileToPath is the only member with real effects: it copies files on disk, named
' from UniqueDocumentID, and records the target folder on the image-file mock.
Imports Galtarix.ReleaseLib
Imports System.IO

Namespace Mockup
    ''' <summary>
    ''' Mockup of delivered ReleaseData class.
    ''' </summary>
    Public Class ReleaseDataMock
        Implements IReleaseDataNet


        ''' <summary>
        ''' Every interface property below follows the same pattern: it is read-only through
        ''' IReleaseDataNet, and its value can only come from the matching "...Test" setter. Unset
        ''' strings read as String.Empty rather than Nothing.
        ''' </summary>
        Private _batchClassDescription As String = String.Empty
        ReadOnly Property BatchClassDescription() As String Implements IReleaseDataNet.BatchClassDescription
            Get
                Return _batchClassDescription
            End Get
        End Property
        ''' <summary>
        ''' Test-only setter; code that sees the mock only through IReleaseDataNet cannot reach it.
        ''' </summary>
        WriteOnly Property BatchClassDescriptionTest() As String
            Set(ByVal value As String)
                _batchClassDescription = value
            End Set
        End Property

        ''' <summary>
        ''' Unset Integer fields read as 0.
        ''' </summary>
        Private _batchClassID As Integer
        ReadOnly Property BatchClassID() As Integer Implements IReleaseDataNet.BatchClassID
            Get
                Return _batchClassID
            End Get
        End Property
        WriteOnly Property BatchClassIDTest() As Integer
            Set(ByVal value As Integer)
                _batchClassID = value
            End Set
        End Property

        Private _batchClassName As String = String.Empty
        ReadOnly Property BatchClassName() As String Implements IReleaseDataNet.BatchClassName
            Get
                Return _batchClassName
            End Get
        End Property
        WriteOnly Property BatchClassNameTest() As String
            Set(ByVal value As String)
                _batchClassName = value
            End Set
        End Property


        Private _batchDescription As String = String.Empty
        ReadOnly Property BatchDescription() As String Implements IReleaseDataNet.BatchDescription
            Get
                Return _batchDescription
            End Get
        End Property
        WriteOnly Property BatchDescriptionTest() As String
            Set(ByVal value As String)
                _batchDescription = value
            End Set
        End Property

        Private _batchName As String = String.Empty
        ReadOnly Property BatchName() As String Implements IReleaseDataNet.BatchName
            Get
                Return _batchName
            End Get
        End Property
        WriteOnly Property BatchNameTest() As String
            Set(ByVal value As String)
                _batchName = value
            End Set
        End Property


        Private _connectString As String = String.Empty
        ReadOnly Property ConnectString() As String Implements IReleaseDataNet.ConnectString
            Get
                Return _connectString
            End Get
        End Property
        WriteOnly Property ConnectStringTest() As String
            Set(ByVal value As String)
                _connectString = value
            End Set
        End Property

        ''' <summary>
        ''' SetContext is a no-op, so ContextID changes only through ContextIDTest.
        ''' </summary>
        Private _contextID As Integer
        ReadOnly Property ContextID() As Integer Implements IReleaseDataNet.ContextID
            Get
                Return _contextID
            End Get
        End Property
        WriteOnly Property ContextIDTest() As Integer
            Set(ByVal value As Integer)
                _contextID = value
            End Set
        End Property

        ''' <summary>
        ''' Left-pads a string with zeros to eight characters; for example "1A" becomes "0000001A",
        ''' and input of eight or more characters comes back unchanged.
        ''' </summary>
        Public Function PadFileName(ByVal fileName As String) As String
            Dim pad = ""
            ' The loop runs 8 - Length times when Length is 7 or less; for "1A" it runs for I = 2
            ' to 7, which adds six zeros. When Length is above 7 it does not run.
            For I = fileName.Length To 7
                pad = pad + "0"
            Next
            Return pad + fileName
        End Function

        ''' <summary>
        ''' Defaults to False, so copying happens unless a test sets it to True.
        ''' </summary>
        Private _skipPDFQueue As Boolean
        ''' <summary>
        ''' Write-only; CopyGaltarixPDFFileToPath is its only reader.
        ''' </summary>
        Public WriteOnly Property SkipPDFQueue() As Boolean Implements IReleaseDataNet.SkipPDFQueue
            Set(ByVal value As Boolean)
                _skipPDFQueue = value
            End Set
        End Property

        ''' <summary>
        ''' Does nothing in the mock; CopyGaltarixPDFFileToPath is where files get copied.
        ''' </summary>
        Public Sub CopyGaltarixPDFFile() Implements IReleaseDataNet.CopyGaltarixPDFFile

        End Sub

        ' This routine supports OmniDocs integration's need to copy the PDF next to the image.
        Public Sub CopyGaltarixPDFFileToPath(ByVal pathName As String) Implements IReleaseDataNet.CopyGaltarixPDFFileToPath
            ' With the flag set, the method returns before any file-system access.
            If _skipPDFQueue Then
                Exit Sub
            End If
            Dim destFileName As String = String.Empty
            Dim destFilePath As String = String.Empty
            ' The interface property returns the owned _imageFilesMock, and IImageFilesNetTest
            ' refills that same instance, so this narrowing to the concrete type holds.
            Dim imageFiles As ImageFilesMock = IImageFilesNet
            ' With an empty image-file collection the loop body never runs and nothing is copied.
            For Each imageFile As ImageFileMock In imageFiles
                ' The folder is checked on each pass. If it is missing, that file is skipped
                ' without an exception, and the recorded directory is left unchanged.
                If Directory.Exists(pathName) Then
                    ' The name depends only on UniqueDocumentID. For example, an ID of 26 gives
                    ' Hex "1A", which pads to "0000001A.pdf", and every pass builds the same name.
                    destFileName = PadFileName(Hex(UniqueDocumentID).ToString()) + ".pdf"
                    destFilePath = pathName + "\" + destFileName
                    ' Records the folder on the image-file mock so a test can check where the
                    ' release went.
                    imageFiles.NonImageFilesReleasedDirectoryTest = pathName
                    ' Overwrite is True. Because every pass targets the same destination, several
                    ' image files leave only the last one's content there.
                    File.Copy(imageFile.FileName, destFilePath, True)
                End If
            Next

        End Sub


        Private _docClassID As Integer
        ReadOnly Property DocClassID() As Integer Implements IReleaseDataNet.DocClassID
            Get
                Return _docClassID
            End Get
        End Property
        WriteOnly Property DocClassIDTest() As Integer
            Set(ByVal value As Integer)
                _docClassID = value
            End Set
        End Property


        Private _docClassName As String = String.Empty
        ReadOnly Property DocClassName() As String Implements IReleaseDataNet.DocClassName
            Get
                Return _docClassName
            End Get
        End Property
        WriteOnly Property DocClassNameTest() As String
            Set(ByVal value As String)
                _docClassName = value
            End Set
        End Property

        ''' <summary>
        ''' One field backs this property for every Name, and it reads as Nothing until it is first
        ''' set.
        ''' </summary>
        Private _documentCustomStorageString As String
        Public Property DocumentCustomStorageString(ByVal Name As String) As String Implements IReleaseDataNet.DocumentCustomStorageString
            Get
                Return _documentCustomStorageString
            End Get
            Set(ByVal value As String)
                ' The Name argument is ignored, so setting a value under one name changes what
                ' every other name returns.
                _documentCustomStorageString = value
            End Set
        End Property

        'Stubbed
        Public Sub DoneWithContext() Implements IReleaseDataNet.DoneWithContext

        End Sub

        ''' <summary>
        ''' The field is ReadOnly and never replaced, so any reference a caller got from
        ''' ICustomPropertiesNet stays valid and sees later Test updates.
        ''' </summary>
        Private ReadOnly _customPropertiesMock As New CustomPropertiesMock
        ReadOnly Property ICustomPropertiesNet() As ICustomPropertiesNet Implements IReleaseDataNet.ICustomPropertiesNet
            Get
                Return _customPropertiesMock
            End Get
        End Property
        WriteOnly Property ICustomPropertiesNetTest() As ICustomPropertiesNet
            Set(ByVal value As ICustomPropertiesNet)
                ' Clearing first makes the collection match the supplied set exactly instead of
                ' adding to earlier contents.
                Me.ICustomPropertiesNet.RemoveAll()
                For Each customProperty As ICustomProperty In value
                    ' Only the name and value of each entry are copied into the owned mock; the
                    ' supplied objects themselves are not kept.
                    _customPropertiesMock.Add(customProperty.Name, customProperty.Value)
                Next
            End Set
        End Property


        Private _imageFilePath As String = String.Empty
        ReadOnly Property ImageFilePath() As String Implements IReleaseDataNet.ImageFilePath
            Get
                Return _imageFilePath
            End Get
        End Property
        WriteOnly Property ImageFilePathTest() As String
            Set(ByVal value As String)
                _imageFilePath = value
            End Set
        End Property

        ''' <summary>
        ''' The field is owned and never replaced, like the custom-properties mock.
        ''' </summary>
        Private ReadOnly _imageFilesMock As New ImageFilesMock
        ReadOnly Property IImageFilesNet() As IImageFilesNet Implements IReleaseDataNet.IImageFilesNet
            Get
                Return _imageFilesMock
            End Get
        End Property
        WriteOnly Property IImageFilesNetTest() As IImageFilesNet
            Set(ByVal value As IImageFilesNet)
                ' The collection is cleared before refilling, so entries from an earlier call do
                ' not remain.
                _imageFilesMock.RemoveAll()
                ' UseOriginalFileNames is copied into the collection only at this point, so
                ' UseOriginalFileNamesTest must be called before this setter for the value to take
                ' effect.
                _imageFilesMock.UseOriginalFileName = _useOriginalFileNames
                For Each imageFile As IImageFile In value
                    ' Each image file is added with its own FileName as its key.
                    _imageFilesMock.Add(imageFile, imageFile.FileName)
                Next
            End Set
        End Property


        Private _galtarixPDFFileName As String = String.Empty
        ReadOnly Property GaltarixPDFFileName() As String Implements IReleaseDataNet.GaltarixPDFFileName
            Get
                Return _galtarixPDFFileName
            End Get
        End Property
        WriteOnly Property GaltarixPDFFileNameTest() As String
            Set(ByVal value As String)
                _galtarixPDFFileName = value
            End Set
        End Property


        Private _galtarixPDFPath As String = String.Empty
        ReadOnly Property GaltarixPDFPath() As String Implements IReleaseDataNet.GaltarixPDFPath
            Get
                Return _galtarixPDFPath
            End Get
        End Property
        WriteOnly Property GaltarixPDFPathTest() As String
            Set(ByVal value As String)
                _galtarixPDFPath = value
            End Set
        End Property


        Private _galtarixPDFReleaseScriptEnabled As Boolean
        ReadOnly Property GaltarixPDFReleaseScriptEnabled() As Boolean Implements IReleaseDataNet.GaltarixPDFReleaseScriptEnabled
            Get
                Return _galtarixPDFReleaseScriptEnabled
            End Get
        End Property
        WriteOnly Property GaltarixPDFReleaseScriptEnabledTest() As Boolean
            Set(ByVal value As Boolean)
                _galtarixPDFReleaseScriptEnabled = value
            End Set
        End Property

        'Stubbed
        Public Sub LogError(ByVal err1 As Integer, _
                            ByVal err2 As Integer, _
                            ByVal err3 As Integer, _
                            ByVal errorMessage As String, _
                            ByVal codeModule As String, _
                            ByVal lineNumber As Integer) _
                            Implements IReleaseDataNet.LogError

        End Sub


        Private _name As String = String.Empty
        ReadOnly Property Name() As String Implements IReleaseDataNet.Name
            Get
                Return _name
            End Get
        End Property
        WriteOnly Property NameTest() As String
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        Private _password As String = String.Empty
        ReadOnly Property Password() As String Implements IReleaseDataNet.Password
            Get
                Return _password
            End Get
        End Property
        WriteOnly Property PasswordTest() As String
            Set(ByVal value As String)
                _password = value
            End Set
        End Property

        ''' <summary>
        ''' Read/write, unlike most members here, so the code under test can store a value and the
        ''' test can read it back.
        ''' </summary>
        Private _repositoryDocumentID As String = String.Empty
        Public Property RepositoryDocumentID() As String Implements IReleaseDataNet.RepositoryDocumentID
            Get
                Return _repositoryDocumentID
            End Get
            Set(ByVal value As String)
                _repositoryDocumentID = value
            End Set
        End Property

        Private _rowSeparator As String = String.Empty
        ReadOnly Property RowSeparator() As String Implements IReleaseDataNet.RowSeparator
            Get
                Return _rowSeparator
            End Get
        End Property
        WriteOnly Property RowSeparatorTest() As String
            Set(ByVal value As String)
                _rowSeparator = value
            End Set
        End Property

        'Stubbed
        Public Sub SendMessage(ByVal messageString As String, _
                               ByVal errorNumber As Integer, _
                               ByVal infoRet As KfxInfoReturnValue) Implements IReleaseDataNet.SendMessage

        End Sub


        Private _servicePackVersion As Integer
        ReadOnly Property ServicePackVersion() As Integer Implements IReleaseDataNet.ServicePackVersion
            Get
                Return _servicePackVersion
            End Get
        End Property
        WriteOnly Property ServicePackVersionTest() As Integer
            Set(ByVal value As Integer)
                _servicePackVersion = value
            End Set
        End Property

        'Stubbed
        Public Sub SetContext(ByVal ContextID As Integer) Implements IReleaseDataNet.SetContext

        End Sub

        ''' <summary>
        ''' An unset enum field holds the enum's zero value.
        ''' </summary>
        Private _storageType As KfxStorageType
        ReadOnly Property StorageType() As KfxStorageType Implements IReleaseDataNet.StorageType
            Get
                Return _storageType
            End Get
        End Property
        WriteOnly Property StorageTypeTest() As KfxStorageType
            Set(ByVal value As KfxStorageType)
                _storageType = value
            End Set
        End Property

        Private _tableName As String = String.Empty
        ReadOnly Property TableName() As String Implements IReleaseDataNet.TableName
            Get
                Return _tableName
            End Get
        End Property
        WriteOnly Property TableNameTest() As String
            Set(ByVal value As String)
                _tableName = value
            End Set
        End Property

        Private _textFilePath As String = String.Empty
        ReadOnly Property TextFilePath() As String Implements IReleaseDataNet.TextFilePath
            Get
                Return _textFilePath
            End Get
        End Property
        WriteOnly Property TextFilePathTest() As String
            Set(ByVal value As String)
                _textFilePath = value
            End Set
        End Property

        ''' <summary>
        ''' Nothing until ITextFilesNetTest is called, so code that reads ITextFilesNet before then
        ''' receives Nothing.
        ''' </summary>
        Private _textFiles As ITextFilesNet

        ReadOnly Property ITextFilesNet() As ITextFilesNet Implements IReleaseDataNet.ITextFilesNet
            Get
                Return _textFiles
            End Get
        End Property

        ''' <summary>
        ''' Stores the supplied reference itself, unlike the custom-property and image-file setters,
        ''' which copy entries into an owned instance.
        ''' </summary>
        WriteOnly Property ITextFilesNetTest() As ITextFilesNet
            Set(ByVal value As ITextFilesNet)
                _textFiles = value
            End Set
        End Property

        ''' <summary>
        ''' Also drives the PDF name built in CopyGaltarixPDFFileToPath.
        ''' </summary>
        Private _uniqueDocumentID As Integer
        ''' <summary>
        ''' CopyGaltarixPDFFileToPath passes this value through Hex and PadFileName.
        ''' </summary>
        ReadOnly Property UniqueDocumentID() As Integer Implements IReleaseDataNet.UniqueDocumentID
            Get
                Return _uniqueDocumentID
            End Get
        End Property
        WriteOnly Property UniqueDocumentIDTest() As Integer
            Set(ByVal value As Integer)
                _uniqueDocumentID = value
            End Set
        End Property

        ''' <summary>
        ''' Kept as an Integer and forwarded to the image-file mock only inside IImageFilesNetTest.
        ''' </summary>
        Private _useOriginalFileNames As Integer
        ReadOnly Property UseOriginalFileNames() As Integer Implements IReleaseDataNet.UseOriginalFileNames
            Get
                Return _useOriginalFileNames
            End Get
        End Property
        WriteOnly Property UseOriginalFileNamesTest() As Integer
            Set(ByVal value As Integer)
                _useOriginalFileNames = value
            End Set
        End Property

        Private _userName As String = String.Empty
        ReadOnly Property UserName() As String Implements IReleaseDataNet.UserName
            Get
                Return _userName
            End Get
        End Property

        WriteOnly Property UserNameTest() As String
            Set(ByVal value As String)
                _userName = value
            End Set
        End Property
        ''' <summary>
        ''' Starts as an empty ValuesMock, so IValuesNet is never Nothing unless a test assigns
        ''' Nothing.
        ''' </summary>
        Private _values As IValuesNet = New ValuesMock

        ReadOnly Property IValuesNet() As IValuesNet Implements IReleaseDataNet.IValuesNet
            Get
                Return _values
            End Get
        End Property
        ''' <summary>
        ''' Replaces the reference; the previous ValuesMock is no longer reachable through this
        ''' mock.
        ''' </summary>
        WriteOnly Property IValuesNetTest() As IValuesNet
            Set(ByVal value As IValuesNet)
                _values = value
            End Set
        End Property

    End Class

End Namespace
