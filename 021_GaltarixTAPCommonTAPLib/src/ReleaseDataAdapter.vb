''' <summary>
''' Galtarix.ReleaseLib.IReleaseData based on .net Interop class.
''' </summary>
Public Class ReleaseDataAdapter
    Implements IReleaseDataNet
    Implements IDisposable

    ''' <summary>
    ''' The release-time COM object; the pass-through members read it directly, while the four
    ''' collection adapters below are built from it and handed out as the same instances until
    ''' IReleaseData is set again.
    ''' </summary>
    Private _releaseData As ReleaseLib.IReleaseData
    Private _imageFilesAdapter As ImageFilesAdapter
    Private _valuesAdapter As ValuesAdapter
    Private _customPropertiesAdapter As CustomPropertiesAdapter
    Private _textFilesAdapter As TextFilesAdapter
    ''' <summary>
    ''' Copied from the release data by ReadyForRepositoryId and pushed to the values adapter;
    ''' nothing else in this class reads it.
    ''' </summary>
    Private _repositoryDocumentId As String
    ''' <summary>
    ''' Set by the first Dispose(Boolean) call; a separate flag is needed because Dispose does not
    ''' clear _releaseData.
    ''' </summary>
    Private _disposed As Boolean

    Protected Sub CheckDisposed()
        If _disposed Then
            ' Frame 1 is the member that called CheckDisposed, so reading BatchName after Dispose
            ' throws with the message Attempt to access method 'ReleaseDataAdapter.get_BatchName'
            ' after disposed.
            Dim stackFrame As StackFrame = New StackFrame(1, False)
            Dim methodName As String = stackFrame.GetMethod.ReflectedType.Name + "." + stackFrame.GetMethod.Name
            Throw New ObjectDisposedException(String.Format("Attempt to access method '{0}' after disposed", methodName))
        End If
    End Sub

