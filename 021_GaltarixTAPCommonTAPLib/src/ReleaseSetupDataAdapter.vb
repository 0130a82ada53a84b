' Wraps the setup-time COM object so .NET callers get typed adapters for its custom properties,
' index fields, batch fields and links, plus pass-through access to its settings. The four
' adapters are built from the wrapped object in the constructor and rebuilt whenever
' IReleaseSetupData is assigned, and the properties that return them hand out the cached
' instances. The remaining members check the disposed flag and forward to the same-named COM
' member, converting only ImageType between AC_IMAGE_TYPE and Integer. Dispose releases the child
' adapters and then the wrapped object, after which LogError and Dispose are the only members that
' don't throw.
Imports System.Runtime.InteropServices
Imports Galtarix.ReleaseLib

''' <summary>
''' Galtarix.ReleaseLib.IReleaseSetupData based on .net Interop class.
''' </summary>
Public Class ReleaseSetupDataAdapter
    Implements IReleaseSetupDataNet
    Implements IDisposable

    ''' <summary>
    ''' Kept in the field after Dispose rather than set to Nothing; _disposed is what blocks further
    ''' use.
    ''' </summary>
    Private _setupData As ReleaseLib.IReleaseSetupData
    Private _customPropertiesAdapter As CustomPropertiesAdapter
    Private _indexFieldsAdapter As IndexFieldsAdapter
    ''' <summary>
    ''' Built once per wrapped object; the IBatchFieldsNet property returns this instance.
    ''' </summary>
    Private _batchFieldsAdapter As BatchFieldsAdapter
    ''' <summary>
    ''' The links adapter rewrites the {Repository Document ID} token to a storage marker when links
    ''' are added through it.
    ''' </summary>
    Private _linksAdapter As LinksAdapter

    Protected Sub CheckDisposed()
        If _disposed Then
            ' Frame 1 is the member that called CheckDisposed, so the message names it, for
            ' example ReleaseSetupDataAdapter.get_TableName.
            Dim stackFrame As StackFrame = New StackFrame(1, False)
            Dim methodName As String = stackFrame.GetMethod.ReflectedType.Name + "." + stackFrame.GetMethod.Name
            Throw New ObjectDisposedException(String.Format("Attempt to access method '{0}' after disposed", methodName))
        End If
    End Sub

#Region "IDisposable Support"
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ' The bulk of the clean-up code is implemented in Dispose(ByVal disposing As Boolean)
    Protected Overridable Sub Dispose(ByVal bDisposing As Boolean)
        ' Makes Dispose idempotent: the children and the COM object are released only on the first
        ' call.
        If _disposed Then
            Return
        End If
        If bDisposing Then
            ' dispose managed resources here.
            _customPropertiesAdapter.Dispose()
            _indexFieldsAdapter.Dispose()
            _batchFieldsAdapter.Dispose()
            _linksAdapter.Dispose()
            ' The child adapters are disposed first, then _setupData. ReleaseComObject lowers the
            ' wrapper's reference count by one, unlike the FinalReleaseComObject that LinksAdapter
            ' uses on its collection, which drops all counts at once.
            If Not (_setupData Is Nothing) Then
                If System.Runtime.InteropServices.Marshal.IsComObject(_setupData) Then
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(_setupData)
                End If
            End If

        Else
            ' dispose unmanaged resources here.
            Dim message As String = "Failed to call Dispose() on " & Me.GetType.Name
        End If
        _disposed = True
    End Sub
