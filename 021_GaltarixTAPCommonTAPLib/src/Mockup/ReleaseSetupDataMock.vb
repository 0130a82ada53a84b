' Stands in for the setup-time data object so tests can drive setup code without the real host.
' Members split into two groups. Values the real setup form edits are read/write, each with a
' "Stored" twin field; Apply copies current values into the twins, and Load copies them back,
' which mimics saving and reloading settings. Values that only describe the environment are
' read-only and seeded through write-only "...Test" setters, which Load and Apply leave alone.
' Custom properties take part in Load/Apply through the owned CustomPropertiesMock. LogError is
' the only member that writes to disk.
Imports Galtarix.ReleaseLib
Imports System.IO

Namespace Mockup
    ''' <summary>
    ''' Mockup of delivered ReleaseSetupData class.
    ''' 'We can write tests against the mockup.
    ''' </summary>
    Public Class ReleaseSetupDataMock
        Implements IReleaseSetupDataNet


        ''' <summary>
        ''' Part of the Load/Apply snapshot, but exposed only through _Separators, which is not an
        ''' interface member.
        ''' </summary>
        Private __separators As Integer
        Property _Separators() As Integer
            Get
                Return __separators
            End Get
            Set(ByVal value As Integer)
                __separators = value
            End Set
        End Property

        ''' <summary>
        ''' Holds the last applied separators value, which Load restores.
        ''' </summary>
        Private __separatorsStored As Integer

        ' VisualStudio does not seem to support the VB Auto-Implement feature of properties - 
        ' so we must write that code ourselves.
        Public Sub Load()
            ' Restores every editable field from its Stored twin, discarding edits made since the
            ' last Apply. For example, setting Name "A", calling Apply, then setting Name "B" and
            ' calling Load leaves Name as "A". Calling Load before any Apply resets the fields to
            ' their initial values: String.Empty, 0, False or the enum's zero value.
            __separators = __separatorsStored
            _connectString = _connectStringStored
            _imageFilePath = _imageFilePathStored
            _imageType = _imageTypeStored
            _galtarixPDFPath = _galtarixPDFPathStored
            _galtarixPDFReleaseScriptEnabled = _galtarixPDFReleaseScriptEnabledStored
            _name = _nameStored
            _password = _passwordStored
            _skipFirstPage = _skipFirstPageStored
            _storageType = _storageTypeStored
            _tableName = _tableNameStored
            _textFilePath = _textFilePathStored
            _userName = _userNameStored
            ' Custom properties keep their own snapshot, so Load passes the call on instead of
            ' copying the entries here.
            _customPropertiesMock.Load()
        End Sub

        ''' <summary>
        ''' Copies every editable field into its Stored twin. Any new editable property needs a line
        ''' here and a matching line in Load, or its edits will not survive a Load.
        ''' </summary>
        Public Sub Apply()
            __separatorsStored = __separators
            _connectStringStored = _connectString
            _imageFilePathStored = _imageFilePath
            _imageTypeStored = _imageType
            _galtarixPDFPathStored = _galtarixPDFPath
            _galtarixPDFReleaseScriptEnabledStored = _galtarixPDFReleaseScriptEnabled
            _nameStored = _name
            _passwordStored = _password
            _skipFirstPageStored = _skipFirstPage
            _storageTypeStored = _storageType
            _tableNameStored = _tableName
            _textFilePathStored = _textFilePath
            _userNameStored = _userName
            ' Passes the call on so custom properties are committed together with the scalar
            ' fields.
            _customPropertiesMock.Apply()
        End Sub


        ''' <summary>
        ''' Read-only members such as this one are outside the snapshot, so Load and Apply never
        ''' change them.
        ''' </summary>
        Private _batchClassDescription As String = String.Empty
        ReadOnly Property BatchClassDescription() As String Implements IReleaseSetupDataNet.BatchClassDescription
            Get
                Return _batchClassDescription
            End Get
        End Property
        WriteOnly Property BatchClassDescriptionTest() As String
            Set(ByVal value As String)
                _batchClassDescription = value
            End Set
        End Property


        Private _batchClassID As Integer
        ReadOnly Property BatchClassID() As Integer Implements IReleaseSetupDataNet.BatchClassID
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
        ReadOnly Property BatchClassName() As String Implements IReleaseSetupDataNet.BatchClassName
            Get
                Return _batchClassName
            End Get
        End Property
        WriteOnly Property BatchClassNameTest() As String
            Set(ByVal value As String)
                _batchClassName = value
            End Set
        End Property


        ''' <summary>
        ''' An Integer field, seeded only through its Test setter.
        ''' </summary>
        Private _batchClassSupportsNonImageFiles As Integer
        ReadOnly Property BatchClassSupportsNonImageFiles() As Integer Implements IReleaseSetupDataNet.BatchClassSupportsNonImageFiles
            Get
                Return _batchClassSupportsNonImageFiles
            End Get
        End Property
        WriteOnly Property BatchClassSupportsNonImageFilesTest() As Integer
            Set(ByVal value As Integer)
                _batchClassSupportsNonImageFiles = value
            End Set
        End Property


        ''' <summary>
        ''' Starts as an empty BatchFieldsMock. The Test setter replaces the reference rather than
        ''' copying entries.
        ''' </summary>
        Private _batchFields As IBatchFieldsNet = New BatchFieldsMock

        ReadOnly Property IBatchFieldsNet() As IBatchFieldsNet Implements IReleaseSetupDataNet.IBatchFieldsNet
            Get
                Return _batchFields
            End Get
        End Property
        WriteOnly Property IBatchFieldsNetTest() As IBatchFieldsNet
            Set(ByVal value As IBatchFieldsNet)
                _batchFields = value
            End Set
        End Property

        ''' <summary>
        ''' Typed as Object and defaults to an empty Visual Basic Collection, so readers get an
        ''' empty collection rather than Nothing.
        ''' </summary>
        Private _batchVariableNames As Object = New Collection
        ReadOnly Property BatchVariableNames() As Object Implements IReleaseSetupDataNet.BatchVariableNames
            Get
                Return _batchVariableNames
            End Get
        End Property
        WriteOnly Property BatchVariableNamesTest() As Object
            Set(ByVal value As Object)
                _batchVariableNames = value
            End Set
        End Property


        Private _connectString As String = String.Empty
        ''' <summary>
        ''' The Stored twin is written only by Apply and read only by Load.
        ''' </summary>
        Private _connectStringStored As String = String.Empty

        ''' <summary>
        ''' Read/write because setup code edits it; the edit stays in place until the next Load
        ''' overwrites it.
        ''' </summary>
        Property ConnectString() As String Implements IReleaseSetupDataNet.ConnectString
            Get
                Return _connectString
            End Get
            Set(ByVal value As String)
                _connectString = value
            End Set
        End Property

        ''' <summary>
        ''' Owned and never replaced, which keeps the Load/Apply calls above bound to the same
        ''' instance that callers see.
        ''' </summary>
        Private ReadOnly _customPropertiesMock As New CustomPropertiesMock

        ReadOnly Property ICustomPropertiesNet() As ICustomPropertiesNet Implements IReleaseSetupDataNet.ICustomPropertiesNet
            Get
                Return _customPropertiesMock
            End Get
        End Property
        WriteOnly Property ICustomPropertiesNetTest() As ICustomPropertiesNet
            Set(ByVal value As ICustomPropertiesNet)
                ' Clears and then copies each name/value pair, so the owned instance ends up
                ' holding exactly the supplied set.
                Me.ICustomPropertiesNet.RemoveAll()
                For Each customProperty As ICustomProperty In value
                    _customPropertiesMock.Add(customProperty.Name, customProperty.Value)
                Next
            End Set
        End Property

        Private _docClassID As Integer
        ReadOnly Property DocClassID() As Integer Implements IReleaseSetupDataNet.DocClassID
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
        ReadOnly Property DocClassName() As String Implements IReleaseSetupDataNet.DocClassName
            Get
                Return _docClassName
            End Get
        End Property
        WriteOnly Property DocClassNameTest() As String
            Set(ByVal value As String)
                _docClassName = value
            End Set
        End Property


        Private _externalBatchClassID As Integer
        ReadOnly Property ExternalBatchClassID() As Integer Implements IReleaseSetupDataNet.ExternalBatchClassID
            Get
                Return _externalBatchClassID
            End Get
        End Property
        WriteOnly Property ExternalBatchClassIDTest() As Integer
            Set(ByVal value As Integer)
                _externalBatchClassID = value
            End Set
        End Property


        Private _imageFilePath As String = String.Empty
        Private _imageFilePathStored As String = String.Empty

        Property ImageFilePath() As String Implements IReleaseSetupDataNet.ImageFilePath
            Get
                Return _imageFilePath
            End Get
            Set(ByVal value As String)
                _imageFilePath = value
            End Set
        End Property


        ''' <summary>
        ''' Unset enum fields hold the enum's zero value until assigned or loaded.
        ''' </summary>
        Private _imageType As AC_IMAGE_TYPE
        Private _imageTypeStored As AC_IMAGE_TYPE

        Property ImageType() As AC_IMAGE_TYPE Implements IReleaseSetupDataNet.ImageType
            Get
                Return _imageType
            End Get
            Set(ByVal value As AC_IMAGE_TYPE)
                _imageType = value
            End Set
        End Property


        ''' <summary>
        ''' Nothing until ImageTypesTest assigns a value.
        ''' </summary>
        Private _imageTypes As Object
        ReadOnly Property ImageTypes() As Object Implements IReleaseSetupDataNet.ImageTypes
            Get
                Return _imageTypes
            End Get
        End Property
        WriteOnly Property ImageTypesTest() As Object
            Set(ByVal value As Object)
                _imageTypes = value
            End Set
        End Property

        ''' <summary>
        ''' Not ReadOnly: IIndexFieldsNetTest swaps the whole instance, and the setter takes the
        ''' concrete mock type rather than the interface.
        ''' </summary>
        Private _indexFieldsMock As New IndexFieldsMock

        ReadOnly Property IIndexFieldsNet() As IIndexFieldsNet Implements IReleaseSetupDataNet.IIndexFieldsNet
            Get
                Return _indexFieldsMock
            End Get
        End Property
        WriteOnly Property IIndexFieldsNetTest() As IndexFieldsMock
            Set(ByVal value As IndexFieldsMock)
                _indexFieldsMock = value
            End Set
        End Property


        Private _galtarixPDFDocClassEnabled As Integer
        ReadOnly Property GaltarixPDFDocClassEnabled() As Integer Implements IReleaseSetupDataNet.GaltarixPDFDocClassEnabled
            Get
                Return _galtarixPDFDocClassEnabled
            End Get
        End Property
        WriteOnly Property GaltarixPDFDocClassEnabledTest() As Integer
            Set(ByVal value As Integer)
                _galtarixPDFDocClassEnabled = value
            End Set
        End Property


        Private _galtarixPDFPath As String = String.Empty
        Private _galtarixPDFPathStored As String = String.Empty

        Property GaltarixPDFPath() As String Implements IReleaseSetupDataNet.GaltarixPDFPath
            Get
                Return _galtarixPDFPath
            End Get
            Set(ByVal value As String)
                _galtarixPDFPath = value
            End Set
        End Property


        Private _galtarixPDFReleaseScriptEnabled As Boolean
        Private _galtarixPDFReleaseScriptEnabledStored As Boolean

        Property GaltarixPDFReleaseScriptEnabled() As Boolean Implements IReleaseSetupDataNet.GaltarixPDFReleaseScriptEnabled
            Get
                Return _galtarixPDFReleaseScriptEnabled
            End Get
            Set(ByVal value As Boolean)
                _galtarixPDFReleaseScriptEnabled = value
            End Set
        End Property

        ''' <summary>
        ''' Starts as an empty LinksMock. LinksTest, whose name drops the interface prefix used by
        ''' the other setters, replaces the reference.
        ''' </summary>
        Private _links As ILinksNet = New LinksMock
        ReadOnly Property ILinksNet() As ILinksNet Implements IReleaseSetupDataNet.ILinksNet
            Get
                Return _links
            End Get
        End Property
        WriteOnly Property LinksTest() As ILinksNet
            Set(ByVal value As ILinksNet)
                _links = value
            End Set
        End Property

        ''' <summary>
        ''' Visual Basic string literals have no escape sequences, so both backslashes are part of
        ''' the stored value. Tests can point LogError elsewhere through LogFilePathTest.
        ''' </summary>
        Private _logFilePath As String = "C:\\ReleaseSetupDataMockLogging.log"
        Property LogFilePathTest() As String
            Get
                Return _logFilePath
            End Get
            Set(ByVal value As String)
                _logFilePath = value
            End Set
        End Property
        ''' <summary>
        ''' Builds the text that LogError appends, and is public so tests can build the expected
        ''' string the same way.
        ''' </summary>
        Public Function FormatExceptionTest(ByVal Err1 As Integer, _
                                            ByVal Err2 As Integer, _
                                            ByVal Err3 As Integer, _
                                            ByVal ErrorMessage As String, _
                                            ByVal CodeModule As String, _
                                            ByVal LineNumber As Integer) As String
            ' For example, (1, 2, 3, "m", "x", 10) gives "Exception(1, 2, 3, Message: m, Module:
            ' x, Line: 10."
            Return String.Format("Exception({0}, {1}, {2}, Message: {3}, Module: {4}, Line: {5}.", _
                                 Err1, Err2, Err3, ErrorMessage, CodeModule, LineNumber)
        End Function
        Public Sub LogError(ByVal Err1 As Integer, _
                            ByVal Err2 As Integer, _
                            ByVal Err3 As Integer, _
                            ByVal ErrorMessage As String, _
                            ByVal CodeModule As String, _
                            ByVal LineNumber As Integer) Implements IReleaseSetupDataNet.LogError

            ' AppendAllText creates the file if it does not exist and adds no line break, so
            ' consecutive entries run together on one line. I/O errors from the path propagate to
            ' the caller.
            File.AppendAllText(_logFilePath, FormatExceptionTest(Err1, Err2, Err3, ErrorMessage, CodeModule, LineNumber))
        End Sub
        Private _name As String = String.Empty
        Private _nameStored As String = String.Empty

        Property Name() As String Implements IReleaseSetupDataNet.Name
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        ''' <summary>
        ''' The brackets let the keyword New be used as a property name; this member is not part of
        ''' IReleaseSetupDataNet.
        ''' </summary>
        Private _new As Integer
        ReadOnly Property [New]() As Integer
            Get
                Return _new
            End Get
        End Property
        WriteOnly Property NewTest() As Integer
            Set(ByVal value As Integer)
                _new = value
            End Set
        End Property

        Private _password As String = String.Empty
        Private _passwordStored As String = String.Empty

        Property Password() As String Implements IReleaseSetupDataNet.Password
            Get
                Return _password
            End Get
            Set(ByVal value As String)
                _password = value
            End Set
        End Property

        ''' <summary>
        ''' No-op; DoTransaction is accepted but unused.
        ''' </summary>
        Sub Refresh(Optional ByVal DoTransaction As Integer = 1) Implements IReleaseSetupDataNet.Refresh

        End Sub

        Private _rowSeparator As String = String.Empty
        ReadOnly Property RowSeparator() As String Implements IReleaseSetupDataNet.RowSeparator
            Get
                Return _rowSeparator
            End Get
        End Property
        WriteOnly Property RowSeparatorTest() As String
            Set(ByVal value As String)
                _rowSeparator = value
            End Set
        End Property


        Private _servicePackVersion As Integer
        ReadOnly Property ServicePackVersion() As Integer Implements IReleaseSetupDataNet.ServicePackVersion
            Get
                Return _servicePackVersion
            End Get
        End Property
        WriteOnly Property ServicePackVersionTest() As Integer
            Set(ByVal value As Integer)
                _servicePackVersion = value
            End Set
        End Property

        ''' <summary>
        ''' Part of the Load/Apply snapshot, like the other read/write settings.
        ''' </summary>
        Private _skipFirstPage As Integer
        Private _skipFirstPageStored As Integer

        Property SkipFirstPage() As Integer Implements IReleaseSetupDataNet.SkipFirstPage
            Get
                Return _skipFirstPage
            End Get
            Set(ByVal value As Integer)
                _skipFirstPage = value
            End Set
        End Property


        Private _storageType As KfxStorageType
        Private _storageTypeStored As KfxStorageType

        Property StorageType() As KfxStorageType Implements IReleaseSetupDataNet.StorageType
            Get
                Return _storageType
            End Get
            Set(ByVal value As KfxStorageType)
                _storageType = value
            End Set
        End Property

        Private _tableName As String = String.Empty
        Private _tableNameStored As String = String.Empty
        Property TableName() As String Implements IReleaseSetupDataNet.TableName
            Get
                Return _tableName
            End Get
            Set(ByVal value As String)
                _tableName = value
            End Set
        End Property


        ''' <summary>
        ''' Seeded only through its Test setter and outside the snapshot.
        ''' </summary>
        Private _textFileEnabled As Integer
        ReadOnly Property TextFileEnabled() As Integer Implements IReleaseSetupDataNet.TextFileEnabled
            Get
                Return _textFileEnabled
            End Get
        End Property
        WriteOnly Property TextFileEnabledTest() As Integer
            Set(ByVal value As Integer)
                _textFileEnabled = value
            End Set
        End Property


        Private _textFilePath As String = String.Empty
        Private _textFilePathStored As String = String.Empty

        Property TextFilePath() As String Implements IReleaseSetupDataNet.TextFilePath
            Get
                Return _textFilePath
            End Get
            Set(ByVal value As String)
                _textFilePath = value
            End Set
        End Property


        ''' <summary>
        ''' Unlike in ReleaseDataMock, this value is not forwarded to any collection; it is only
        ''' returned.
        ''' </summary>
        Private _useOriginalFileNames As Integer
        ReadOnly Property UseOriginalFileNames() As Integer Implements IReleaseSetupDataNet.UseOriginalFileNames
            Get
                Return _useOriginalFileNames
            End Get
        End Property
        WriteOnly Property UseOriginalFileNamesTest() As Integer
            Set(ByVal value As Integer)
                _useOriginalFileNames = value
            End Set
        End Property

        ''' <summary>
        ''' The last field in the Load/Apply snapshot.
        ''' </summary>
        Private _userName As String = String.Empty
        Private _userNameStored As String = String.Empty

        Property UserName() As String Implements IReleaseSetupDataNet.UserName
            Get
                Return _userName
            End Get
            Set(ByVal value As String)
                _userName = value
            End Set
        End Property
    End Class
End Namespace