#Region "IDisposable Support"
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ' The bulk of the clean-up code is implemented in Dispose(ByVal disposing As Boolean)
    Protected Overridable Sub Dispose(ByVal bDisposing As Boolean)
        ' A second Dispose returns here, so the child adapters are disposed at most once.
        If _disposed Then
            Return
        End If
        ' Only the four child adapters are disposed here; the wrapped IReleaseData reference stays
        ' in the field, and afterwards CheckDisposed blocks access to it through the other
        ' members.
        If bDisposing Then
            ' dispose managed resources here.
            _customPropertiesAdapter.Dispose()
            _imageFilesAdapter.Dispose()
            _textFilesAdapter.Dispose()
            _valuesAdapter.Dispose()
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
    ''' <param name="releaseData">IReleaseData object.</param>
    Public Sub New(ByVal releaseData As ReleaseLib.IReleaseData)
        ' releaseData must not be Nothing: the next line reads its CustomProperties and would
        ' throw NullReferenceException. TextFilesAdapter and ValuesAdapter also throw
        ' ArgumentNullException if the collection they receive is Nothing.
        _releaseData = releaseData
        _customPropertiesAdapter = New CustomPropertiesAdapter(_releaseData.CustomProperties)
        _imageFilesAdapter = New ImageFilesAdapter(_releaseData.ImageFiles)
        _textFilesAdapter = New TextFilesAdapter(_releaseData.TextFiles)
        ' The new values adapter starts with no repository ID; until ReadyForRepositoryId runs,
        ' any value holding the storage marker reads with the marker stripped out.
        _valuesAdapter = New ValuesAdapter(_releaseData.Values)
    End Sub

    Public Property IReleaseData() As ReleaseLib.IReleaseData
        Get
            CheckDisposed()
            Return _releaseData
        End Get
        Set(ByVal value As ReleaseLib.IReleaseData)
            CheckDisposed()
            ' Swapping the release data disposes the old four adapters and builds new ones from
            ' the new object, so references fetched earlier through CustomProperties, ImageFiles,
            ' TextFiles or Values point at disposed adapters. The values adapter is new, so
            ' ReadyForRepositoryId has to be called again to give it the repository ID.
            _releaseData = value
            If _customPropertiesAdapter IsNot Nothing Then
                _customPropertiesAdapter.Dispose()
            End If
            _customPropertiesAdapter = New CustomPropertiesAdapter(_releaseData.CustomProperties)
            If _imageFilesAdapter IsNot Nothing Then
                _imageFilesAdapter.Dispose()
            End If
            _imageFilesAdapter = New ImageFilesAdapter(_releaseData.ImageFiles)
            If _textFilesAdapter IsNot Nothing Then
                _textFilesAdapter.Dispose()
            End If
            _textFilesAdapter = New TextFilesAdapter(_releaseData.TextFiles)
            If _valuesAdapter IsNot Nothing Then
                _valuesAdapter.Dispose()
            End If
            _valuesAdapter = New ValuesAdapter(_releaseData.Values)
        End Set
    End Property

#Region "IReleaseDataNet"
    ''' <summary>
    ''' Call after RepositoryDocumentID has been assigned on the release data, for example through
    ''' the setter below: it reads the current ID back and hands it to the values adapter. Only
    ''' ValueAdapter objects created afterwards carry it; wrappers already handed out keep the ID
    ''' they were created with.
    ''' </summary>
    Public Sub ReadyForRepositoryId()
        CheckDisposed()
        _repositoryDocumentId = _releaseData.RepositoryDocumentID
        _valuesAdapter.SetRepositoryIdValue(_repositoryDocumentId)
    End Sub
#End Region

#Region "ReleaseData passthrough"
    ''' <summary>
    ''' Most members below check disposal and forward to the same-named member of _releaseData,
    ''' returning its result unchanged; CustomProperties, ImageFiles, TextFiles and Values instead
    ''' return the cached adapters, and LogError skips the disposal check.
    ''' </summary>
    Public ReadOnly Property BatchClassDescription() As String Implements IReleaseDataNet.BatchClassDescription
        Get
            CheckDisposed()
            Return _releaseData.BatchClassDescription
        End Get
    End Property

    Public ReadOnly Property BatchClassID() As Integer Implements IReleaseDataNet.BatchClassID
        Get
            CheckDisposed()
            Return _releaseData.BatchClassID
        End Get
    End Property

    Public ReadOnly Property BatchClassName() As String Implements IReleaseDataNet.BatchClassName
        Get
            CheckDisposed()
            Return _releaseData.BatchClassName
        End Get
    End Property

    Public ReadOnly Property BatchDescription() As String Implements IReleaseDataNet.BatchDescription
        Get
            CheckDisposed()
            Return _releaseData.BatchDescription
        End Get
    End Property

    Public ReadOnly Property BatchName() As String Implements IReleaseDataNet.BatchName
        Get
            CheckDisposed()
            Return _releaseData.BatchName
        End Get
    End Property

    Public ReadOnly Property ConnectString() As String Implements IReleaseDataNet.ConnectString
        Get
            CheckDisposed()
            Return _releaseData.ConnectString
        End Get
    End Property

    Public ReadOnly Property ContextID() As Integer Implements IReleaseDataNet.ContextID
        Get
            CheckDisposed()
            Return _releaseData.ContextID
        End Get
    End Property

    Public Sub CopyGaltarixPDFFile() Implements IReleaseDataNet.CopyGaltarixPDFFile
        CheckDisposed()
        _releaseData.CopyGaltarixPDFFile()
    End Sub

    Public Sub CopyGaltarixPDFFileToPath(ByVal pathName As String) Implements IReleaseDataNet.CopyGaltarixPDFFileToPath
        CheckDisposed()
        _releaseData.CopyGaltarixPDFFileToPath(pathName)
    End Sub

    Public ReadOnly Property CustomProperties() As CustomPropertiesAdapter Implements IReleaseDataNet.CustomProperties
        Get
            CheckDisposed()
            ' Returns the cached adapter rather than a new wrapper, so repeated reads give the
            ' same instance until IReleaseData is replaced.
            Return _customPropertiesAdapter
        End Get
    End Property

    Public ReadOnly Property DocClassID() As Integer Implements IReleaseDataNet.DocClassID
        Get
            CheckDisposed()
            Return _releaseData.DocClassID
        End Get
    End Property

    Public ReadOnly Property DocClassName() As String Implements IReleaseDataNet.DocClassName
        Get
            CheckDisposed()
            Return _releaseData.DocClassName
        End Get
    End Property

    ''' <summary>
    ''' Both get and set pass the name straight to the COM object with no caching here, so each read
    ''' reflects the COM object's current value.
    ''' </summary>
    Public Property DocumentCustomStorageString(ByVal name As String) As String Implements IReleaseDataNet.DocumentCustomStorageString
        Get
            CheckDisposed()
            Return _releaseData.DocumentCustomStorageString(name)
        End Get
        Set(ByVal value As String)
            CheckDisposed()
            _releaseData.DocumentCustomStorageString(name) = value
        End Set
    End Property

    Public Sub DoneWithContext() Implements IReleaseDataNet.DoneWithContext
        CheckDisposed()
        _releaseData.DoneWithContext()
    End Sub

    Public ReadOnly Property ImageFilePath() As String Implements IReleaseDataNet.ImageFilePath
        Get
            CheckDisposed()
            Return _releaseData.ImageFilePath
        End Get
    End Property

    Public ReadOnly Property ImageFiles() As ImageFilesAdapter Implements IReleaseDataNet.ImageFiles
        Get
            CheckDisposed()
            Return _imageFilesAdapter
        End Get
    End Property

    Public ReadOnly Property GaltarixPDFFileName() As String Implements IReleaseDataNet.GaltarixPDFFileName
        Get
            CheckDisposed()
            Return _releaseData.GaltarixPDFFileName
        End Get
    End Property

    Public ReadOnly Property GaltarixPDFPath() As String Implements IReleaseDataNet.GaltarixPDFPath
        Get
            CheckDisposed()
            Return _releaseData.GaltarixPDFPath
        End Get
    End Property

    Public ReadOnly Property GaltarixPDFReleaseScriptEnabled() As Boolean Implements IReleaseDataNet.GaltarixPDFReleaseScriptEnabled
        Get
            CheckDisposed()
            Return _releaseData.GaltarixPDFReleaseScriptEnabled
        End Get
    End Property

    Public Sub LogError(ByVal err1 As Integer, ByVal err2 As Integer, ByVal err3 As Integer, ByVal errorMessage As String, ByVal codeModule As String, ByVal lineNumber As Integer) Implements IReleaseDataNet.LogError
        ' Unlike every other member it doesn't throw after Dispose; the error is dropped and
        ' nothing reaches the COM object.
        If _disposed Then
            ' don't log error when TAP has been disposed. It supposed to succeeded the release or throw exceptions.
        Else
            _releaseData.LogError(err1, err2, err3, errorMessage, codeModule, lineNumber)
        End If
    End Sub

    Public ReadOnly Property Name() As String Implements IReleaseDataNet.Name
        Get
            CheckDisposed()
            Return _releaseData.Name
        End Get
    End Property

    Public ReadOnly Property Password() As String Implements IReleaseDataNet.Password
        Get
            CheckDisposed()
            Return _releaseData.Password
        End Get
    End Property

    ''' <summary>
    ''' Setting this only updates the COM object; the values adapter keeps its old ID until
    ''' ReadyForRepositoryId copies the new one across.
    ''' </summary>
    Public Property RepositoryDocumentID() As String Implements IReleaseDataNet.RepositoryDocumentID
        Get
            CheckDisposed()
            Return _releaseData.RepositoryDocumentID
        End Get
        Set(ByVal value As String)
            CheckDisposed()
            _releaseData.RepositoryDocumentID = value
        End Set
    End Property

    Public ReadOnly Property RowSeparator() As String Implements IReleaseDataNet.RowSeparator
        Get
            CheckDisposed()
            Return _releaseData.RowSeparator
        End Get
    End Property

    Public Sub SendMessage(ByVal messageString As String, ByVal errorNumber As Integer, ByVal infoRet As ReleaseLib.KfxInfoReturnValue) Implements IReleaseDataNet.SendMessage
        CheckDisposed()
        _releaseData.SendMessage(messageString, errorNumber, infoRet)
    End Sub

    Public ReadOnly Property ServicePackVersion() As Integer Implements IReleaseDataNet.ServicePackVersion
        Get
            CheckDisposed()
            Return _releaseData.ServicePackVersion
        End Get
    End Property

    ''' <summary>
    ''' Context calls forward straight to the COM object; this class keeps no context state of its
    ''' own, and the cached adapters are not rebuilt when the context changes.
    ''' </summary>
    Public Sub SetContext(ByVal contextID As Integer) Implements IReleaseDataNet.SetContext
        CheckDisposed()
        _releaseData.SetContext(contextID)
    End Sub

    Public ReadOnly Property StorageType() As ReleaseLib.KfxStorageType Implements IReleaseDataNet.StorageType
        Get
            CheckDisposed()
            Return _releaseData.StorageType
        End Get
    End Property

    Public ReadOnly Property TableName() As String Implements IReleaseDataNet.TableName
        Get
            CheckDisposed()
            Return _releaseData.TableName
        End Get
    End Property

    Public ReadOnly Property TextFilePath() As String Implements IReleaseDataNet.TextFilePath
        Get
            CheckDisposed()
            Return _releaseData.TextFilePath
        End Get
    End Property

    Public ReadOnly Property TextFiles() As TextFilesAdapter Implements IReleaseDataNet.TextFiles
        Get
            CheckDisposed()
            Return _textFilesAdapter
        End Get
    End Property

    Public ReadOnly Property UniqueDocumentID() As Integer Implements IReleaseDataNet.UniqueDocumentID
        Get
            CheckDisposed()
            Return _releaseData.UniqueDocumentID
        End Get
    End Property

    Public ReadOnly Property UseOriginalFileNames() As Integer Implements IReleaseDataNet.UseOriginalFileNames
        Get
            CheckDisposed()
            Return _releaseData.UseOriginalFileNames
        End Get
    End Property

    Public ReadOnly Property UserName() As String Implements IReleaseDataNet.UserName
        Get
            CheckDisposed()

            Return _releaseData.UserName
        End Get
    End Property

    ''' <summary>
    ''' Same cached instance on every read; its repository ID is whatever ReadyForRepositoryId last
    ''' set.
    ''' </summary>
    Public ReadOnly Property Values() As ValuesAdapter Implements IReleaseDataNet.Values
        Get
            CheckDisposed()
            Return _valuesAdapter
        End Get
    End Property

#End Region
End Class