#End Region

    ''' <summary>
    ''' Constructor.
    ''' </summary>
    ''' <param name="setupData">IReleaseSetupData object.</param>
    Public Sub New(ByVal setupData As ReleaseLib.IReleaseSetupData)
        ' setupData must not be Nothing: reading its CustomProperties on the next line would throw
        ' NullReferenceException, and LinksAdapter throws ArgumentNullException if Links comes
        ' back as Nothing.
        _setupData = setupData
        _customPropertiesAdapter = New CustomPropertiesAdapter(_setupData.CustomProperties)
        _indexFieldsAdapter = New IndexFieldsAdapter(_setupData.IndexFields)
        _batchFieldsAdapter = New BatchFieldsAdapter(_setupData.BatchFields)
        _linksAdapter = New LinksAdapter(_setupData.Links)
    End Sub


    Public Property IReleaseSetupData() As ReleaseLib.IReleaseSetupData
        Get
            CheckDisposed()
            Return _setupData
        End Get
        Set(ByVal value As ReleaseLib.IReleaseSetupData)
            CheckDisposed()
            ' Assigning a new setup object disposes and rebuilds all four adapters, so adapters
            ' fetched earlier through CustomProperties, IndexFields, IBatchFieldsNet or Links
            ' refer to disposed instances; the old LinksAdapter throws ObjectDisposedException
            ' from then on.
            _setupData = value
            If Not (_customPropertiesAdapter Is Nothing) Then
                _customPropertiesAdapter.Dispose()

            End If
            _customPropertiesAdapter = New CustomPropertiesAdapter(_setupData.CustomProperties)
            If Not (_indexFieldsAdapter Is Nothing) Then
                _indexFieldsAdapter.Dispose()

            End If
            _indexFieldsAdapter = New IndexFieldsAdapter(_setupData.IndexFields)
            If Not (_batchFieldsAdapter Is Nothing) Then
                _batchFieldsAdapter.Dispose()

            End If
            _batchFieldsAdapter = New BatchFieldsAdapter(_setupData.BatchFields)
            If Not (_linksAdapter Is Nothing) Then
                _linksAdapter.Dispose()

            End If
            _linksAdapter = New LinksAdapter(_setupData.Links)
        End Set
    End Property

#Region "Interface Implemetation"

    Public Property _Separators() As Integer Implements IReleaseSetupDataNet._Separators
        Get
            CheckDisposed()
            Return _setupData._Separators
        End Get
        Set(ByVal value As Integer)
            CheckDisposed()
            _setupData._Separators = value
        End Set
    End Property

    ''' <summary>
    ''' Forwards to the COM object's Apply; nothing in this adapter is cached except the four child
    ''' adapters, so there is no local state to flush first.
    ''' </summary>
    Public Sub Apply() Implements IReleaseSetupDataNet.Apply
        CheckDisposed()
        _setupData.Apply()
    End Sub

    Public ReadOnly Property BatchClassDescription() As String Implements IReleaseSetupDataNet.BatchClassDescription
        Get
            CheckDisposed()
            Return _setupData.BatchClassDescription
        End Get
    End Property

    Public ReadOnly Property BatchClassID() As Integer Implements IReleaseSetupDataNet.BatchClassID
        Get
            CheckDisposed()
            Return _setupData.BatchClassID
        End Get
    End Property

    Public ReadOnly Property BatchClassName() As String Implements IReleaseSetupDataNet.BatchClassName
        Get
            CheckDisposed()
            Return _setupData.BatchClassName
        End Get
    End Property

    Public ReadOnly Property BatchClassSupportsNonImageFiles() As Integer Implements IReleaseSetupDataNet.BatchClassSupportsNonImageFiles
        Get
            CheckDisposed()
            Return _setupData.BatchClassSupportsNonImageFiles
        End Get
    End Property

    ''' <summary>
    ''' Returns the cached BatchFieldsAdapter, the same instance until IReleaseSetupData is
    ''' reassigned.
    ''' </summary>
    Public ReadOnly Property IBatchFieldsNet() As BatchFieldsAdapter Implements IReleaseSetupDataNet.IBatchFieldsNet
        Get
            CheckDisposed()
            Return _batchFieldsAdapter
        End Get
    End Property

    ''' <summary>
    ''' Returned as Object straight from COM with no conversion, so callers cast it themselves.
    ''' </summary>
    Public ReadOnly Property BatchVariableNames() As Object Implements IReleaseSetupDataNet.BatchVariableNames
        Get
            CheckDisposed()
            Return _setupData.BatchVariableNames
        End Get
    End Property

    Public Property ConnectString() As String Implements IReleaseSetupDataNet.ConnectString
        Get
            CheckDisposed()
            Return _setupData.ConnectString
        End Get
        Set(ByVal value As String)
            CheckDisposed()
            _setupData.ConnectString = value
        End Set
    End Property

    Public ReadOnly Property DocClassID() As Integer Implements IReleaseSetupDataNet.DocClassID
        Get
            CheckDisposed()
            Return _setupData.DocClassID
        End Get
    End Property

    Public ReadOnly Property DocClassName() As String Implements IReleaseSetupDataNet.DocClassName
        Get
            CheckDisposed()
            Return _setupData.DocClassName
        End Get
    End Property

    Public ReadOnly Property ExternalBatchClassID() As Integer Implements IReleaseSetupDataNet.ExternalBatchClassID
        Get
            CheckDisposed()
            Return _setupData.ExternalBatchClassID
        End Get
    End Property

    Public ReadOnly Property CustomProperties() As CustomPropertiesAdapter Implements IReleaseSetupDataNet.CustomProperties
        Get
            CheckDisposed()
            Return _customPropertiesAdapter
        End Get
    End Property

    Public Property ImageFilePath() As String Implements IReleaseSetupDataNet.ImageFilePath
        Get
            CheckDisposed()
            Return _setupData.ImageFilePath
        End Get
        Set(ByVal value As String)
            CheckDisposed()
            _setupData.ImageFilePath = value
        End Set
    End Property

    ''' <summary>
    ''' The COM property is an integer; CType maps it onto AC_IMAGE_TYPE without range checking, so
    ''' an integer with no matching enum member still comes back as that number.
    ''' </summary>
    Public Property ImageType() As AC_IMAGE_TYPE Implements IReleaseSetupDataNet.ImageType
        Get
            CheckDisposed()
            Return CType(_setupData.ImageType, AC_IMAGE_TYPE)
        End Get
        Set(ByVal value As AC_IMAGE_TYPE)
            CheckDisposed()
            ' CInt stores the enum's underlying number, so a value read back through the getter
            ' matches what was set.
            _setupData.ImageType = CInt(value)
        End Set
    End Property

    Public ReadOnly Property ImageTypes() As Object Implements IReleaseSetupDataNet.ImageTypes
        Get
            CheckDisposed()
            Return _setupData.ImageTypes
        End Get
    End Property

    Public ReadOnly Property IndexFields() As IndexFieldsAdapter Implements IReleaseSetupDataNet.IndexFields
        Get
            CheckDisposed()
            Return _indexFieldsAdapter
        End Get
    End Property

    Public ReadOnly Property GaltarixPDFDocClassEnabled() As Integer Implements IReleaseSetupDataNet.GaltarixPDFDocClassEnabled
        Get
            CheckDisposed()
            Return _setupData.GaltarixPDFDocClassEnabled
        End Get
    End Property

    Public Property GaltarixPDFPath() As String Implements IReleaseSetupDataNet.GaltarixPDFPath
        Get
            CheckDisposed()
            Return _setupData.GaltarixPDFPath
        End Get
        Set(ByVal value As String)
            CheckDisposed()
            _setupData.GaltarixPDFPath = value
        End Set
    End Property

    Public Property GaltarixPDFReleaseScriptEnabled() As Boolean Implements IReleaseSetupDataNet.GaltarixPDFReleaseScriptEnabled
        Get
            CheckDisposed()
            Return _setupData.GaltarixPDFReleaseScriptEnabled
        End Get
        Set(ByVal value As Boolean)
            CheckDisposed()
            _setupData.GaltarixPDFReleaseScriptEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' Adding through this adapter rewrites {Repository Document ID} in the source to the storage
    ''' marker before it reaches the COM collection.
    ''' </summary>
    Public ReadOnly Property Links() As LinksAdapter Implements IReleaseSetupDataNet.Links
        Get
            CheckDisposed()
            Return _linksAdapter
        End Get
    End Property

    Public Sub LogError(ByVal err1 As Integer, ByVal err2 As Integer, ByVal err3 As Integer, ByVal errorMessage As String, ByVal codeModule As String, ByVal lineNumber As Integer) Implements IReleaseSetupDataNet.LogError
        ' Along with Dispose, the only member that doesn't throw after Dispose; the call is
        ' dropped and nothing is logged.
        If _disposed Then
            ' don't log error when TAP has been disposed. It supposed to succeeded the release or throw exceptions.
        Else
            _setupData.LogError(err1, err2, err3, errorMessage, codeModule, lineNumber)
        End If
    End Sub

    Public Property Name() As String Implements IReleaseSetupDataNet.Name
        Get
            CheckDisposed()
            Return _setupData.Name
        End Get
        Set(ByVal value As String)
            CheckDisposed()
            _setupData.Name = value
        End Set
    End Property

    ''' <summary>
    ''' Brackets escape the VB keyword so the COM member named New can be read.
    ''' </summary>
    Public ReadOnly Property [New]() As Integer Implements IReleaseSetupDataNet.[New]
        Get
            CheckDisposed()
            Return _setupData.[New]
        End Get
    End Property

    Public Property Password() As String Implements IReleaseSetupDataNet.Password
        Get
            CheckDisposed()
            Return _setupData.Password
        End Get
        Set(ByVal value As String)
            CheckDisposed()
            _setupData.Password = value
        End Set
    End Property

    ''' <summary>
    ''' doTransaction defaults to 1 and is passed through unchanged; this adapter does not rebuild
    ''' its child adapters afterwards, so they keep wrapping the collections they were built from.
    ''' </summary>
    Public Sub Refresh(Optional ByVal doTransaction As Integer = 1) Implements IReleaseSetupDataNet.Refresh
        CheckDisposed()
        _setupData.Refresh(doTransaction)
    End Sub

    Public ReadOnly Property RowSeparator() As String Implements IReleaseSetupDataNet.RowSeparator
        Get
            CheckDisposed()
            Return _setupData.RowSeparator
        End Get
    End Property

    Public ReadOnly Property ServicePackVersion() As Integer Implements IReleaseSetupDataNet.ServicePackVersion
        Get
            CheckDisposed()

            Return _setupData.ServicePackVersion
        End Get
    End Property

    ''' <summary>
    ''' An Integer flag passed straight through in both directions; this adapter applies no
    ''' validation.
    ''' </summary>
    Public Property SkipFirstPage() As Integer Implements IReleaseSetupDataNet.SkipFirstPage
        Get
            CheckDisposed()
            Return _setupData.SkipFirstPage
        End Get
        Set(ByVal value As Integer)
            CheckDisposed()
            _setupData.SkipFirstPage = value
        End Set
    End Property

    ''' <summary>
    ''' The COM enum passes through in both directions with no conversion, unlike ImageType.
    ''' </summary>
    Public Property StorageType() As Galtarix.ReleaseLib.KfxStorageType Implements IReleaseSetupDataNet.StorageType
        Get
            CheckDisposed()
            Return _setupData.StorageType
        End Get
        Set(ByVal value As Galtarix.ReleaseLib.KfxStorageType)
            CheckDisposed()
            _setupData.StorageType = value
        End Set
    End Property

    Public Property TableName() As String Implements IReleaseSetupDataNet.TableName
        Get
            CheckDisposed()
            Return _setupData.TableName
        End Get
        Set(ByVal value As String)
            CheckDisposed()
            _setupData.TableName = value
        End Set
    End Property

    Public ReadOnly Property TextFileEnabled() As Integer Implements IReleaseSetupDataNet.TextFileEnabled
        Get
            CheckDisposed()
            Return _setupData.TextFileEnabled
        End Get
    End Property

    Public Property TextFilePath() As String Implements IReleaseSetupDataNet.TextFilePath
        Get
            CheckDisposed()
            Return _setupData.TextFilePath
        End Get
        Set(ByVal value As String)
            CheckDisposed()
            _setupData.TextFilePath = value
        End Set
    End Property

    Public ReadOnly Property UseOriginalFileNames() As Integer Implements IReleaseSetupDataNet.UseOriginalFileNames
        Get
            CheckDisposed()
            Return _setupData.UseOriginalFileNames
        End Get
    End Property

    Public Property UserName() As String Implements IReleaseSetupDataNet.UserName
        Get
            CheckDisposed()
            Return _setupData.UserName
        End Get
        Set(ByVal value As String)
            CheckDisposed()
            _setupData.UserName = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Its position after the members that use it has no effect on behaviour; it stays False until
    ''' Dispose(Boolean) completes its first run.
    ''' </summary>
    Private _disposed As Boolean

End Class
