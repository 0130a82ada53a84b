Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Configuration
Imports System.Web.Services.Protocols
Imports System.Configuration
Imports Galtarix.FileNet.ConnectorInterface
Imports Galtarix.TAPCommon.TAPLib
Imports System.Collections.Specialized
Imports System.Text.RegularExpressions
Imports System.Text
Imports Galtarix.FileNet.Connector.FileNetMtomWs
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.Net
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports Galtarix.TAPCommon.TAPEncryption
Imports System.Reflection

''' <summary>
''' Connector implements the connector interface over a SOAP/MTOM web-service client. Connect or
''' ConnectToObjectStore builds the client and its credentials, and SetCurrentObjectStore fixes the
''' store id that later requests carry. The class, folder, document and search methods then build
''' request objects, send them through _webService and map failures to connector exceptions. Every
''' failure path stores the exception it throws in _currentException, so callers of the Boolean
''' methods can read CurrentException after a False result.
''' </summary>
Public Class Connector
    Implements IDisposable
    Implements IConnector

    ''' <summary>
    ''' Property ids looked up by name in the property arrays that come back from the service.
    ''' GetStringProperty and the other getters compare propertyId against these exactly.
    ''' </summary>
    Private Const _DISPLAY_NAME As String = "DisplayName"
    Private Const _SYMBOLIC_NAME As String = "SymbolicName"

    ''' <summary>
    ''' Class-definition flags and the subclass list requested in GetDocumentObjectClasses and
    ''' GetFolderObjectClasses. A class is offered only when IsHidden is false and AllowsInstances
    ''' is true.
    ''' </summary>
    Private Const _HIDDEN As String = "IsHidden"
    Private Const _ALLOWS_INSTANCES As String = "AllowsInstances"
    Private Const _SUBCLASS_DEFINITIONS As String = "ImmediateSubclassDefinitions"
    ''' <summary>
    ''' Class ids compared against ObjectValue.classId in SetRootClassDefinitions. Document roots
    ''' carry _DOC_CLASS_DEFINITION. The Folder root carries either _CLASS_DEFINITION or
    ''' _FN40_CLASS_DEFINITION, and the latter sets _isFN40.
    ''' </summary>
    Private Const _DOC_CLASS_DEFINITION As String = "DocumentClassDefinition"
    Private Const _CLASS_DEFINITION As String = "ReplicableClassDefinition"
    Private Const _FN40_CLASS_DEFINITION As String = "SubscribableClassDefinition"
    Private Const _ROOT_CLASS_DEFINITIONS As String = "RootClassDefinitions"

    ''' <summary>
    ''' Used as the class id when asking for an object store by name. It is also the target class of
    ''' every create request, which is addressed to the store itself.
    ''' </summary>
    Private Const _OBJECTSTORE_NAME As String = "ObjectStore"

    ''' <summary>
    ''' Sentinel returned by GetMimeType when no type can be derived; AddDocumentParts then leaves
    ''' out the ContentType property.
    ''' </summary>
    Private Const _UNKNOWN_MIMETYPE As String = "unknown"

    ''' <summary>
    ''' Property names searched for inside fault messages. A BAD_VALUE fault whose text contains one
    ''' of them becomes a more specific exception in ReleaseDocument and CreateFolder.
    ''' </summary>
    Private Const _DOCUMENT_TITLE As String = "DocumentTitle"
    Private Const _CONTAINED_DOCUMENTS As String = "ContainedDocuments"
    Private Const _RETRIEVAL_NAME As String = "RetrievalName"
    Private Const _CONTAINMENT_NAME As String = "ContainmentName"
    Private Const _FOLDER_NAME As String = "FolderName"

    Private Const _UNFILE_DOCUMENT As String = "UNFILE_DOCUMENT_FOLDER"
    Private Const _AUTHENTICATION_FAILURE As String = "AUTHENTICATION_FAILURE"
    Private Const _OBJECT_NOT_FOUND As String = "OBJECT_NOT_FOUND"
    Private Const _NOT_UNIQUE As String = "NOT_UNIQUE"

    ''' <summary>
    ''' Client created by SetupWebService and used by every request. CleanupManagedCode closes it
    ''' before a new one is built.
    ''' </summary>
    Private _webService As FileNetMtomWs.FNCEWS40PortTypeClient
    ''' <summary>
    ''' Set only by Connect and ConnectToObjectStore on success, and cleared on their failure and by
    ''' Disconnect. Disconnect does nothing unless it is true.
    ''' </summary>
    Private _isConnected As Boolean
    ''' <summary>
    ''' Id of the current object store, filled by SetCurrentObjectStore and emptied by
    ''' CleanupManagedCode. While it is empty, CreateRequest leaves the objectStore field unset.
    ''' </summary>
    Private _objectStoreId As String

    ''' <summary>
    ''' Last exception raised by this instance. Most public methods reset it to Nothing on entry.
    ''' Handlers check it to decide whether an inner method already recorded a more specific error.
    ''' </summary>
    Private _currentException As ConnectorException
    Private _objectStoreCollection As BackendObjectStoreCollection = New BackendObjectStoreCollection
    ''' <summary>
    ''' Hold the selectable document and folder classes. After SetRootClassDefinitions, index 0 is
    ''' the root class it found, and the subclass trees are appended after it.
    ''' </summary>
    Private _docClassCollection As List(Of IBackendObjectClass) = New List(Of IBackendObjectClass)
    Private _folderClassCollection As List(Of IBackendObjectClass) = New List(Of IBackendObjectClass)
    ''' <summary>
    ''' Guard the one-time subclass load in GetDocumentObjectClasses and GetFolderObjectClasses.
    ''' SetCurrentObjectStore resets both, so a newly selected store reloads its classes.
    ''' </summary>
    Private _docClassesRetrieved As Boolean
    Private _folderClassesRetrieved As Boolean
    ''' <summary>
    ''' Set only once SetupWebService has accepted the credentials; authentication error messages
    ''' use it.
    ''' </summary>
    Private _userName As String
    Private _disposed As Boolean
    ''' <summary>
    ''' Map from file extension to MIME type, read from the registry and built on first use by
    ''' GetMimeType.
    ''' </summary>
    Private _mimeTypes As StringDictionary
    ''' <summary>
    ''' Folders already fetched by GetFolder, keyed by full path, so repeated lookups of the same
    ''' path skip the service call. DeleteFolder removes entries after a successful delete.
    ''' </summary>
    Private _folderCache As BackendFolderCollection = New BackendFolderCollection
    ''' <summary>
    ''' True when the Folder root class was reported under _FN40_CLASS_DEFINITION. Folder subclass
    ''' requests and matching then use that class id instead of _CLASS_DEFINITION.
    ''' </summary>
    Private _isFN40 As Boolean = False
    ''' <summary>
    ''' Optional decryptor. When present, Connect decrypts both the user name and the password
    ''' before use.
    ''' </summary>
    Private m_oCrypto As AscentDataCrypto
    'The MTOM encoder provided by Microsoft suffers from a problem where files which are > 2gb in size are truncated at 2gb.
    'Use a custom encoder which works around this problem.
    Private m_nExecutionTimeout As Integer

    ''' <summary>
    ''' A timeout of zero or less is stored as Timeout.Infinite (-1), and SetupWebService turns any
    ''' stored value of zero or less into TimeSpan.MaxValue. For example, 0 becomes -1 and then an
    ''' unlimited send timeout, while the default 90 becomes a 90-second send timeout.
    ''' </summary>
    Public Sub New(ByVal ascentCrypto As AscentDataCrypto, Optional ByVal executionTimeout As Integer = 90)
        m_oCrypto = ascentCrypto
        If executionTimeout <= 0 Then
            m_nExecutionTimeout = System.Threading.Timeout.Infinite
        Else
            m_nExecutionTimeout = executionTimeout
        End If
    End Sub

    ''' <summary>
    ''' Throws ObjectDisposedException once Dispose has run. The message names the caller as type
    ''' name, a dot and method name, taken from the stack frame one level up.
    ''' </summary>
    Protected Sub CheckDisposed()
        If _disposed Then
            Dim frame = New StackFrame(1, False)
            Dim name = frame.GetMethod.ReflectedType.Name + "." + frame.GetMethod.Name
            Throw New ObjectDisposedException(String.Format(My.Resources.ExceptionAttemptToAccess, name))
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code. Put cleanup code in Dispose(Boolean) method.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Runs only once: a second Dispose call finds _disposed set and does nothing. Managed cleanup
    ''' happens only on the disposing path.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not (Me._disposed) Then
            If (disposing) Then
                ' Perform cleanup for managed resources.
                CleanupManagedCode()
            End If
            _disposed = True
        End If
    End Sub

    ''' <summary>
    ''' Also called at the start of SetupWebService. Reconnecting therefore drops the loaded class
    ''' lists, closes the previous client and forgets the store id before the new client exists.
    ''' </summary>
    Private Sub CleanupManagedCode()
        If _docClassCollection IsNot Nothing Then
            _docClassCollection.Clear()
        End If
        If _folderClassCollection IsNot Nothing Then
            _folderClassCollection.Clear()
        End If
        If _webService IsNot Nothing Then
            _webService.Close()
        End If
        _objectStoreId = ""
    End Sub

    ''' <summary>
    ''' Holds the error from the most recent failing call. After a successful call to a method that
    ''' clears it on entry, it is Nothing.
    ''' </summary>
    Public ReadOnly Property CurrentException As IConnectorException Implements IConnector.CurrentException
        Get
            Return _currentException
        End Get
    End Property

    ''' <summary>
    ''' Loads the store list on first read. The load throws on failure, so reading this property can
    ''' throw rather than return an empty collection.
    ''' </summary>
    Public ReadOnly Property ObjectStoreCollection As IBackendObjectStoreCollection Implements IConnector.ObjectStoreCollection
        Get
            _currentException = Nothing
            If _objectStoreCollection.Count = 0 Then
                LoadObjectStoreCollection()
            End If
            Debug.Assert(_objectStoreCollection.Count > 0)
            Return _objectStoreCollection
        End Get
    End Property

    ''' <summary>
    ''' Connects in two steps. SetupWebService builds the client and credentials without contacting
    ''' the server. LoadObjectStoreCollection then makes the first real request, so wrong
    ''' credentials, an unreachable host or a missing service surface there. Failures return False,
    ''' and CurrentException holds the most specific exception recorded.
    ''' </summary>
    Public Function Connect(ByVal url As String, ByVal username As String, ByVal password As String) As Boolean Implements IConnector.Connect
        _currentException = Nothing
        Try
            ' The empty-value check inside SetupWebService sees the decrypted strings, not the
            ' encrypted ones.
            username = If(m_oCrypto Is Nothing, username, m_oCrypto.Decrypt(username))
            password = If(m_oCrypto Is Nothing, password, m_oCrypto.Decrypt(password))
            SetupWebService(url, username, password)
            LoadObjectStoreCollection()
        Catch ex As System.IO.FileNotFoundException
            'if we get file not found exception and it's Microsoft.Web.Services3 this is WSE error, otherwise some different .net error.
            If InStr(ex.Message, "Microsoft.Web.Services3") > 0 Then
                _currentException = New WSE30MissingException(My.Resources.ExceptionWSE30NotFound, url, "URL: " + url, ex)
                _isConnected = False
                Return False
            Else
                _currentException = New ConnectException(My.Resources.ExceptionUnexpectedFailedToConnect, url, "URL: " + url, ex)
                _isConnected = False
                Return False
            End If
        Catch ex As Exception
            ' Inner methods record a specific exception before throwing it, so this generic
            ' ConnectException is built only when nothing was stored. A failure inside decryption
            ' is one such case, since _currentException was cleared on entry.
            If _currentException Is Nothing Then
                _currentException = New ConnectException(My.Resources.ExceptionUnexpectedFailedToConnect, username, "User: " + username + ". " + "URL: " + url, ex)
            End If
            _isConnected = False
            Return False
        End Try
        ' Reached only when both the client setup and the store-list load succeeded.
        _isConnected = True
        Return True
    End Function

    'this method is MP AE specific and used to connect only to specified object by the object id
    Public Function ConnectToObjectStore(ByVal url As String, ByVal username As String, ByVal password As String, ByVal objectStoreId As String) As Boolean _
    Implements IConnector.ConnectToObjectStore
        ' Unlike Connect, this uses the credentials as given and loads no store list.
        ' SetCurrentObjectStore is the first request sent, so authentication and store-lookup
        ' failures are reported from there.
        _currentException = Nothing
        Try
            SetupWebService(url, username, password)
            SetCurrentObjectStore(objectStoreId)
        Catch ex As System.IO.FileNotFoundException
            'if we get file not found exception and it's Microsoft.Web.Services3 this is WSE error, otherwise some different .net error.
            If InStr(ex.Message, "Microsoft.Web.Services3") > 0 Then
                _currentException = New WSE30MissingException(My.Resources.ExceptionWSE30NotFound, url, "URL: " + url, ex)
                _isConnected = False
                Return False
            Else
                _currentException = New ConnectException(My.Resources.ExceptionUnexpectedFailedToConnect, url, "URL: " + url, ex)
                _isConnected = False
                Return False
            End If
        Catch ex As Exception
            If _currentException Is Nothing Then
                _currentException = New ConnectException(My.Resources.ExceptionUnexpectedFailedToConnect, username, "User: " + username + ". " + "URL: " + url, ex)
            End If
            _isConnected = False
            Return False
        End Try
        _isConnected = True
        Return True
    End Function

    ''' <summary>
    ''' Adds a SOAP extension type to the process-wide web-services configuration at run time. The
    ''' loaded collection is read-only, so the method clears its private bReadOnly field by
    ''' reflection and adds the element. It then calls ResetModified and SetReadOnly, which leave
    ''' the collection unmodified-looking and read-only again. The ReflectionPermission demand
    ''' requires unrestricted reflection rights from every caller.
    ''' </summary>
    <System.Security.Permissions.ReflectionPermission(System.Security.Permissions.SecurityAction.Demand, Unrestricted:=True)> _
    Public Shared Sub RegisterSoapExtension(ByVal type As Type, _
        ByVal priority As Integer, ByVal group As PriorityGroup)

        ' A type not derived from SoapExtension is rejected with ArgumentException. The priority
        ' must be at least 1, so 0 or a negative value throws ArgumentOutOfRangeException.
        If Not (type.IsSubclassOf(GetType(SoapExtension))) Then
            Throw New ArgumentException( _
                My.Resources.ExceptionSoapTypeMustBeDerived, "type")
        End If
        If priority < 1 Then
            Throw New ArgumentOutOfRangeException(My.Resources.Priority, priority, _
                My.Resources.ExceptionPriorityMustBeGreater)
        End If

        Dim CurrentWebServices As WebServicesSection = _
            WebServicesSection.Current
        Dim IsReadOnly As FieldInfo = GetType(System.Configuration.ConfigurationElementCollection). _
            GetField("bReadOnly", BindingFlags.NonPublic Or _
            BindingFlags.Instance)

        'remove the read-only condition on the soap extension types collection.
        IsReadOnly.SetValue(CurrentWebServices.SoapExtensionTypes, False)

        ' add a new soap extension element to the SoapExtensionTypes collection 
        CurrentWebServices.SoapExtensionTypes.Add( _
            New SoapExtensionTypeElement( _
            type, priority, group))

        'reset the modified state of the collection via reflection
        Dim resetModifiedMethod As MethodInfo = GetType(System.Configuration.ConfigurationElement). _
          GetMethod("ResetModified", BindingFlags.NonPublic Or _
          BindingFlags.Instance)
        resetModifiedMethod.Invoke(CurrentWebServices.SoapExtensionTypes, Nothing)

        'Lastly, set read-only status.
        Dim setReadOnlyMethod As MethodInfo = GetType(System.Configuration.ConfigurationElement). _
            GetMethod("SetReadOnly", BindingFlags.NonPublic Or _
            BindingFlags.Instance)
        setReadOnlyMethod.Invoke(CurrentWebServices.SoapExtensionTypes, Nothing)
    End Sub

    ''' <summary>
    ''' Resolves requests for the connector's own assembly to the executing assembly. It matches by
    ''' name prefix up to the comma, so differing version or key parts still resolve. Any other name
    ''' returns Nothing, leaving the request to other resolvers. The function is Shared so the
    ''' identical delegate can be removed and re-added.
    ''' </summary>
    Private Shared Function ResolveHandler(ByVal sender As Object, ByVal args As ResolveEventArgs) As [Assembly]
        If args.Name.StartsWith("Galtarix.FileNet.Connector,") Then
            Return [Assembly].GetExecutingAssembly
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a fresh client for url with a custom binding: the custom MTOM encoder over HTTP or
    ''' HTTPS. It then stores the credentials. It throws, after recording _currentException, on a
    ''' malformed URL, on any other setup failure and on an empty user name or password. No request
    ''' is sent here.
    ''' </summary>
    Private Sub SetupWebService(ByVal url As String, ByVal userName As String, ByVal password As String)
        CleanupManagedCode()
        Try
            'add the assembly without a strong name to be resolved.
            RemoveHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf ResolveHandler
            AddHandler AppDomain.CurrentDomain.AssemblyResolve, AddressOf ResolveHandler
            Dim bindElements As New BindingElementCollection()
            If url.StartsWith("https://") Then
                'ssl is used, the remote certificate validation callback accepts only a certificate
                ' that validates without any policy errors.
                System.Net.ServicePointManager.ServerCertificateValidationCallback = _
                    Function(sender As Object, certificate As X509Certificate, chain As X509Chain, policyErrors As SslPolicyErrors) _
                        policyErrors = SslPolicyErrors.None
                Dim httpsBinding As New System.ServiceModel.Channels.HttpsTransportBindingElement
                ' StreamedRequest streams the outgoing message, which carries the document
                ' content, while responses stay buffered. The size and pool limits are raised to
                ' Int32.MaxValue (2147483647 bytes) so large messages are not rejected by the
                ' default quotas.
                httpsBinding.TransferMode = System.ServiceModel.TransferMode.StreamedRequest
                httpsBinding.MaxReceivedMessageSize = 2147483647
                httpsBinding.MaxBufferSize = Int32.MaxValue
                httpsBinding.MaxBufferPoolSize = 2147483647
                httpsBinding.MaxReceivedMessageSize = 2147483647
                ' The encoder uses SOAP 1.2. It is added to the collection before the transport
                ' because a custom binding needs its transport element last.
                Dim mtomEncoderBindingElementFileNet As FilenetMtomMessageEncodingBindingElement = New FilenetMtomMessageEncodingBindingElement
                mtomEncoderBindingElementFileNet.MessageVersion = System.ServiceModel.Channels.MessageVersion.Soap12
                mtomEncoderBindingElementFileNet.MaxBufferSize = Int32.MaxValue
                'This make possible the serialization of more than 50 objects in the response as a response of ExecuteSearch.
                mtomEncoderBindingElementFileNet.MaxReadPoolSize = Int32.MaxValue
                mtomEncoderBindingElementFileNet.MaxWritePoolSize = Int32.MaxValue
                ' Mono's WCF has no message security: AddBoundaryBehavior writes the user name token instead.
                bindElements.Add(mtomEncoderBindingElementFileNet)
                bindElements.Add(httpsBinding)
            Else
                Dim httpBinding As New System.ServiceModel.Channels.HttpTransportBindingElement
                httpBinding.TransferMode = System.ServiceModel.TransferMode.StreamedRequest
                httpBinding.MaxReceivedMessageSize = 2147483647
                httpBinding.MaxBufferSize = Int32.MaxValue
                httpBinding.MaxBufferPoolSize = 2147483647
                httpBinding.MaxReceivedMessageSize = 2147483647
                Dim mtomEncoderBindingElementFileNet As FilenetMtomMessageEncodingBindingElement = New FilenetMtomMessageEncodingBindingElement
                mtomEncoderBindingElementFileNet.MessageVersion = System.ServiceModel.Channels.MessageVersion.Soap12
                mtomEncoderBindingElementFileNet.MaxBufferSize = Int32.MaxValue
                'This make possible the serialization of more than 50 objects in the response as a response of ExecuteSearch.
                mtomEncoderBindingElementFileNet.MaxReadPoolSize = Int32.MaxValue
                mtomEncoderBindingElementFileNet.MaxWritePoolSize = Int32.MaxValue
                ' Mono's WCF has no message security: AddBoundaryBehavior writes the user name token instead.
                bindElements.Add(mtomEncoderBindingElementFileNet)
                bindElements.Add(httpBinding)
            End If
            ' SendTimeout comes from m_nExecutionTimeout in seconds. A stored -1, from a
            ' constructor value of 0 or less, maps to TimeSpan.MaxValue.
            Dim channelBinding As New System.ServiceModel.Channels.CustomBinding(bindElements)
            If m_nExecutionTimeout <= 0 Then
                channelBinding.SendTimeout = TimeSpan.MaxValue
            Else
                channelBinding.SendTimeout = TimeSpan.FromSeconds(m_nExecutionTimeout)
            End If
            _webService = New FileNetMtomWs.FNCEWS40PortTypeClient(channelBinding, New EndpointAddress(url))
            ' AddBoundaryBehavior is attached to every client this method builds, on both the HTTP
            ' and the HTTPS path.
            _webService.Endpoint.Behaviors.Add(New AddBoundaryBehavior())
            ' SendChunkWithoutBuffering is looked up by reflection. It is set to True only when
            ' the client type exposes it as a public writable instance property; otherwise the
            ' client is left as built.
            Dim sendChunkProperty As PropertyInfo = _webService.GetType().GetProperty("SendChunkWithoutBuffering", BindingFlags.Instance Or BindingFlags.Public)
            If sendChunkProperty IsNot Nothing Then
                If sendChunkProperty.CanWrite Then
                    sendChunkProperty.SetValue(_webService, True, Nothing)
                End If
            End If
        Catch ex As UriFormatException
            ' EndpointAddress rejects a malformed url with UriFormatException. An
            ' IndexOutOfRangeException during setup is reported as an invalid URI too.
            _currentException = New UriException(My.Resources.ExceptionInvalidURI, url, "URL: " + url, ex)
            Throw _currentException
        Catch ex As IndexOutOfRangeException
            _currentException = New UriException(My.Resources.ExceptionInvalidURI, url, "URL: " + url, ex)
            Throw _currentException
        Catch ex As Exception
            _currentException = New ConnectException(My.Resources.ExceptionFailedToSetupWebService, url, "URL: " + url, ex)
            Throw _currentException
        End Try

        Try
            ' An empty user name or password is refused before anything is sent. That
            ' AuthenticationException passes through the first Catch unchanged, while any other
            ' failure is wrapped in ConnectException.
            If (userName = "") Or (password = "") Then
                _currentException = New AuthenticationException(My.Resources.EmptyPassword, _userName, My.Resources.UserName + userName)
                Throw _currentException
            Else
                _webService.ClientCredentials.UserName.UserName = userName
                _webService.ClientCredentials.UserName.Password = password
                ' _userName changes only here. When the empty check fails, it still holds the
                ' previous user.
                _userName = userName
            End If
        Catch ex As AuthenticationException
            Throw
        Catch ex As Exception
            _currentException = New ConnectException(My.Resources.ExceptionFailedToSetupWebService, userName, My.Resources.User + userName, ex)
            Throw _currentException
        End Try

    End Sub

    ''' <summary>
    ''' Disposes this instance, which closes the client and clears the class lists. The whole method
    ''' is skipped when not connected.
    ''' </summary>
    Public Sub Disconnect() Implements IConnector.Disconnect
        _currentException = Nothing
        If IsConnected() Then
            Dispose()
            _isConnected = False
            _userName = ""
        End If
    End Sub

    Public Function IsConnected() As Boolean Implements IConnector.IsConnected
        Return _isConnected
    End Function

    ''' <summary>
    ''' Lists the domain's object stores with one GetObjects request for the Domain, filtered to
    ''' recursion 2 on ObjectStores, SymbolicName and DisplayName. Each store value becomes a
    ''' BackendObjectStore. The list is emptied first, so after a failure it stays empty and the
    ''' next ObjectStoreCollection read tries again.
    ''' </summary>
    Private Sub LoadObjectStoreCollection()
        Dim request As FileNetMtomWs.ObjectRequestType
        Dim objResponse As FileNetMtomWs.ObjectResponseType()
        Dim singleResponse As FileNetMtomWs.SingleObjectResponse
        Dim firstProperty As FileNetMtomWs.PropertyType
        Dim listOfObject As FileNetMtomWs.EnumOfObject
        Dim storeValue As FileNetMtomWs.ObjectValue
        Dim objectStoreName As String
        Dim objectStoreDisplayName As String
        Dim objectStore As BackendObjectStore
        Dim prop As PropertyType

        Try
            _objectStoreCollection.RemoveAll()
            ' No object id or store is passed, so CreateRequest leaves both unset and the request
            ' targets the Domain without naming one.
            request = CreateRequest("1", "Domain", "", "")
            AddNewFilterToRequest(request, "ObjectStores ObjectStore SymbolicName DisplayName", 2, True)
            objResponse = _webService.GetObjects(Nothing, New ObjectRequestType() {request})
            ' The first response and its first property are taken as the ObjectStores list. An
            ' error response here fails the cast and is reported by the generic Catch.
            singleResponse = CType(objResponse(0), SingleObjectResponse)
            firstProperty = singleResponse.Object.Property(0)
            listOfObject = CType(firstProperty, EnumOfObject)
            For Each storeValue In listOfObject.Value
                objectStoreName = ""
                objectStoreDisplayName = ""
                ' Properties may arrive in any order, so each is matched by id. A store missing
                ' either name is still added, with an empty string in its place.
                For Each prop In storeValue.Property
                    If prop.propertyId = _DISPLAY_NAME Then
                        objectStoreDisplayName = CType(prop, SingletonString).Value
                    ElseIf prop.propertyId = _SYMBOLIC_NAME Then
                        objectStoreName = CType(prop, SingletonString).Value
                    End If
                Next
                Debug.Assert(objectStoreName <> "")
                Debug.Assert(objectStoreDisplayName <> "")

                objectStore = New BackendObjectStore(objectStoreName, objectStoreDisplayName)
                _objectStoreCollection.Add(objectStore)
            Next storeValue
        Catch ex As WebException
            ' Transport failures without an HTTP response are split by status. ConnectFailure
            ' means the host refused the connection; NameResolutionFailure means the host name did
            ' not resolve. A 404 response means the service path is wrong. Every other
            ' WebException, including other statuses without a response, falls through to a
            ' ConnectException.
            If (ex.Response Is Nothing) Then
                If ex.Status = WebExceptionStatus.ConnectFailure Then
                    _currentException = New ConnectionRejectedException(My.Resources.ExceptionFailedToConnectBadPort, _
                                _webService.Endpoint.Address.ToString(), _
                                "URL: " + _webService.Endpoint.Address.ToString(), ex)
                    Throw _currentException
                ElseIf ex.Status = WebExceptionStatus.NameResolutionFailure Then
                    _currentException = New ServerNotFoundException(My.Resources.ExceptionFailedToResolveServerName, _
                        _webService.Endpoint.Address.ToString(), _
                        "URL: " + _webService.Endpoint.Address.ToString(), ex)
                    Throw _currentException
                End If
            ElseIf TypeOf ex.Response Is HttpWebResponse AndAlso CType(ex.Response, HttpWebResponse).StatusCode = HttpStatusCode.NotFound Then
                _currentException = New ServiceNotFoundException(My.Resources.ExceptionFailedToFindWebService, _
                            _webService.Endpoint.Address.ToString(), _
                            "URL:   " + _webService.Endpoint.Address.ToString(), ex)
                Throw _currentException
            End If
            _currentException = New ConnectException(My.Resources.ExceptionFailedToLoadObjectStoreCollection,
                _webService.Endpoint.Address.ToString(), "", ex)
            Throw _currentException
        Catch ex As FaultException(Of FileNetMtomWs.FaultStackType)
            ' Only an AUTHENTICATION_FAILURE fault becomes AuthenticationException. Any other
            ' fault is reported as a failure to find the web service.
            If ex.Detail.ErrorName = ErrorNameType.AUTHENTICATION_FAILURE Then
                _currentException = New AuthenticationException(ex.Message, _userName, My.Resources.UserName + _userName, ex)
                Throw _currentException
            End If
            _currentException = New ConnectException(My.Resources.ExceptionFailedToFindWebService, _webService.Endpoint.Address.ToString(), "", ex)
            Throw _currentException
        Catch ex As Exception
            _currentException = New ConnectException(My.Resources.ExceptionFailedToFindWebService, _webService.Endpoint.Address.ToString(), "", ex)
            Throw _currentException
        End Try
    End Sub

    ''' <summary>
    ''' Selects the store whose symbolic name is given. One request fetches its object id and root
    ''' class definitions, then SetRootClassDefinitions fills the root document and folder classes.
    ''' The retrieved flags are reset first, so the next GetObjectClasses call loads the new store's
    ''' subclasses.
    ''' </summary>
    Public Sub SetCurrentObjectStore(ByVal objectStoreName As String) Implements IBackendAccessLayer.SetCurrentObjectStore
        _currentException = Nothing
        _folderClassesRetrieved = False
        _docClassesRetrieved = False
        Dim objRequest As FileNetMtomWs.ObjectRequestType
        ' The store name goes in as the object id, and the store argument is empty, so the request
        ' names no enclosing store.
        objRequest = CreateRequest("1", _OBJECTSTORE_NAME, objectStoreName, "")
        ' Recursion 3 reaches the root class definitions together with their SymbolicName and
        ' DisplayName values.
        AddNewFilterToRequest(objRequest, "DisplayName RootClassDefinitions SymbolicName DisplayName", 3, True)
        Try
            Dim objResponse As FileNetMtomWs.ObjectResponseType()
            objResponse = _webService.GetObjects(Nothing, New ObjectRequestType() {objRequest})
            If TypeOf objResponse(0) Is FileNetMtomWs.SingleObjectResponse Then
                Dim singleObjResponse As FileNetMtomWs.SingleObjectResponse = CType(objResponse(0), FileNetMtomWs.SingleObjectResponse)
                Dim iAccessAllowed As Long = singleObjResponse.Object.accessAllowed
                _objectStoreId = singleObjResponse.Object.objectId
                ' _objectStoreId is set before the classes are read. If SetRootClassDefinitions
                ' throws, this store's id stays set while the class lists are empty or incomplete.
                SetRootClassDefinitions(singleObjResponse)
            Else
                _objectStoreId = ""
                If TypeOf objResponse(0) Is FileNetMtomWs.ErrorStackResponse Then
                    Dim errResponse As FileNetMtomWs.ErrorStackResponse = CType(objResponse(0), FileNetMtomWs.ErrorStackResponse)
                    ' OBJECT_NOT_FOUND and OBJECT_DELETED both mean the named store does not
                    ' exist. ACCESS_DENIED means it exists but this user may not open it.
                    If errResponse.ErrorStack.ErrorName = ErrorNameType.OBJECT_NOT_FOUND Or
                        errResponse.ErrorStack.ErrorName = ErrorNameType.OBJECT_DELETED Then
                        _currentException = New ObjectStoreNotFoundException(My.Resources.ExceptionObjectStoreNotFoundBackend, objectStoreName, "")
                        Throw _currentException
                    ElseIf errResponse.ErrorStack.ErrorName = ErrorNameType.ACCESS_DENIED Then
                        _currentException = New NoAccessToObjectStoreException(My.Resources.ExceptionUserDoesNotHaveAccessToObjectStore, objectStoreName, "")
                        Throw _currentException
                    Else
                        ' HandleErrorResponse always throws. The ConnectorException built after it
                        ' is therefore reached only when the response is neither a single object
                        ' nor an error stack.
                        HandleErrorResponse(My.Resources.ExceptionFailedToRetrieve, objectStoreName, errResponse)
                    End If
                End If
                _currentException = New ConnectorException(My.Resources.ExceptionFailedToGetSubFolderName2, objectStoreName, "ResponseType: " + objResponse(0).GetType().ToString())
                Throw _currentException
            End If
        Catch ex As WebException
            If ex.Response Is Nothing Then
                If ex.Status = WebExceptionStatus.ConnectFailure Then
                    _currentException = New ConnectionRejectedException(My.Resources.ExceptionFailedToConnectBadPort, _
                                _webService.Endpoint.Address.ToString(), _
                                "URL: " + _webService.Endpoint.Address.ToString(), ex)
                    Throw _currentException
                ElseIf ex.Status = WebExceptionStatus.NameResolutionFailure Then
                    _currentException = New ServerNotFoundException(My.Resources.ExceptionFailedToResolveServerName, _
                        _webService.Endpoint.Address.ToString(), _
                        "URL: " + _webService.Endpoint.Address.ToString(), ex)
                    Throw _currentException
                End If
            ElseIf TypeOf ex.Response Is HttpWebResponse AndAlso CType(ex.Response, HttpWebResponse).StatusCode = HttpStatusCode.NotFound Then
                _currentException = New ServiceNotFoundException(My.Resources.ExceptionFailedToFindWebService, _
                            _webService.Endpoint.Address.ToString(), _
                            "URL: " + _webService.Endpoint.Address.ToString(), ex)
                Throw _currentException
            End If
            _currentException = New ConnectException(My.Resources.ExceptionFailedSetObjectStore, _
                _webService.Endpoint.Address.ToString(), "", ex)
            Throw _currentException
        Catch ex As FaultException(Of FileNetMtomWs.FaultStackType)
            If ex.Detail.ErrorName = ErrorNameType.AUTHENTICATION_FAILURE Then
                _currentException = New AuthenticationException(ex.Message, _userName, My.Resources.UserName + _userName, ex)
                Throw _currentException
            End If
            _currentException = New ConnectException(My.Resources.ExceptionFailedSetObjectStore, _
                _webService.Endpoint.Address.ToString(), "", ex)
            Throw _currentException
        Catch ex As ConnectorException
            If _currentException IsNot Nothing Then
                Throw
            End If
            Debug.Assert(False)
            _currentException = New ConnectException(My.Resources.ExceptionFailedSetObjectStore, _
                _webService.Endpoint.Address.ToString(), "", ex)
            Throw _currentException
        Catch ex As Exception
            _currentException = New ConnectException(My.Resources.ExceptionFailedSetObjectStore, _
                _webService.Endpoint.Address.ToString(), "", ex)
            Throw _currentException
        End Try
    End Sub

    'Sets all Document classes and Folder classes that the logged on user can access
    'Although documents can be filed into most Folders, we only allow the user to select/specify 
    'Object classes that are one level below the root class (if this changes in the future be sure to change this code also)
    Private Sub SetRootClassDefinitions(ByVal objectStoreResponse As FileNetMtomWs.SingleObjectResponse)
        Dim classValue As FileNetMtomWs.ObjectValue
        Dim rootClassesProp As FileNetMtomWs.EnumOfObject
        Dim objectClass As BackendObjectClass
        Dim name As String
        Dim displayName As String

        ' Both lists are rebuilt from scratch for the store, and the loop stops as soon as one
        ' document root and one folder root are held. Example: roots arriving as a document
        ' definition, then a replicable "Folder", give counts 1 and 1 after the second entry, and
        ' the loop exits.
        _docClassCollection.Clear()
        _folderClassCollection.Clear()

        ' GetCollectionProperty throws a ConnectorException if the response lacks
        ' RootClassDefinitions.
        rootClassesProp = GetCollectionProperty(objectStoreResponse.Object, _ROOT_CLASS_DEFINITIONS)
        Debug.Assert(rootClassesProp.Value IsNot Nothing)
        For Each classValue In rootClassesProp.Value
            ' Replicable and subscribable definitions are kept only when their symbolic name is
            ' exactly "Folder"; other roots of those kinds are ignored.
            If classValue.classId = _DOC_CLASS_DEFINITION Then
                name = GetStringProperty(classValue, _SYMBOLIC_NAME)
                displayName = GetStringProperty(classValue, _DISPLAY_NAME)
                objectClass = New BackendObjectClass(IBackendObjectClass.ObjectClassType.DocumentType, _
                                       displayName, name, Me)
                _docClassCollection.Add(objectClass)
            ElseIf classValue.classId = _CLASS_DEFINITION Then
                name = GetStringProperty(classValue, _SYMBOLIC_NAME)
                If name = "Folder" Then
                    displayName = GetStringProperty(classValue, _DISPLAY_NAME)
                    objectClass = New BackendObjectClass(IBackendObjectClass.ObjectClassType.FolderType, _
                                                                  displayName, name, Me)
                    _folderClassCollection.Add(objectClass)
                End If
            ElseIf classValue.classId = _FN40_CLASS_DEFINITION Then
                name = GetStringProperty(classValue, _SYMBOLIC_NAME)
                If name = "Folder" Then
                    displayName = GetStringProperty(classValue, _DISPLAY_NAME)
                    objectClass = New BackendObjectClass(IBackendObjectClass.ObjectClassType.FolderType, _
                                                                  displayName, name, Me)
                    _folderClassCollection.Add(objectClass)
                    ' The subscribable form also sets _isFN40, which later decides the class id
                    ' used for folder subclass queries and matching.
                    _isFN40 = True
                End If
            End If
            If (_docClassCollection.Count = 1) And (_folderClassCollection.Count = 1) Then
                Exit For
            End If
        Next classValue

        ' Anything but exactly one of each fails with NoAccessToObjectClassException. That covers
        ' no folder root, no document root, or a second document root seen before the folder root.
        If (_docClassCollection.Count <> 1) Or (_folderClassCollection.Count <> 1) Then
            _currentException = New NoAccessToObjectClassException(My.Resources.ExceptionUserDoesNotHaveAccessToObjectClass)
            Throw _currentException
        End If
    End Sub

    ''' <summary>
    ''' Looks up by symbolic name only in the lists already loaded and returns Nothing when no class
    ''' matches. No request is sent, so GetObjectClasses for the same type must have run first for
    ''' subclasses to be found.
    ''' </summary>
    Public Function GetObjectClassByName(ByVal objectName As String, ByVal objectClassType As IBackendObjectClass.ObjectClassType) As IBackendObjectClass _
    Implements IBackendAccessLayer.GetObjectClassByName
        Debug.Assert(_objectStoreId <> "")
        Debug.Assert(_docClassCollection.Count > 0)
        Debug.Assert(_folderClassCollection.Count > 0)
        _currentException = Nothing

        Dim foundClass As IBackendObjectClass

        If objectClassType = IBackendObjectClass.ObjectClassType.DocumentType Then
            Debug.Assert(_docClassesRetrieved)
            foundClass = _docClassCollection.Find(Function(obj) obj.SymbolicName = objectName)
        Else
            Debug.Assert(_folderClassesRetrieved)
            foundClass = _folderClassCollection.Find(Function(obj) obj.SymbolicName = objectName)
        End If

        Return foundClass
    End Function

    ''' <summary>
    ''' Returns the list for the type, loading the subclass tree on first use. A type other than
    ''' document or folder returns Nothing after a debug failure.
    ''' </summary>
    Public Function GetObjectClasses(ByVal objectClassType As IBackendObjectClass.ObjectClassType) As List(Of IBackendObjectClass) Implements IBackendAccessLayer.GetObjectClasses
        Debug.Assert(_objectStoreId <> "")
        Debug.Assert(_docClassCollection.Count > 0)
        Debug.Assert(_folderClassCollection.Count > 0)
        _currentException = Nothing
        If objectClassType = IBackendObjectClass.ObjectClassType.DocumentType Then
            Return GetDocumentObjectClasses()
        ElseIf objectClassType = IBackendObjectClass.ObjectClassType.FolderType Then
            Return GetFolderObjectClasses()
        End If
        Debug.Fail(My.Resources.UnexpectedObjectClassType)
        Return Nothing
    End Function

    ''' <summary>
    ''' Expands the root document class into its selectable subclasses. One request asks for the
    ''' root definition with a recursion limit of 100000 so nested subclasses come back in the same
    ''' response, then AddDocumentClassesFromObjectValues walks the tree. If the root has no
    ''' subclasses, the list holds only the root and the retrieved flag stays false, so the next
    ''' call asks again.
    ''' </summary>
    Private Function GetDocumentObjectClasses() As List(Of IBackendObjectClass)
        If _docClassesRetrieved Then
            Return _docClassCollection
        End If

        Dim objSingleResponse As FileNetMtomWs.SingleObjectResponse
        Dim request As FileNetMtomWs.ObjectRequestType
        Dim objResponse As FileNetMtomWs.ObjectResponseType()

        ' Index 0 is the root class placed there by SetRootClassDefinitions. An empty list would
        ' fail here, so SetCurrentObjectStore must have succeeded first.
        request = CreateRequest("1", _DOC_CLASS_DEFINITION, _docClassCollection(0).SymbolicName, _objectStoreId)
        AddNewFilterToRequest(request, "DisplayName SymbolicName IsHidden AllowsInstances " & _
                                      "ImmediateSubclassDefinitions", 100000, True)

        Try
            objResponse = _webService.GetObjects(Nothing, New ObjectRequestType() {request})

            If TypeOf objResponse(0) Is FileNetMtomWs.SingleObjectResponse Then
                objSingleResponse = CType(objResponse(0), FileNetMtomWs.SingleObjectResponse)
                Dim collProp As FileNetMtomWs.EnumOfObject = GetCollectionProperty(objSingleResponse.Object, _SUBCLASS_DEFINITIONS)
                If collProp.Value Is Nothing Then
                    Return _docClassCollection
                Else
                    AddDocumentClassesFromObjectValues(collProp.Value)
                    _docClassesRetrieved = True
                    Return _docClassCollection
                End If
            Else
                If TypeOf objResponse(0) Is FileNetMtomWs.ErrorStackResponse Then
                    Dim errResponse As FileNetMtomWs.ErrorStackResponse = CType(objResponse(0), FileNetMtomWs.ErrorStackResponse)
                    HandleErrorResponse(My.Resources.FailedToGetObjectClasses, "", errResponse)
                End If
                _currentException = New ConnectorException(My.Resources.ExceptionFailedToGetObjectClasses2, "", "ResponseType: " + objResponse(0).GetType().ToString())
                Throw _currentException
            End If
        Catch ex As Exception
            ' A ConnectorException, already stored by HandleErrorResponse or by the fallback
            ' throw, is rethrown as is. Only other failures are wrapped.
            If TypeOf ex Is ConnectorException Then
                Throw
            End If
            _currentException = New ConnectorException(My.Resources.ExceptionFailedToGetObjectClasses, "", "", ex)
            Throw _currentException
        End Try
    End Function

    ''' <summary>
    ''' Depth-first walk that appends each visible, instantiable document class and then its own
    ''' subclasses. Recursion happens only inside the accepted branch, so a hidden or
    ''' non-instantiable class is skipped with its whole subtree. Example: root A with hidden child
    ''' B and grandchild C under B yields neither B nor C.
    ''' </summary>
    Private Sub AddDocumentClassesFromObjectValues(ByVal values As FileNetMtomWs.ObjectValue())
        For Each value In values
            ' GetBooleanProperty throws if either flag is missing from a value, which aborts the
            ' whole load.
            Dim isHidden As Boolean = GetBooleanProperty(value, _HIDDEN)
            Dim allowsInstances As Boolean = GetBooleanProperty(value, _ALLOWS_INSTANCES)
            If Not isHidden AndAlso allowsInstances Then
                If value.classId = _DOC_CLASS_DEFINITION Then
                    Dim name As String = GetStringProperty(value, _SYMBOLIC_NAME)
                    Dim displayName As String = GetStringProperty(value, _DISPLAY_NAME)
                    Dim objectClass As BackendObjectClass = New BackendObjectClass(IBackendObjectClass.ObjectClassType.DocumentType, _
                        displayName, name, Me)
                    _docClassCollection.Add(objectClass)

                    'Get the sub-classes of this class (possibly the empty set)
                    Dim subList As FileNetMtomWs.EnumOfObject = GetCollectionProperty(value, _SUBCLASS_DEFINITIONS)
                    If subList.Value IsNot Nothing Then
                        AddDocumentClassesFromObjectValues(subList.Value)
                    End If
                End If
            End If
        Next value
    End Sub

    ''' <summary>
    ''' Same scheme as GetDocumentObjectClasses for folders. The request's class id depends on
    ''' _isFN40, matching the kind under which SetRootClassDefinitions found the Folder root.
    ''' </summary>
    Private Function GetFolderObjectClasses() As List(Of IBackendObjectClass)
        If _folderClassesRetrieved Then
            Return _folderClassCollection
        End If

        Dim objSingleResponse As FileNetMtomWs.SingleObjectResponse
        Dim request As FileNetMtomWs.ObjectRequestType
        Dim objResponse As FileNetMtomWs.ObjectResponseType()

        If _isFN40 Then
            request = CreateRequest("1", _FN40_CLASS_DEFINITION, _folderClassCollection(0).SymbolicName, _objectStoreId)
        Else
            request = CreateRequest("1", _CLASS_DEFINITION, _folderClassCollection(0).SymbolicName, _objectStoreId)
        End If

        AddNewFilterToRequest(request, "DisplayName SymbolicName IsHidden AllowsInstances " & _
                                      "ImmediateSubclassDefinitions", 100000, True)
        Try
            objResponse = _webService.GetObjects(Nothing, New ObjectRequestType() {request})

            If TypeOf objResponse(0) Is FileNetMtomWs.SingleObjectResponse Then
                objSingleResponse = CType(objResponse(0), FileNetMtomWs.SingleObjectResponse)
                Dim collProp As FileNetMtomWs.EnumOfObject = GetCollectionProperty(objSingleResponse.Object, _SUBCLASS_DEFINITIONS)
                If collProp.Value Is Nothing Then
                    Return _folderClassCollection
                Else
                    AddFolderClassesFromObjectValues(collProp.Value)
                    _folderClassesRetrieved = True
                    Return _folderClassCollection
                End If
            Else
                If TypeOf objResponse(0) Is FileNetMtomWs.ErrorStackResponse Then
                    Dim errResponse As FileNetMtomWs.ErrorStackResponse = CType(objResponse(0), FileNetMtomWs.ErrorStackResponse)
                    HandleErrorResponse(My.Resources.FailedToGetObjectClasses, "", errResponse)
                End If
                _currentException = New ConnectorException(My.Resources.ExceptionFailedToGetObjectClasses2, "", "ResponseType: " + objResponse(0).GetType().ToString())
                Throw _currentException
            End If
        Catch ex As Exception
            If TypeOf ex Is ConnectorException Then
                Throw
            End If
            _currentException = New ConnectorException(My.Resources.ExceptionFailedToGetObjectClasses, "", "", ex)
            Throw _currentException
        End Try
    End Function

    ''' <summary>
    ''' Depth-first like AddDocumentClassesFromObjectValues. A subclass is accepted only when its
    ''' class id matches the kind chosen by _isFN40, so entries of the other kind are dropped with
    ''' their subtrees.
    ''' </summary>
    Private Sub AddFolderClassesFromObjectValues(ByVal values As FileNetMtomWs.ObjectValue())
        For Each value In values
            Dim isHidden As Boolean = GetBooleanProperty(value, _HIDDEN)
            Dim allowsInstances As Boolean = GetBooleanProperty(value, _ALLOWS_INSTANCES)
            If Not isHidden AndAlso allowsInstances Then
                If (Not _isFN40 And value.classId = _CLASS_DEFINITION) Or (_isFN40 And value.classId = _FN40_CLASS_DEFINITION) Then
                    Dim name As String = GetStringProperty(value, _SYMBOLIC_NAME)
                    Dim displayName As String = GetStringProperty(value, _DISPLAY_NAME)
                    Dim objectClass As BackendObjectClass = New BackendObjectClass(IBackendObjectClass.ObjectClassType.FolderType, _
                        displayName, name, Me)
                    _folderClassCollection.Add(objectClass)

                    'Get the sub-classes of this class (possibly the empty set)
                    Dim subList As FileNetMtomWs.EnumOfObject = GetCollectionProperty(value, _SUBCLASS_DEFINITIONS)
                    If subList.Value IsNot Nothing Then
                        AddFolderClassesFromObjectValues(subList.Value)
                    End If
                End If
            End If
        Next value
    End Sub

    ''' <summary>
    ''' Returns the settable, supported property definitions of a document class: one request with
    ''' recursion 2 on PropertyDefinitions, then a filter over each definition.
    ''' hasUnsupportedRequired is only ever set to True, when a required property has an unsupported
    ''' type, so otherwise the caller's initial value stands. An unknown class name gives
    ''' ObjectClassNotFoundException.
    ''' </summary>
    Friend Function GetPropertiesForClass(ByVal symbolicName As String, ByRef hasUnsupportedRequired As Boolean) As List(Of IBackendPropertyClass)
        Debug.Assert(_objectStoreId <> "")

        Dim objResponse As FileNetMtomWs.ObjectResponseType()
        Dim objSingleResponse As FileNetMtomWs.SingleObjectResponse
        Dim request As FileNetMtomWs.ObjectRequestType

        request = CreateRequest("1", _DOC_CLASS_DEFINITION, symbolicName, _objectStoreId)
        AddNewFilterToRequest(request, "DisplayName SymbolicName Cardinality IsValueRequired IsSystemOwned DataType IsHidden Settability " & _
            "PropertyDefinitions", 2, True)
        Try
            objResponse = _webService.GetObjects(Nothing, New ObjectRequestType() {request})
            If TypeOf objResponse(0) Is FileNetMtomWs.SingleObjectResponse Then
                objSingleResponse = CType(objResponse(0), FileNetMtomWs.SingleObjectResponse)
                ' PropertyDefinitions must be a list of objects. A missing property throws from
                ' GetListOfObjectProperty, and another type fails the cast.
                Dim listOfObjects As FileNetMtomWs.ListOfObject = GetListOfObjectProperty(objSingleResponse.Object, "PropertyDefinitions")
                Dim propertyClass As IBackendPropertyClass
                Dim properties As List(Of IBackendPropertyClass) = New List(Of IBackendPropertyClass)
                For Each propDefinition In listOfObjects.Value
                    Dim isSystemOwned As Boolean = GetBooleanProperty(propDefinition, "IsSystemOwned")
                    Dim isHidden As Boolean = GetBooleanProperty(propDefinition, _HIDDEN)
                    Dim settability As Integer = GetIntegerProperty(propDefinition, "Settability")
                    Dim propSymbolicName As String = GetStringProperty(propDefinition, _SYMBOLIC_NAME)
                    ' A definition whose Settability equals 3 is excluded in the same way as a
                    ' system-owned one.
                    Dim isSystemOwnedAttr As Boolean = settability = 3
                    ' FolderName is always kept, even when system-owned or hidden. Every other
                    ' property must be neither system-owned, nor hidden, nor of settability 3.
                    If propSymbolicName = _FOLDER_NAME Or
                       (Not isSystemOwned AndAlso Not isHidden AndAlso Not isSystemOwnedAttr) Then
                        Dim dataTypeInt As Integer = GetIntegerProperty(propDefinition, "DataType")
                        ' The service's integer data type is cast straight to the connector enum,
                        ' so the numbering of the two must agree.
                        Dim dataType As IBackendObjectClass.DataType = CType(dataTypeInt, IBackendObjectClass.DataType)
                        Dim isRequired As Boolean = GetBooleanProperty(propDefinition, "IsValueRequired")
                        If IsSupportedType(dataType) Then
                            Dim cardinality As Integer = GetIntegerProperty(propDefinition, "Cardinality")
                            Dim displayName As String = GetStringProperty(propDefinition, _DISPLAY_NAME)
                            ' Cardinality 0 means single-valued; any other value marks the
                            ' property as multi-valued.
                            Dim hasMultiValues As Boolean = cardinality <> 0

                            propertyClass = New BackendPropertyClass(dataType, displayName, propSymbolicName, hasMultiValues, isRequired)
                            properties.Add(propertyClass)
                        Else
                            If isRequired Then
                                hasUnsupportedRequired = True
                            End If
                            'This is a property that cannot be set via this Connector
                        End If
                    End If
                Next propDefinition
                Return properties
            Else
                If TypeOf objResponse(0) Is FileNetMtomWs.ErrorStackResponse Then
                    Dim errResponse As FileNetMtomWs.ErrorStackResponse = CType(objResponse(0), FileNetMtomWs.ErrorStackResponse)
                    ' BAD_CLASSID means the symbolic name names no document class.
                    If errResponse.ErrorStack.ErrorName = ErrorNameType.BAD_CLASSID Then
                        _currentException = New ObjectClassNotFoundException(My.Resources.ExceptionObjectClassNotFoundBackend, symbolicName, "")
                        Throw _currentException
                    Else
                        HandleErrorResponse(My.Resources.ExceptionFailedToGetObjectClasses, "", errResponse)
                    End If
                End If
                _currentException = New ConnectorException(My.Resources.ExceptionFailedToGetProperties2, "", "ResponseType: " + objResponse(0).GetType().ToString())
                Throw _currentException
            End If
        Catch ex As Exception
            If TypeOf ex Is ConnectorException Then
                Throw
            End If
            _currentException = New ConnectorException(My.Resources.ExceptionFailedToGetProperties, "", "", ex)
            Throw _currentException
        End Try
    End Function

    ''' <summary>
    ''' Every data type except Binary and Binary_List counts as supported, so GetPropertiesForClass
    ''' drops only those two.
    ''' </summary>
    Public Function IsSupportedType(ByVal type As IBackendObjectClass.DataType) As Boolean Implements IBackendAccessLayer.IsSupportedType
        If type <> IBackendObjectClass.DataType.Binary And _
           type <> IBackendObjectClass.DataType.Binary_List Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns the names of the direct subfolders of path in the order the service lists them. An
    ''' existing folder without subfolders gives an empty list. A missing or deleted folder gives
    ''' FolderNotFoundException.
    ''' </summary>
    Public Function GetSubfolderNames(ByVal path As String) As IStringList Implements IBackendAccessLayer.GetSubfolderNames
        Debug.Assert(_objectStoreId <> "")
        _currentException = Nothing

        Dim objSingleResponse As FileNetMtomWs.SingleObjectResponse
        Dim request As FileNetMtomWs.ObjectRequestType
        Dim objResponse As FileNetMtomWs.ObjectResponseType()

        ' The path is passed as the object id. Recursion 1 without dependents fetches each
        ' subfolder with only its Name.
        request = CreateRequest("1", "Folder", path, _objectStoreId)
        AddNewFilterToRequest(request, "SubFolders Name", 1, False)

        Try
            objResponse = _webService.GetObjects(Nothing, New ObjectRequestType() {request})
            If TypeOf objResponse(0) Is FileNetMtomWs.SingleObjectResponse Then
                objSingleResponse = CType(objResponse(0), FileNetMtomWs.SingleObjectResponse)
                Dim collProp As FileNetMtomWs.EnumOfObject = GetCollectionProperty(objSingleResponse.Object, "SubFolders")

                Dim subFolderNames As StringList = New StringList()
                If collProp.Value Is Nothing Then
                    Return subFolderNames
                End If
                For Each subFolder In collProp.Value
                    Dim subFolderName As String = GetStringProperty(subFolder, "Name")
                    Debug.Assert(subFolderName <> "")
                    subFolderNames.Add(subFolderName)
                Next subFolder

                Return subFolderNames
            Else
                If TypeOf objResponse(0) Is FileNetMtomWs.ErrorStackResponse Then
                    Dim errResponse As FileNetMtomWs.ErrorStackResponse = CType(objResponse(0), FileNetMtomWs.ErrorStackResponse)
                    If errResponse.ErrorStack.ErrorName = ErrorNameType.OBJECT_NOT_FOUND Or
                        errResponse.ErrorStack.ErrorName = ErrorNameType.OBJECT_DELETED Then
                        _currentException = New FolderNotFoundException(My.Resources.ExceptionFolderNotFoundBackend, path, "")
                        Throw _currentException
                    Else
                        HandleErrorResponse(My.Resources.ExceptionFailedToGetSubFolderName, path, errResponse)
                    End If
                End If
                _currentException = New ConnectorException(My.Resources.ExceptionFailedToGetSubFolderName2, path, My.Resources.Path + path + ". ResponseType: " + objResponse(0).GetType().ToString())
                Throw _currentException
            End If
        Catch ex As Exception
            If TypeOf ex Is ConnectorException Then
                Throw
            End If
            _currentException = New ConnectorException(My.Resources.ExceptionFailedToGetSubFolderName, path, My.Resources.Path + path, ex)
            Throw _currentException
        End Try
    End Function

    ''' <summary>
    ''' Creates folder unless one already exists at its FullPath, which must start and end with a
    ''' backslash. Creation is one ExecuteChanges call. A NOT_UNIQUE fault is re-checked with
    ''' GetFolder, so a folder created concurrently elsewhere still counts as success, and other
    ''' faults are mapped to specific exceptions.
    ''' </summary>
    Public Sub CreateFolder(ByVal folder As IBackendFolder) Implements IBackendAccessLayer.CreateFolder
        Debug.Assert(_objectStoreId <> "")
        Debug.Assert(folder.FullPath <> "")
        Debug.Assert(folder.FullPath.StartsWith("\"))
        Debug.Assert(folder.FullPath.EndsWith("\"))
        _currentException = Nothing
        Try
            ' An existing folder makes the whole call a no-op. Only ObjectNotFoundException lets
            ' creation proceed; other lookup failures propagate.
            Me.GetFolder(folder.FullPath)
            Return
        Catch ex As ObjectNotFoundException
            'do nothing, continue on with create
        End Try

        ' Create the request
        Try
            Dim changesRequest As New FileNetMtomWs.ExecuteChangesRequest
            changesRequest.refresh = True
            changesRequest.refreshSpecified = True
            ' Building the request looks up the parent folder, so the parent must already exist.
            ' Creating a deep path means creating each level in order from the top.
            Dim folderChange As FileNetMtomWs.ChangeRequestType = CreateFileNetFolderRequest(folder)
            changesRequest.ChangeRequest = New FileNetMtomWs.ChangeRequestType() {folderChange}

            ' Make the call.
            Dim objResponse As FileNetMtomWs.ChangeResponseType() = _webService.ExecuteChanges(Nothing, changesRequest)
            ' The response must hold exactly one object of the folder's class, or
            ' GetObjectValueByClassId throws. Its value is not used further.
            Dim responseVal As FileNetMtomWs.ObjectValue = GetObjectValueByClassId(objResponse, folder.ClassName)
        Catch ex As FaultException(Of FileNetMtomWs.FaultStackType)
            If ex.Detail.ErrorName = ErrorNameType.OBJECT_NOT_FOUND Then
                _currentException = New ObjectNotFoundException(ex.Message, folder.Name, "", ex)
                Throw _currentException
            ElseIf ex.Detail.ErrorName = ErrorNameType.REQUIRED_VALUE_ABSENT Then
                _currentException = New MissingRequiredPropertyException(ex.Message, folder.Name, "", ex)
                Throw _currentException
            ElseIf ex.Detail.ErrorName = ErrorNameType.BAD_PROPERTYID Then
                _currentException = New PropertyNotFoundException(ex.Message, folder.Name, "", ex)
                Throw _currentException
            ElseIf ex.Detail.ErrorName = ErrorNameType.BAD_CLASSID Then
                _currentException = New ClassNotFoundException(ex.Message, folder.Name, "", ex)
                Throw _currentException
            ElseIf ex.Detail.ErrorName = ErrorNameType.ACCESS_DENIED Then
                _currentException = New AccessDeniedException(ex.Message, folder.Name, "", ex)
                Throw _currentException
            ElseIf ex.Detail.ErrorName = ErrorNameType.BAD_VALUE Then
                ' A BAD_VALUE fault whose message mentions FolderName is reported as an invalid
                ' folder name; any other bad value is reported generically.
                If ex.Message.IndexOf(_FOLDER_NAME) >= 0 Then
                    _currentException = New InvalidFolderNameException(ex.Message, folder.Name, "", ex)
                    Throw _currentException
                Else
                    _currentException = New BadValueException(ex.Message, folder.Name, "", ex)
                    Throw _currentException
                End If
            ElseIf ex.Detail.ErrorName = ErrorNameType.NOT_UNIQUE Then
                ' Check to see if someone else created it.
                Try
                    Me.GetFolder(folder.FullPath)
                    Return
                Catch notFoundEx As ObjectNotFoundException
                    ' it wasn't some other user that created it - the NOT_UNIQUE is something else.
                    _currentException = New NotUniqueException(ex.Message, folder.Name, "", ex)
                    Throw _currentException
                End Try
            ElseIf ex.Detail.ErrorName = ErrorNameType.INVALID_REQUEST Then
                _currentException = New BadValueException(ex.Message, folder.Name, "", ex)
                Throw _currentException
            Else
                _currentException = New ReleaseException(My.Resources.ExceptionFailedToCreateFolder, folder.Name, "", ex)
                Throw _currentException
            End If
        Catch ex As ReleaseException
            ' A ReleaseException raised inside the Try was already stored and passes through
            ' unchanged. Anything else becomes a ReleaseException.
            Debug.Assert(_currentException IsNot Nothing)
            Throw
        Catch ex As Exception
            _currentException = New ReleaseException(My.Resources.ExceptionFailedToCreateFolder, folder.Name, "", ex)
            Throw _currentException
        End Try
    End Sub

    ''' <summary>
    ''' Builds a create action addressed to the store. autoUniqueContainmentName is False, so a name
    ''' clash yields NOT_UNIQUE rather than a renamed folder, and defineSecurityParentage is set.
    ''' The refresh filter asks back only for Id.
    ''' </summary>
    Private Function CreateFileNetFolderRequest(ByVal folder As IBackendFolder) As FileNetMtomWs.ChangeRequestType
        Dim folderChange As New FileNetMtomWs.ChangeRequestType()
        ' The change id is a new GUID in upper-case braced form, {8-4-4-4-12 hex digits}. It
        ' doubles as the object id of the create action.
        folderChange.id = Guid.NewGuid.ToString("B").ToUpper()
        Dim targetSpec As New FileNetMtomWs.ObjectReference()
        targetSpec.classId = _OBJECTSTORE_NAME
        targetSpec.objectStore = _objectStoreId
        folderChange.TargetSpecification = targetSpec
        Dim createAct As New FileNetMtomWs.CreateAction()
        createAct.classId = folder.ClassName
        createAct.objectId = folderChange.id
        createAct.autoUniqueContainmentName = False
        createAct.autoUniqueContainmentNameSpecified = True
        createAct.defineSecurityParentage = True
        createAct.defineSecurityParentageSpecified = True
        folderChange.Action = New FileNetMtomWs.ActionType() {createAct}
        SetFolderProperties(folderChange, folder)
        folderChange.RefreshFilter = New FileNetMtomWs.PropertyFilterType()
        folderChange.RefreshFilter.maxRecursion = 1
        folderChange.RefreshFilter.maxRecursionSpecified = True
        Dim idFilterElem As FileNetMtomWs.FilterElementType = CreateFilterElement("Id", 1, True)
        folderChange.RefreshFilter.IncludeProperties = New FileNetMtomWs.FilterElementType() {idFilterElem}
        Return folderChange
    End Function

    ''' <summary>
    ''' Sets the Parent property to the folder found at ParentPath, then appends the folder's
    ''' metadata. GetFolder throws if the parent does not exist.
    ''' </summary>
    Private Sub SetFolderProperties(ByVal folderChange As FileNetMtomWs.ChangeRequestType, ByVal folder As IBackendFolder)
        Dim docProps As New ArrayList()

        ' Set the parent folder for the folder.
        Dim parentFolder As BackendFolder = GetFolder(folder.ParentPath)
        Dim parentFolderProp As New FileNetMtomWs.SingletonObject()
        parentFolderProp.propertyId = "Parent"
        Dim parentFolderVal As New FileNetMtomWs.ObjectReference()
        parentFolderVal.classId = "Folder"
        parentFolderVal.objectId = parentFolder.Id
        parentFolderVal.objectStore = _objectStoreId
        parentFolderProp.Value = parentFolderVal
        docProps.Add(parentFolderProp)

        ' Add the properties values from the collection to the list of property values.
        AddMetaDataToPropertyList(docProps, folder.MetaData)

        folderChange.ActionProperties = BuildModifiablePropertyTypeArrayFromArrayList(docProps)
    End Sub

    ''' <summary>
    ''' Path-only lookup that asks the service for FolderName alone.
    ''' </summary>
    Private Function GetFolder(ByVal folderPath As String) As BackendFolder
        Return GetFolder(folderPath, Nothing)
    End Function

    ' \x\y\z\  <- typical folder path string, always ends with path separator as required by FileNet
    ' \         <- root folder
    Private Function GetFolder(ByVal folderPath As String, ByVal fieldList As IBackendPropertyCollection) As BackendFolder
        ' Returns the folder at folderPath from the cache, or from one GetObjects request by path.
        ' fieldList, when given, chooses which properties come back; otherwise only FolderName
        ' does. A cached folder is returned as is whatever fieldList asks for, and
        ' OBJECT_NOT_FOUND becomes ObjectNotFoundException.
        Debug.Assert(_objectStoreId <> "")
        Debug.Assert(folderPath <> "")
        Debug.Assert(folderPath.StartsWith("\"), folderPath)
        Debug.Assert(folderPath.EndsWith("\"), folderPath)

        ' This first check runs outside the lock; it is repeated under SyncLock before the folder
        ' is added.
        If _folderCache.ContainsFullPath(folderPath) Then
            Return _folderCache(folderPath)
        End If

        Dim objSingleResponse As FileNetMtomWs.SingleObjectResponse
        Dim request As FileNetMtomWs.ObjectRequestType
        Dim objResponse As FileNetMtomWs.ObjectResponseType()

        request = CreateObjectSpecificationRequest("1", "Folder", "", _objectStoreId, folderPath)

        If fieldList Is Nothing Then
            AddNewFilterToRequest(request, _FOLDER_NAME, 1, False)
        Else
            AddNewFilterToRequest(request, BuildFilterStringFromMetaData(fieldList), 1, False)
        End If

        Try
            objResponse = _webService.GetObjects(Nothing, New ObjectRequestType() {request})
            If TypeOf objResponse(0) Is FileNetMtomWs.SingleObjectResponse Then
                objSingleResponse = CType(objResponse(0), FileNetMtomWs.SingleObjectResponse)

                Dim directoryName As String
                ' directoryName is the parent path. For "\a\b\" (length 5), LastIndexOf searches
                ' back from index 3 and finds the backslash at 2, so Substring(0, 3) gives "\a\".
                ' The root "\" has no parent and gets "".
                If folderPath.Length = 1 Then
                    directoryName = ""
                Else
                    Debug.Assert(folderPath.Length > 2, folderPath)
                    directoryName = folderPath.Substring(0, folderPath.LastIndexOf("\", folderPath.Length - 2) + 1)
                End If
                Dim folder As BackendFolder = BuildFolderFromObjectValue(objSingleResponse.Object, directoryName)

                Try
                    ' Two callers can fetch the same folder at once. The first to add wins and the
                    ' other returns the cached object, so callers share one instance per path.
                    SyncLock (_folderCache)
                        If _folderCache.ContainsFullPath(folder.FullPath) Then
                            Return _folderCache(folder.FullPath)
                        End If
                        _folderCache.Add(folder)
                    End SyncLock
                    ' The FullPath built from the response can differ from the requested path.
                    ' That is only logged, and the folder is still returned and cached under its
                    ' own path.
                    If Not (folderPath.Equals(folder.FullPath)) Then
                        Logger.Log("Folder's path returned differently. Input: '" & folderPath & "', output: '" & folder.FullPath & "'", False, Logger.TraceLevel.ERROR)
                    End If
                Catch ex As Exception
                    ' Cache or logging failures are logged and swallowed; the fetched folder is
                    ' still returned.
                    Logger.Log(ex, False, Logger.TraceLevel.ERROR)
                End Try
                Return folder
            Else
                If TypeOf objResponse(0) Is FileNetMtomWs.ErrorStackResponse Then
                    Dim errResponse As FileNetMtomWs.ErrorStackResponse = CType(objResponse(0), FileNetMtomWs.ErrorStackResponse)
                    If errResponse.ErrorStack.ErrorName = ErrorNameType.OBJECT_NOT_FOUND Then
                        _currentException = New ObjectNotFoundException(My.Resources.ExceptionFailedToFindFolder & folderPath, folderPath, "")
                        Throw _currentException
                    Else
                        HandleErrorResponse(My.Resources.ExceptionFailedToGetObjectClasses, "", errResponse)
                    End If
                End If
                _currentException = New ConnectorException(My.Resources.ExceptionFailedToGetFolder2, "", "ResponseType: " + objResponse(0).GetType().ToString())
                Throw _currentException
            End If
        Catch ex As Exception
            If TypeOf ex Is ConnectorException Then
                Throw
            End If
            _currentException = New ConnectorException(My.Resources.ExceptionFailedToGetFolder, "", "", ex)
            Throw _currentException
        End Try
    End Function

    ''' <summary>
    ''' Copies the id and class from the response and takes ParentPath from the caller, which
    ''' computes it from the requested path. All returned properties become metadata.
    ''' </summary>
    Private Function BuildFolderFromObjectValue(ByVal folderObj As FileNetMtomWs.ObjectValue, ByVal parentPath As String) As BackendFolder
        Dim folderValue As BackendFolder = New BackendFolder

        folderValue.Id = folderObj.objectId
        folderValue.ClassName = folderObj.classId
        folderValue.ParentPath = parentPath

        SetMetaDataFromObjectValue(folderValue.MetaData, folderObj)

        Return folderValue
    End Function

    ''' <summary>
    ''' Stores document and, unless bUnfile is set, files it in folderPath, all in one
    ''' ExecuteChanges batch. Duplicate handling runs first. For filed documents
    ''' IsReplaceExistingDocument wins over IsDuplicateFailure; for unfiled documents only
    ''' IsDuplicateFailure is checked, against documents filed nowhere. On success document.Id is
    ''' set from the response.
    ''' </summary>
    Public Sub ReleaseDocument(ByRef document As IBackendDocument, ByVal folderPath As String, ByVal bUnfile As Boolean) Implements IBackendAccessLayer.ReleaseDocument
        Debug.Assert(document IsNot Nothing)
        Debug.Assert(document.DocumentParts.Count > 0)
        Debug.Assert(_objectStoreId <> "")
        _currentException = Nothing
        Try
            If bUnfile Then

                'Check duplicate flag now that isDuplicateFailure is correctly set 
                'based on the provided folderPath
                If document.IsDuplicateFailure Then
                    ' Only documents with this title that sit in no folder count as duplicates
                    ' here.
                    If UnfiledDocumentExists(document.DocumentTitle) Then
                        _currentException = New DuplicateDocumentException(My.Resources.ExceptionDocExistAndIsDuplicateAllowedIsFalse + _
                                document.DocumentTitle, document.DocumentTitle, "Unfiled Documents")
                        Throw _currentException
                    End If
                End If
            Else
                ' The replace check matches on the title plus the document's searchable
                ' single-value metadata, so a same-titled document with different values is kept.
                ' The duplicate check below matches on the title alone.
                If document.IsReplaceExistingDocument Then
                    ' If the document already exists in that naming context delete it.
                    If DocumentExists(document.DocumentTitle, folderPath, document.MetaData) Then
                        ' Matching documents are deleted before the new one is sent, so if the
                        ' release below fails the old document is already gone.
                        DeleteDocument(document.DocumentTitle, folderPath, document.MetaData)
                    End If
                ElseIf document.IsDuplicateFailure Then
                    ' Finding any document with this title in the folder raises
                    ' DuplicateDocumentException before anything is created.
                    If DocumentExists(document.DocumentTitle, folderPath) Then
                        _currentException = New DuplicateDocumentException(My.Resources.ExceptionDocExistAndIsDuplicateAllowedIsFalse + document.DocumentTitle,
                                                    document.DocumentTitle, My.Resources.FolderPath + folderPath)
                        Throw _currentException
                    End If
                End If
            End If

            ' Create the request
            Dim changesRequest As New FileNetMtomWs.ExecuteChangesRequest
            changesRequest.refresh = True
            changesRequest.refreshSpecified = True
            ' In the filed case, the batch carries two change requests: the document creation,
            ' then a containment relationship that refers to the document by its batch id. Both
            ' are created in the same call.
            Dim documentChange As FileNetMtomWs.ChangeRequestType = CreateFileNetDocumentRequest(document)
            Dim fileDocumentChange As FileNetMtomWs.ChangeRequestType
            If bUnfile Then
                changesRequest.ChangeRequest = New FileNetMtomWs.ChangeRequestType() {documentChange}
            Else
                fileDocumentChange = CreateFileInFolderRequest(document, folderPath, documentChange)
                changesRequest.ChangeRequest = New FileNetMtomWs.ChangeRequestType() {documentChange, fileDocumentChange}
            End If

            ' Make the call.
            Dim objResponse As FileNetMtomWs.ChangeResponseType() = _webService.ExecuteChanges(Nothing, changesRequest)
            ' Exactly one response object must have the document's class. It supplies the new id,
            ' which is written back to document.
            Dim responseVal As FileNetMtomWs.ObjectValue = GetObjectValueByClassId(objResponse, document.DocumentClassSymbolicName)
            document.Id = responseVal.objectId
        Catch ex As FaultException(Of FileNetMtomWs.FaultStackType)
            If ex.Detail.ErrorName = ErrorNameType.OBJECT_NOT_FOUND Then
                _currentException = New ObjectNotFoundException(ex.Message, document.DocumentTitle, "", ex)
                Throw _currentException
            ElseIf ex.Detail.ErrorName = ErrorNameType.BAD_VALUE Then
                ' BAD_VALUE faults are sorted by the property name the message mentions, checked
                ' in this order: ContainmentName, then DocumentTitle, then RetrievalName. A
                ' message naming none of them is a plain bad value.
                If ex.Message.IndexOf(_CONTAINMENT_NAME) >= 0 Then
                    _currentException = New InvalidTitleException(ex.Message, document.DocumentTitle, "", ex)
                    Throw _currentException
                ElseIf ex.Message.IndexOf(_DOCUMENT_TITLE) >= 0 Then
                    _currentException = New TitleTooLongException(ex.Message, document.DocumentTitle, "", ex)
                    Throw _currentException
                ElseIf ex.Message.IndexOf(_RETRIEVAL_NAME) >= 0 Then
                    _currentException = New FileNameTooLongException(ex.Message, document.DocumentTitle, "", ex)
                    Throw _currentException
                Else
                    _currentException = New BadValueException(ex.Message, document.DocumentTitle, "", ex)
                    Throw _currentException
                End If
            ElseIf ex.Detail.ErrorName = ErrorNameType.BAD_PROPERTYID Then
                _currentException = New PropertyNotFoundException(ex.Message, document.DocumentTitle, "", ex)
                Throw _currentException
            ElseIf ex.Detail.ErrorName = ErrorNameType.REQUIRED_VALUE_ABSENT Then
                _currentException = New MissingRequiredPropertyException(ex.Message, document.DocumentTitle, "", ex)
                Throw _currentException
            ElseIf ex.Detail.ErrorName = ErrorNameType.BAD_CLASSID Then
                _currentException = New ClassNotFoundException(ex.Message, document.DocumentTitle, "", ex)
                Throw _currentException
            ElseIf ex.Detail.ErrorName = ErrorNameType.ACCESS_DENIED Then
                _currentException = New AccessDeniedException(ex.Message, document.DocumentTitle, "", ex)
                Throw _currentException
            ElseIf ex.Detail.ErrorName = ErrorNameType.NOT_UNIQUE Then
                _currentException = New NotUniqueException(ex.Message, document.DocumentTitle, "", ex)
                Throw _currentException
            ElseIf ex.Detail.ErrorName = ErrorNameType.INVALID_REQUEST Then
                _currentException = New BadValueException(ex.Message, document.DocumentTitle, "", ex)
                Throw _currentException
            Else
                _currentException = New ReleaseException(My.Resources.ExceptionFailedToReleaseDoc, document.DocumentTitle, "", ex)
                Throw _currentException
            End If
        Catch ex As ReleaseException
            ' Same pass-through rule as in CreateFolder: a stored ReleaseException is rethrown
            ' unchanged.
            Debug.Assert(_currentException IsNot Nothing)
            Throw
        Catch ex As Exception
            _currentException = New ReleaseException(My.Resources.ExceptionFailedToReleaseDoc, document.DocumentTitle, "", ex)
            Throw _currentException
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Finds a document directly contained in the folder at path whose DocumentTitle equals title,
    ''' ignoring case. It returns Nothing when the folder holds no documents or none matches. One
    ''' request with recursion 3 brings back the contained documents with their titles and content
    ''' element names.
    ''' </summary>
    Friend Function GetDocument(ByVal title As String, ByVal path As String) As BackendDocument
        Dim objSingleResponse As FileNetMtomWs.SingleObjectResponse
        Dim collProp As FileNetMtomWs.EnumOfObject
        Dim request As FileNetMtomWs.ObjectRequestType
        Dim objResponse As FileNetMtomWs.ObjectResponseType()

        ' The path is used as the object id of the Folder request.
        request = CreateRequest("1", "Folder", path, _objectStoreId)
        AddNewFilterToRequest(request, "DisplayName SymbolicName " & _
                                       "DocumentTitle DateLastModified ContainedDocuments " & _
                                       "ContentElements " & _
                                       "RetrievalName FolderName", 3, True)
        Try
            objResponse = _webService.GetObjects(Nothing, New ObjectRequestType() {request})
            If TypeOf objResponse(0) Is FileNetMtomWs.SingleObjectResponse Then
                objSingleResponse = CType(objResponse(0), FileNetMtomWs.SingleObjectResponse)
                collProp = GetCollectionProperty(objSingleResponse.Object, _CONTAINED_DOCUMENTS)

                ' A Nothing value means the folder contains no documents at all.
                If collProp.Value Is Nothing Then
                    Return Nothing
                End If

                ' Both sides are upper-cased, so "Report" matches "REPORT", and the first match in
                ' response order wins.
                Dim docObj As FileNetMtomWs.ObjectValue = collProp.Value.FirstOrDefault(Function(x) GetStringProperty(x, _DOCUMENT_TITLE).ToUpper() = title.ToUpper())
                If docObj Is Nothing Then
                    Return Nothing
                End If

                Return BuildDocumentFromObjectValue(docObj)
            Else
                If TypeOf objResponse(0) Is FileNetMtomWs.ErrorStackResponse Then
                    Dim errResponse As FileNetMtomWs.ErrorStackResponse = CType(objResponse(0), FileNetMtomWs.ErrorStackResponse)
                    HandleErrorResponse(My.Resources.FailedToGetObjectClasses, "", errResponse)
                End If
                _currentException = New ConnectorException(My.Resources.ExceptionFailedToGetFolder2, "", "ResponseType:   " + objResponse(0).GetType().ToString())
                Throw _currentException
            End If
        Catch ex As Exception
            If TypeOf ex Is ConnectorException Then
                Throw
            End If
            _currentException = New ConnectorException(My.Resources.ExceptionFailedToGetFolder, "", "", ex)
            Throw _currentException
        End Try
    End Function

    ' Escapes a value that is placed between single quotes in a search statement.
    Private Shared Function EscapeSqlString(ByVal value As String) As String
        ' Doubling single quotes keeps a value inside its quotes, so it's becomes it''s. Nothing
        ' is returned unchanged.
        If value Is Nothing Then
            Return value
        End If
        Return value.Replace("'", "''")
    End Function

    ' Returns a value that is placed without quotes in a search statement; anything that is not a plain literal is quoted.
    Private Shared Function ToSqlLiteral(ByVal value As String) As String
        ' A value made only of word characters, dots, plus, minus, colons and braces is inserted
        ' bare, such as 42, 3.5 or a braced GUID. Anything else is quoted with doubled inner
        ' quotes, so a b becomes 'a b'. An empty string matches the pattern and stays empty.
        If value Is Nothing OrElse Regex.IsMatch(value, "^[\w.+\-:{}]*$") Then
            Return value
        End If
        Return "'" & value.Replace("'", "''") & "'"
    End Function

    ''' <summary>
    ''' Deletes every document filed in the folder at path whose title, and optionally searchable
    ''' metadata, match. It searches the containment relationships joining such documents to the
    ''' folder's id, then calls DeleteDocument once per row. Throws if the folder is not found.
    ''' </summary>
    Private Sub DeleteDocument(ByVal title As String, ByVal path As String, Optional ByVal oBackendPropertyCollection As IBackendPropertyCollection = Nothing)
        Dim folder As BackendFolder = GetFolder(path)
        ' {0} is the escaped title, {1} the folder id, and {2} the extra AND clauses built below,
        ' placed inside the title's parentheses.
        Dim strQuery As String = "SELECT r.[Head] FROM [ReferentialContainmentRelationship] r " +
            "INNER JOIN [Document] d ON r.[Head] = d.[This] WHERE (d.[DocumentTitle]='{0}' {2}) AND r.[Tail] in " +
            "(SELECT [This] From [Folder] WHERE [Id]='{1}')"

        Dim strSpeciallQuery As String = String.Empty
        Dim nPropertiesCount As Integer
        Dim strDdate As String

        If oBackendPropertyCollection IsNot Nothing Then
            nPropertiesCount = oBackendPropertyCollection.Count
            ' The collection is indexed from 1 to Count. Only searchable properties with exactly
            ' one value and no multi-value flag add a condition, and Unknown and binary types add
            ' nothing.
            For i = 1 To nPropertiesCount
                Dim oProp As IBackendProperty = oBackendPropertyCollection(i)
                If oProp.IsSearchable AndAlso oProp.Value.Count = 1 AndAlso Not (oProp.HasMultiValues) Then
                    Select Case oProp.DataType

                        Case IBackendObjectClass.DataType.Unknown,
                             IBackendObjectClass.DataType.Binary,
                             IBackendObjectClass.DataType.Binary_List

                        ' Example: a String property Code with value X adds " AND d.[Code]='X'".
                        Case IBackendObjectClass.DataType.String
                            strSpeciallQuery += String.Format(" AND d.[{0}]='{1}'", oProp.SymbolicName, EscapeSqlString(oProp.Value(0)))

                        Case IBackendObjectClass.DataType.Float64,
                             IBackendObjectClass.DataType.Number32

                            strSpeciallQuery += String.Format(" AND d.[{0}]={1}", oProp.SymbolicName, ToSqlLiteral(oProp.Value(0)))

                        Case IBackendObjectClass.DataType.Date
                            strSpeciallQuery += String.Format(" AND d.[{0}]={1}", oProp.SymbolicName, ToSqlLiteral(oProp.Value(0)))

                        ' Boolean values "1" and "0" become True and False. Any other text, such
                        ' as true, reaches ToSqlLiteral unchanged.
                        Case IBackendObjectClass.DataType.Boolean
                            strDdate = oProp.Value(0)
                            If strDdate = "1" Then
                                strDdate = "True"
                            ElseIf strDdate = "0" Then
                                strDdate = "False"
                            End If
                            strSpeciallQuery += String.Format(" AND d.[{0}]={1}", oProp.SymbolicName, ToSqlLiteral(strDdate))

                        Case IBackendObjectClass.DataType.Id
                            strSpeciallQuery += String.Format(" AND d.[{0}]={1}", oProp.SymbolicName, ToSqlLiteral(oProp.Value(0)))
                    End Select
                End If
            Next
        End If

        ' Example: title Plan, folder id F and the Code clause above give WHERE
        ' (d.[DocumentTitle]='Plan'  AND d.[Code]='X') AND r.[Tail] in (SELECT [This] From
        ' [Folder] WHERE [Id]='F').
        Dim formatedQuery As String = String.Format(strQuery, EscapeSqlString(title), folder.Id, strSpeciallQuery)

        Dim objectValues As List(Of FileNetMtomWs.ObjectValue) = Query(formatedQuery)

        ' Query returns Nothing when no row matched, and then there is nothing to delete.
        If objectValues IsNot Nothing Then
            For Each objectValue As FileNetMtomWs.ObjectValue In objectValues
                ' Each row's first property is read as an object reference whose id and class
                ' identify the document to delete. A row without it is skipped.
                Dim propTail As FileNetMtomWs.SingletonObject = objectValue.Property(0) 'ReferentialContainmentRelationship.Tail
                Dim objTail As FileNetMtomWs.ObjectReference = Nothing
                If propTail Is Nothing Then
                    Continue For
                Else
                    objTail = propTail.Value 'Document
                End If

                Dim backendDocument As New BackendDocument()
                backendDocument.Id = objTail.objectId
                backendDocument.DocumentClassSymbolicName = objTail.classId
                DeleteDocument(backendDocument)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Runs a search in row mode scoped to the current store and returns the rows. When there are
    ''' none it returns Nothing rather than an empty list. Any failure is stored and thrown as
    ''' ConnectorException.
    ''' </summary>
    Public Function Query(ByVal strQueryString As String) As List(Of FileNetMtomWs.ObjectValue)
        Dim objStoreScope As New FileNetMtomWs.ObjectStoreScope()
        objStoreScope.objectStore = _objectStoreId
        Dim searchRequest As New FileNetMtomWs.RepositorySearch()
        searchRequest.repositorySearchMode = FileNetMtomWs.RepositorySearchModeType.Rows
        searchRequest.repositorySearchModeSpecified = True
        searchRequest.SearchScope = objStoreScope

        searchRequest.SearchSQL = strQueryString

        Dim resultSet As FileNetMtomWs.ObjectSetType
        Try
            resultSet = _webService.ExecuteSearch(Nothing, searchRequest)
            If resultSet.Object Is Nothing OrElse resultSet.Object.Length = 0 Then
                Return Nothing ' no results
            End If
            Return resultSet.Object.ToList()
        Catch ex As Exception
            _currentException = New ConnectorException(My.Resources.ExceptionFailedToGetDoc, "", "", ex)
            Throw _currentException
        End Try
    End Function

    ''' <summary>
    ''' Deletes one document by id and class with a single delete action. Faults are mapped to
    ''' exception types as in ReleaseDocument.
    ''' </summary>
    Private Sub DeleteDocument(ByVal document As IBackendDocument)
        Debug.Assert(_objectStoreId <> "")
        ' Create the request
        Dim documentChange As New FileNetMtomWs.ChangeRequestType()
        documentChange.id = Guid.NewGuid.ToString("B").ToUpper()
        Dim targetSpec As New FileNetMtomWs.ObjectReference()
        targetSpec.classId = document.DocumentClassSymbolicName
        targetSpec.objectStore = _objectStoreId
        targetSpec.objectId = document.Id
        documentChange.TargetSpecification = targetSpec

        Dim deleteAct As New FileNetMtomWs.DeleteAction()
        documentChange.Action = New FileNetMtomWs.ActionType() {deleteAct}

        Dim changesRequest As New FileNetMtomWs.ExecuteChangesRequest
        ' Refresh is off because nothing from the deleted object is read back.
        changesRequest.refresh = False
        changesRequest.refreshSpecified = True
        changesRequest.ChangeRequest = New FileNetMtomWs.ChangeRequestType() {documentChange}

        ' Make the call.
        Try
            _webService.ExecuteChanges(Nothing, changesRequest)
        Catch ex As FaultException(Of FileNetMtomWs.FaultStackType)
            If ex.Detail.ErrorName = ErrorNameType.OBJECT_NOT_FOUND Then
                _currentException = New ObjectNotFoundException(ex.Message, document.DocumentTitle, "", ex)
                Throw _currentException
            ElseIf ex.Detail.ErrorName = ErrorNameType.BAD_VALUE Then
                _currentException = New BadValueException(ex.Message, document.DocumentTitle, "", ex)
                Throw _currentException
            ElseIf ex.Detail.ErrorName = ErrorNameType.BAD_CLASSID Then
                _currentException = New ClassNotFoundException(ex.Message, document.DocumentTitle, "", ex)
                Throw _currentException
            ElseIf ex.Detail.ErrorName = ErrorNameType.ACCESS_DENIED Then
                _currentException = New AccessDeniedException(ex.Message, document.DocumentTitle, "", ex)
                Throw _currentException
            Else
                _currentException = New ReleaseException(My.Resources.ExceptionFailedToReleaseDoc, document.DocumentTitle, "", ex)
                Throw _currentException
            End If
        Catch ex As ReleaseException
            Debug.Assert(_currentException IsNot Nothing)
            Throw
        Catch ex As Exception
            _currentException = New ReleaseException(My.Resources.ExceptionFailedToReleaseDoc, document.DocumentTitle, "", ex)
            Throw _currentException
        End Try
    End Sub

    ''' <summary>
    ''' Builds a document with its id, class and all returned properties as metadata. It adds one
    ''' part per content element, named by that element's RetrievalName.
    ''' </summary>
    Private Function BuildDocumentFromObjectValue(ByVal docObj As FileNetMtomWs.ObjectValue) As BackendDocument
        Dim objListProp As FileNetMtomWs.ListOfObject
        Dim backendDocument As New BackendDocument()

        backendDocument.Id = docObj.objectId
        backendDocument.DocumentClassSymbolicName = docObj.classId

        SetMetaDataFromObjectValue(backendDocument.MetaData, docObj)

        objListProp = GetListOfObjectProperty(docObj, "ContentElements")
        For Each dependObjType In objListProp.Value
            Dim documentPart As New BackendDocumentPart()
            documentPart.Name = GetStringProperty(dependObjType, _RETRIEVAL_NAME)
            backendDocument.DocumentParts.Add(documentPart)
        Next

        Return backendDocument
    End Function

    ''' <summary>
    ''' True when a document with this title, and matching searchable metadata when given, is filed
    ''' in the folder at path. The clauses are built as in DeleteDocument but without the d. prefix,
    ''' because here they sit inside a Document sub-select.
    ''' </summary>
    Private Function DocumentExists(ByVal title As String, ByVal path As String, Optional ByVal oBackendPropertyCollection As IBackendPropertyCollection = Nothing) As Boolean

        Dim folder As BackendFolder = GetFolder(path)
        Dim strSpeciallQuery As String = String.Empty
        Dim strQuery As String = "SELECT [Id] FROM [ReferentialContainmentRelationship] WHERE [Head] in (SELECT [This] " +
             "FROM [Document] WHERE [DocumentTitle]='{0}' {2}) AND [Tail] in " +
             "(SELECT [This] FROM [Folder] WHERE [Id]='{1}')"
        Dim nPropertiesCount As Integer


        If oBackendPropertyCollection IsNot Nothing Then
            nPropertiesCount = oBackendPropertyCollection.Count
            For i = 1 To nPropertiesCount
                Dim oProp As IBackendProperty = oBackendPropertyCollection(i)
                If oProp.IsSearchable AndAlso oProp.Value.Count = 1 AndAlso Not (oProp.HasMultiValues) Then
                    Select Case oProp.DataType

                        Case IBackendObjectClass.DataType.Unknown,
                             IBackendObjectClass.DataType.Binary,
                             IBackendObjectClass.DataType.Binary_List

                        Case IBackendObjectClass.DataType.String
                            strSpeciallQuery += String.Format(" AND [{0}]='{1}'", oProp.SymbolicName, EscapeSqlString(oProp.Value(0)))

                        Case IBackendObjectClass.DataType.Float64,
                             IBackendObjectClass.DataType.Number32

                            strSpeciallQuery += String.Format(" AND [{0}]={1}", oProp.SymbolicName, ToSqlLiteral(oProp.Value(0)))

                        Case IBackendObjectClass.DataType.Date
                            strSpeciallQuery += String.Format(" AND [{0}]={1}", oProp.SymbolicName, ToSqlLiteral(oProp.Value(0)))

                        Case IBackendObjectClass.DataType.Boolean
                            Dim strDdate As String = oProp.Value(0)
                            If strDdate = "1" Then
                                strDdate = "True"
                            ElseIf strDdate = "0" Then
                                strDdate = "False"
                            End If
                            strSpeciallQuery += String.Format(" AND [{0}]={1}", oProp.SymbolicName, ToSqlLiteral(strDdate))

                        Case IBackendObjectClass.DataType.Id
                            strSpeciallQuery += String.Format(" AND [{0}]={1}", oProp.SymbolicName, ToSqlLiteral(oProp.Value(0)))
                    End Select
                End If
            Next
        End If

        ' Query yields either Nothing or a non-empty list, so the Count test only guards against
        ' an empty list.
        Dim formatedQuery As String = String.Format(strQuery, EscapeSqlString(title), folder.Id, strSpeciallQuery)
        Dim objectValues As List(Of FileNetMtomWs.ObjectValue) = Query(formatedQuery)

        'If objectValues is not nothing then document exists
        If objectValues IsNot Nothing AndAlso objectValues.Count > 0 Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Checks for a document by asking for it directly at path. OBJECT_NOT_FOUND gives False and
    ''' other errors throw.
    ''' </summary>
    Private Function DocumentExistsInFolder(ByVal path As String) As Boolean
        Dim request As FileNetMtomWs.ObjectRequestType = New FileNetMtomWs.ObjectRequestType()
        request.id = "1"
        Dim objSpec As New FileNetMtomWs.ObjectSpecification()
        objSpec.path = path
        objSpec.classId = "Document"
        objSpec.objectStore = _objectStoreId
        request.SourceSpecification = objSpec

        Try
            Dim objResponse As FileNetMtomWs.ObjectResponseType() = _webService.GetObjects(Nothing, New ObjectRequestType() {request})
            If TypeOf objResponse(0) Is FileNetMtomWs.SingleObjectResponse Then
                Return True
            Else
                If TypeOf objResponse(0) Is FileNetMtomWs.ErrorStackResponse Then
                    Dim errResponse As FileNetMtomWs.ErrorStackResponse = CType(objResponse(0), FileNetMtomWs.ErrorStackResponse)
                    If errResponse.ErrorStack.ErrorName = ErrorNameType.OBJECT_NOT_FOUND Then
                        Return False
                    Else
                        HandleErrorResponse(My.Resources.ExceptionFailedToGetDoc, "", errResponse)
                    End If
                End If
                _currentException = New ConnectorException(My.Resources.ExceptionFailedToGetDoc2, "", "ResponseType: " + objResponse(0).GetType().ToString())
                Throw _currentException
            End If
        Catch ex As Exception
            If TypeOf ex Is ConnectorException Then
                Throw
            End If
            _currentException = New ConnectorException(My.Resources.ExceptionFailedToGetDoc, "", "", ex)
            Throw _currentException
        End Try
    End Function

    ''' <summary>
    ''' True when some document with this title is not the Head of any containment relationship,
    ''' that is, it is filed in no folder. The title is escaped by doubling its quotes.
    ''' </summary>
    Private Function UnfiledDocumentExists(ByVal title As String) As Boolean
        Dim storeScope As New FileNetMtomWs.ObjectStoreScope()
        storeScope.objectStore = _objectStoreId

        Dim searchRequest As New FileNetMtomWs.RepositorySearch()
        searchRequest.repositorySearchMode = FileNetMtomWs.RepositorySearchModeType.Rows
        searchRequest.repositorySearchModeSpecified = True
        searchRequest.SearchScope = storeScope

        searchRequest.SearchSQL = "SELECT [This], [Id] FROM [Document] d WHERE (d.[DocumentTitle] = '" & _
                                     title.Replace("'", "''") & "') AND (NOT (EXISTS(SELECT * FROM " & _
                                     "[ReferentialContainmentRelationship] r WHERE d.[This] = r.[Head])))"

        Dim resultSet As FileNetMtomWs.ObjectSetType
        Try
            resultSet = _webService.ExecuteSearch(Nothing, searchRequest)
            If resultSet.Object Is Nothing OrElse resultSet.Object.Length = 0 Then
                Return False ' no results
            Else
                Return True
            End If
        Catch ex As Exception
            _currentException = New ConnectorException(My.Resources.ExceptionFailedToSearchUnfiledDoc, "", "", ex)
            Throw _currentException
        End Try
    End Function

    ''' <summary>
    ''' Builds the document's change request: a create action of the document class addressed to the
    ''' store and a check-in action, both in one request. Content parts and metadata are its action
    ''' properties, and the refresh filter returns only Id. The change id doubles as the new object
    ''' id, which CreateFileInFolderRequest refers to by batch reference.
    ''' </summary>
    Private Function CreateFileNetDocumentRequest(
                          ByVal document As IBackendDocument) As FileNetMtomWs.ChangeRequestType
        Dim documentChange As New FileNetMtomWs.ChangeRequestType()
        documentChange.id = Guid.NewGuid.ToString("B").ToUpper()
        Dim targetSpec As New FileNetMtomWs.ObjectReference()
        targetSpec.classId = _OBJECTSTORE_NAME
        targetSpec.objectStore = _objectStoreId
        documentChange.TargetSpecification = targetSpec
        Dim createAct As New FileNetMtomWs.CreateAction()
        createAct.classId = document.DocumentClassSymbolicName
        createAct.objectId = documentChange.id

        Dim checkinAct As New FileNetMtomWs.CheckinAction()
        documentChange.Action = New FileNetMtomWs.ActionType() {createAct, checkinAct}

        Dim contentElements As FileNetMtomWs.ListOfObject = AddDocumentParts(document)

        SetDocumentProperties(documentChange, document, contentElements)

        ' Create the filter to determine that the responses should include.
        documentChange.RefreshFilter = New FileNetMtomWs.PropertyFilterType()
        documentChange.RefreshFilter.maxRecursion = 1
        documentChange.RefreshFilter.maxRecursionSpecified = True
        Dim idFilterElem As FileNetMtomWs.FilterElementType = _
                                          CreateFilterElement("Id", 1, True)
        documentChange.RefreshFilter.IncludeProperties = _
                                              New FileNetMtomWs.FilterElementType() {idFilterElem}

        Return documentChange
    End Function

    ''' <summary>
    ''' Builds the ContentElements list in Replace mode, with one ContentTransfer insert per
    ''' document part in part order.
    ''' </summary>
    Private Function AddDocumentParts(ByVal document As IBackendDocument) As FileNetMtomWs.ListOfObject
        Dim objects As New FileNetMtomWs.ListOfObject()
        objects.propertyId = "ContentElements"
        objects.listMode = FileNetMtomWs.ListOfObjectListMode.Replace
        objects.listModeSpecified = True
        Dim contentElementList As New ArrayList
        Dim nCount As Integer = document.DocumentParts.Count

        For Each docPart As IBackendDocumentPart In document.DocumentParts
            Dim contentElement As New FileNetMtomWs.DependentObjectType()
            contentElement.classId = "ContentTransfer"
            If docPart.IsImage Then
                ' Image parts carry newIndex 0; other parts carry no index.
                contentElement.newIndex = 0
                contentElement.newIndexSpecified = True
            End If
            contentElement.dependentAction = FileNetMtomWs.DependentObjectTypeDependentAction.Insert
            contentElement.dependentActionSpecified = True

            Dim mimeType As String = GetMimeType(docPart.SourcePath)

            Dim inlineContentObj As New FileNetMtomWs.InlineContent()

            ' The Binary sent is not the file content but UTF-8 text: 1000 '$' characters,
            ' FilenetMtomMessageEncoder.FileSig, the source path, then FileSig again. No file
            ' bytes are read here.
            Dim extHeaderSig As String = New String("$"c, 1000)
            Dim appendedString As String = extHeaderSig & FilenetMtomMessageEncoder.FileSig & docPart.SourcePath & FilenetMtomMessageEncoder.FileSig
            inlineContentObj.Binary = System.Text.Encoding.UTF8.GetBytes(appendedString)

            Dim cdProp As New FileNetMtomWs.ContentData()
            cdProp.propertyId = "Content"
            cdProp.Value = inlineContentObj

            Dim retrievalName As FileNetMtomWs.SingletonString = New FileNetMtomWs.SingletonString()
            retrievalName.propertyId = _RETRIEVAL_NAME
            retrievalName.Value = docPart.Name

            ' ContentType is sent only when a type was derived; otherwise the element carries just
            ' the content and the retrieval name.
            If mimeType <> _UNKNOWN_MIMETYPE Then
                Dim contentType As New FileNetMtomWs.SingletonString()
                contentType.propertyId = "ContentType"
                contentType.Value = mimeType
                contentElement.Property = New FileNetMtomWs.PropertyType() {cdProp, contentType, retrievalName}
            Else
                contentElement.Property = New FileNetMtomWs.PropertyType() {cdProp, retrievalName}
            End If

            contentElementList.Add(contentElement)
        Next
        objects.Value = BuildDependentObjectTypeArrayFromArrayList(contentElementList)
        Return objects
    End Function

    ''' <summary>
    ''' Looks up the lower-cased extension in the registry map. An unregistered extension is
    ''' returned itself as the type, such as .abc, and a path with no extension gives the unknown
    ''' sentinel.
    ''' </summary>
    Private Function GetMimeType(ByVal filePath As String) As String
        If _mimeTypes Is Nothing Then
            InitMimeTypes()
        End If

        ' FileInfo only parses the path here; the file need not exist for Extension to be read.
        Dim fi As New System.IO.FileInfo(filePath)
        Dim ext As String = LCase(fi.Extension)
        Dim mimeType As String = _mimeTypes(ext)
        If mimeType = "" Then
            mimeType = ext ' e.g., .pdf
            If (mimeType = "") Or (mimeType = ".") Then
                mimeType = _UNKNOWN_MIMETYPE
            End If
        End If
        Return mimeType
    End Function

    Private Sub InitMimeTypes()
        Debug.Assert(_mimeTypes Is Nothing)
        _mimeTypes = New StringDictionary()
        Dim reg As New System.Security.Permissions.RegistryPermission( _
            System.Security.Permissions.RegistryPermissionAccess.Read, "\\HKEY_CLASSES_ROOT")
        Dim classesRoot As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.ClassesRoot
        Dim typeKeyName As String = ""
        Dim subKeyNames As String() = classesRoot.GetSubKeyNames()
        ' The loop returns at the first name without a leading dot seen after one with it. It
        ' relies on this sort having grouped the extension keys, and skips the rest of the hive.
        Array.Sort(subKeyNames)
        Dim foundExt As Boolean = False

        ' Build a StringDictionary of the mime types registered in the machine listing them by their 
        ' file extension. e.g., ".xml", "text/xml".
        For Each typeKeyName In subKeyNames
            If Not typeKeyName.StartsWith(".") And foundExt Then
                Return
            End If
            If typeKeyName.StartsWith(".") Then
                foundExt = True
                Using typeKey As Microsoft.Win32.RegistryKey = classesRoot.OpenSubKey(typeKeyName)
                    Dim mimeType As String = typeKey.GetValue("Content Type")
                    ' Extensions without a Content Type value are left out, so GetMimeType falls
                    ' back to the extension itself for them.
                    If mimeType <> "" Then
                        _mimeTypes.Add(typeKeyName, mimeType)
                    End If
                End Using
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies the list into a typed array. An empty list gives ReDim result(-1), which is a
    ''' zero-length array.
    ''' </summary>
    Private Function BuildDependentObjectTypeArrayFromArrayList(ByVal list As ArrayList) As FileNetMtomWs.DependentObjectType()
        Dim result As FileNetMtomWs.DependentObjectType()
        Dim index As Integer

        ReDim result(list.Count - 1)
        For index = 0 To (list.Count - 1)
            result(index) = CType(list(index), FileNetMtomWs.DependentObjectType)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Action properties go in this order: the content elements, CompoundDocumentState 0, then the
    ''' metadata fields.
    ''' </summary>
    Private Sub SetDocumentProperties(ByRef documentChange As FileNetMtomWs.ChangeRequestType, ByVal document As IBackendDocument, ByVal contentElements As FileNetMtomWs.ListOfObject)
        Dim docProps As New ArrayList()

        docProps.Add(contentElements)

        Dim docState As New FileNetMtomWs.SingletonInteger32()
        docState.propertyId = "CompoundDocumentState"
        docState.Value = 0
        docState.ValueSpecified = True
        docProps.Add(docState)

        ' Add the properties values from the collection to the list of property values.
        AddMetaDataToPropertyList(docProps, document.MetaData)

        documentChange.ActionProperties = BuildModifiablePropertyTypeArrayFromArrayList(docProps)
    End Sub

    ''' <summary>
    ''' Same typed copy for modifiable properties. Every element must be a ModifiablePropertyType,
    ''' or the cast throws.
    ''' </summary>
    Private Function BuildModifiablePropertyTypeArrayFromArrayList(ByVal list As ArrayList) As FileNetMtomWs.ModifiablePropertyType()
        Dim result As FileNetMtomWs.ModifiablePropertyType()
        Dim index As Integer

        ReDim result(list.Count - 1)
        For index = 0 To (list.Count - 1)
            result(index) = CType(list(index), FileNetMtomWs.ModifiablePropertyType)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Builds the filing request, a DynamicReferentialContainmentRelationship. Its Head is the
    ''' document created earlier in the same batch, referenced through batchRef to that change id,
    ''' and its Tail is the folder at folderPath. autoUniqueContainmentName is True, so the service
    ''' is asked to make a clashing name unique rather than reject it.
    ''' </summary>
    Private Function CreateFileInFolderRequest(ByVal document As IBackendDocument, ByVal folderPath As String, ByVal documentChange As FileNetMtomWs.ChangeRequestType) As FileNetMtomWs.ChangeRequestType
        Dim fileDocumentRequest As New FileNetMtomWs.ChangeRequestType()
        fileDocumentRequest.id = Guid.NewGuid.ToString("B").ToUpper()
        Dim targetSpec As New FileNetMtomWs.ObjectReference()
        targetSpec.classId = _OBJECTSTORE_NAME
        targetSpec.objectStore = _objectStoreId
        fileDocumentRequest.TargetSpecification = targetSpec
        Dim createAct As New FileNetMtomWs.CreateAction()
        createAct.classId = "DynamicReferentialContainmentRelationship"
        createAct.objectId = fileDocumentRequest.id
        createAct.autoUniqueContainmentName = True
        createAct.autoUniqueContainmentNameSpecified = True
        createAct.defineSecurityParentage = True
        createAct.defineSecurityParentageSpecified = True
        fileDocumentRequest.Action = New FileNetMtomWs.ActionType() {createAct}

        Dim head As New FileNetMtomWs.SingletonObject()
        head.propertyId = "Head"
        Dim headVal As New FileNetMtomWs.ObjectSpecification()
        headVal.batchRef = documentChange.id
        head.Value = headVal

        Dim containmentName As New FileNetMtomWs.SingletonString()
        containmentName.propertyId = _CONTAINMENT_NAME

        If document.DocumentTitle = "" Then
            containmentName.Value = document.Id
        Else
            ' Removes the characters * < > ? | \ " / and : from the title, so "Q1/Q2: plan?"
            ' becomes "Q1Q2 plan".
            containmentName.Value = Regex.Replace(document.DocumentTitle, "[*<>?|\\" + Chr(34) + "/:]", String.Empty)
        End If

        Dim tail As New FileNetMtomWs.SingletonObject()
        tail.propertyId = "Tail"
        Dim tailVal As New FileNetMtomWs.ObjectReference()
        tailVal.classId = "Folder"
        ' The folder path is passed in the objectId field of the Tail reference.
        tailVal.objectId = folderPath
        tailVal.objectStore = _objectStoreId
        tail.Value = tailVal

        fileDocumentRequest.ActionProperties = New FileNetMtomWs.ModifiablePropertyType() {head, containmentName, tail}

        ' Create the filter to determine that the responses should include.
        fileDocumentRequest.RefreshFilter = New FileNetMtomWs.PropertyFilterType()
        fileDocumentRequest.RefreshFilter.maxRecursion = 1
        fileDocumentRequest.RefreshFilter.maxRecursionSpecified = True
        Dim idFilterElem As FileNetMtomWs.FilterElementType = _
                                          CreateFilterElement("Id", 1, True)
        fileDocumentRequest.RefreshFilter.IncludeProperties = _
                                          New FileNetMtomWs.FilterElementType() {idFilterElem}

        Return fileDocumentRequest
    End Function

    ''' <summary>
    ''' Joins the fields' symbolic names with spaces into a filter string for GetFolder. For
    ''' example, fields FolderName and Code give "FolderName Code".
    ''' </summary>
    Private Function BuildFilterStringFromMetaData(ByVal metaData As IBackendPropertyCollection) As String
        Dim filterString As String = ""
        For Each field As IBackendProperty In metaData
            If filterString = "" And field.SymbolicName = _FOLDER_NAME Then
                filterString = field.SymbolicName
            Else
                filterString = filterString & " " & field.SymbolicName
            End If
        Next field
        Return filterString
    End Function

    ''' <summary>
    ''' One filter element. levelDependents and maxRecursion are always marked as specified so both
    ''' are sent.
    ''' </summary>
    Private Function CreateFilterElement(ByVal filterString As String, _
                        ByVal maxRecursion As Integer, _
                        ByVal levelDependents As Boolean) As FileNetMtomWs.FilterElementType
        Dim filterElem As New FileNetMtomWs.FilterElementType()
        filterElem.Value = filterString
        filterElem.levelDependents = levelDependents
        filterElem.levelDependentsSpecified = True
        filterElem.maxRecursion = maxRecursion
        filterElem.maxRecursionSpecified = True
        Return filterElem
    End Function

    ''' <summary>
    ''' Builds a GetObjects request for an object reference. An empty objectId or objectStore is
    ''' left unset rather than sent as an empty string. Callers use request id "1" because each call
    ''' sends a single request.
    ''' </summary>
    Private Function CreateRequest(ByVal requestId As String, ByVal classId As String, ByVal objectId As String, ByVal objectStore As String) As FileNetMtomWs.ObjectRequestType
        Dim reqType As New FileNetMtomWs.ObjectRequestType()
        reqType.id = requestId
        reqType.SourceSpecification = New FileNetMtomWs.ObjectReference()
        reqType.SourceSpecification.classId = classId
        If (objectId <> "") Then
            reqType.SourceSpecification.objectId = objectId
        End If
        If (objectStore <> "") Then
            reqType.SourceSpecification.objectStore = objectStore
        End If
        Return reqType
    End Function

    ''' <summary>
    ''' Like CreateRequest, but addresses the object by path through an ObjectSpecification. An
    ''' empty path is left unset.
    ''' </summary>
    Private Function CreateObjectSpecificationRequest(ByVal requestId As String,
                                                      ByVal classId As String,
                                                      ByVal objectId As String,
                                                      ByVal objectStore As String,
                                                      ByVal path As String) As FileNetMtomWs.ObjectRequestType

        Dim reqType As FileNetMtomWs.ObjectRequestType
        Dim objectSpec As FileNetMtomWs.ObjectSpecification
        reqType = New FileNetMtomWs.ObjectRequestType()
        reqType.id = requestId
        objectSpec = New FileNetMtomWs.ObjectSpecification
        objectSpec.classId = classId
        If (path <> "") Then
            objectSpec.path = path
        End If
        objectSpec.objectStore = objectStore
        reqType.SourceSpecification = objectSpec

        If (objectId <> "") Then
            reqType.SourceSpecification.objectId = objectId
        End If
        If (objectStore <> "") Then
            reqType.SourceSpecification.objectStore = objectStore
        End If
        Return reqType
    End Function

    ''' <summary>
    ''' Replaces any existing property filter with a single element built from filterString, a
    ''' space-separated list of property names.
    ''' </summary>
    Private Sub AddNewFilterToRequest(ByRef request As FileNetMtomWs.ObjectRequestType, _
                    ByVal filterString As String, _
                    ByVal maxRecursion As Integer, _
                    ByVal levelDependents As Boolean)
        Dim filterElems(0) As FileNetMtomWs.FilterElementType
        filterElems(0) = CreateFilterElement(filterString, maxRecursion, levelDependents)
        request.PropertyFilter = New FileNetMtomWs.PropertyFilterType()
        request.PropertyFilter.IncludeProperties = filterElems
    End Sub

    ''' <summary>
    ''' Returns the string value of propertyName. It returns "" when the object, its property array
    ''' or the named property is missing, but an empty propertyName throws instead. A property that
    ''' exists but is not a SingletonString fails the cast.
    ''' </summary>
    Private Function GetStringProperty(ByVal objectValue As FileNetMtomWs.ObjectValue,
                                       ByVal propertyName As String) As String

        Dim bIsEmpty As Boolean = False

        If objectValue Is Nothing Then ' Returned object was NULL
            bIsEmpty = True
        ElseIf objectValue.Property Is Nothing Then ' Returned property was NULL
            bIsEmpty = True
        End If

        If bIsEmpty Then
            If String.IsNullOrEmpty(propertyName) Then
                _currentException = New ConnectorException(My.Resources.ExceptionPropertyNameMustNotBeEmpty, "", objectValue.objectId)
                Throw _currentException
            Else
                Return String.Empty
            End If
        End If

        Dim prop As FileNetMtomWs.PropertyType = objectValue.Property.
                                        FirstOrDefault(Function(x) x.propertyId = propertyName)
        If prop IsNot Nothing Then
            Return CType(prop, FileNetMtomWs.SingletonString).Value
        End If

        If String.IsNullOrEmpty(propertyName) Then
            _currentException = New ConnectorException(My.Resources.ExceptionPropertyNameMustNotBeEmpty, "", objectValue.objectId)
            Throw _currentException
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Unlike GetStringProperty, this and the following typed getters throw a ConnectorException
    ''' when the property is missing, and an InvalidCastException when it has another type.
    ''' </summary>
    Private Function GetIntegerProperty(ByVal objectValue As FileNetMtomWs.ObjectValue, _
                                        ByVal propertyName As String) As Integer

        For Each prop In objectValue.Property
            If prop.propertyId = propertyName Then
                Return CType(prop, FileNetMtomWs.SingletonInteger32).Value
            End If
        Next

        _currentException = New ConnectorException(My.Resources.CouldNotFindTheProperty + propertyName + "'.",
            propertyName, My.Resources.PropertyName + propertyName + My.Resources.ObjectID + objectValue.objectId)
        Throw _currentException
    End Function

    Private Function GetBooleanProperty(ByVal objectValue As FileNetMtomWs.ObjectValue, _
                    ByVal propertyName As String) As Boolean
        For Each prop In objectValue.Property
            If prop.propertyId = propertyName Then
                Return CType(prop, FileNetMtomWs.SingletonBoolean).Value
            End If
        Next
        _currentException = New ConnectorException(My.Resources.CouldNotFindTheProperty + _
            propertyName + "'.", propertyName, My.Resources.PropertyName + propertyName + _
            My.Resources.ObjectID + objectValue.objectId)
        Throw _currentException
    End Function

    ''' <summary>
    ''' Returns the enum property itself. Its Value may still be Nothing for an empty collection,
    ''' which the callers test.
    ''' </summary>
    Private Function GetCollectionProperty(ByVal objectValue As FileNetMtomWs.ObjectValue, _
            ByVal propertyName As String) As FileNetMtomWs.EnumOfObject
        For Each prop In objectValue.Property
            If prop.propertyId = propertyName Then
                Return CType(prop, FileNetMtomWs.EnumOfObject)
            End If
        Next
        _currentException = New ConnectorException(My.Resources.CouldNotFindTheProperty + _
            propertyName + "'.", propertyName, My.Resources.PropertyName + propertyName + _
            My.Resources.ObjectID + objectValue.objectId)
        Throw _currentException
    End Function

    Private Function GetListOfObjectProperty(ByVal objectValue As FileNetMtomWs.ObjectValue, _
            ByVal propertyName As String) As FileNetMtomWs.ListOfObject
        For Each prop In objectValue.Property
            If prop.propertyId = propertyName Then
                Return CType(prop, FileNetMtomWs.ListOfObject)
            End If
        Next
        _currentException = New ConnectorException(My.Resources.CouldNotFindTheProperty + _
            propertyName + "'.", propertyName, My.Resources.PropertyName + propertyName + _
            My.Resources.ObjectID + objectValue.objectId)
        Throw _currentException
    End Function

    Private Function GetDateTimeProperty(ByVal objectValue As FileNetMtomWs.ObjectValue, _
                    ByVal propertyName As String) As DateTime
        For Each prop In objectValue.Property
            If prop.propertyId = propertyName Then
                Return CType(prop, FileNetMtomWs.SingletonDateTime).Value
            End If
        Next

        _currentException = New ConnectorException(My.Resources.CouldNotFindTheProperty + _
            propertyName + "'.", propertyName, My.Resources.PropertyName + propertyName + _
            My.Resources.ObjectID + objectValue.objectId)
        Throw _currentException
    End Function

    ''' <summary>
    ''' Linear scan by property id, with no type check.
    ''' </summary>
    Private Function ContainsProperty(ByVal objectValue As FileNetMtomWs.ObjectValue, ByVal propertyName As String) As Boolean
        For Each prop As PropertyType In objectValue.Property
            If prop.propertyId = propertyName Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Converts each metadata field to the matching single or list property and appends it.
    ''' Conversion failures are reported as ConversionException naming the field and its type:
    ''' InvalidCastException from CBool, CDate or CDbl, and OverflowException from CInt.
    ''' </summary>
    Private Sub AddMetaDataToPropertyList(ByRef propList As ArrayList, _
                    ByVal metaData As IBackendPropertyCollection)
        For Each field As IBackendProperty In metaData
            Try
                If field.HasMultiValues Then
                    AddMultiValueProperty(propList, field)
                Else
                    AddSingleValueProperty(propList, field)
                End If
            Catch ex As System.InvalidCastException
                _currentException = New ConversionException(String.Format(My.Resources.ExceptionFailedToConvert, field.SymbolicName, field.DataType.ToString()), _
                                                 field.DisplayName, "", ex)
                Throw _currentException
            Catch ex As System.OverflowException
                _currentException = New ConversionException(String.Format(My.Resources.ExceptionFailedToConvert, field.SymbolicName, field.DataType.ToString()), _
                                                 field.DisplayName, "", ex)
                Throw _currentException
            End Try
        Next field
    End Sub

    ''' <summary>
    ''' Finds a system time zone by StandardName and returns Nothing when none matches.
    ''' </summary>
    Private Function GetSystemTimeZoneById(ByVal standardName As String) As TimeZoneInfo
        Dim foundTimeZone As TimeZoneInfo = TimeZoneInfo.GetSystemTimeZones().
            FirstOrDefault(Function(systemTimeZone) systemTimeZone.StandardName = standardName)
        Return foundTimeZone
    End Function

    ''' <summary>
    ''' Adds one typed singleton built from the field's first value. Types other than String,
    ''' Boolean, Date, Float64, Id and Number32 add nothing.
    ''' </summary>
    Private Sub AddSingleValueProperty(ByRef propList As ArrayList, ByVal field As IBackendProperty)
        Dim localTime As DateTime
        If field.DataType = IBackendObjectClass.DataType.String Then
            Dim strProp As New FileNetMtomWs.SingletonString()
            strProp.propertyId = field.SymbolicName
            strProp.Value = field.Value(0)
            propList.Add(strProp)
        ElseIf field.DataType = IBackendObjectClass.DataType.Boolean Then
            Dim boolProp As New FileNetMtomWs.SingletonBoolean()
            boolProp.propertyId = field.SymbolicName
            boolProp.Value = CBool(field.Value(0))
            boolProp.ValueSpecified = True
            propList.Add(boolProp)
        ElseIf field.DataType = IBackendObjectClass.DataType.Date Then
            Dim dateProp As New FileNetMtomWs.SingletonDateTime()
            dateProp.propertyId = field.SymbolicName
            localTime = CDate(field.Value(0))

            'Add the current date if it is not specified by the user
            If (localTime.Year = 1) Then
                localTime = New DateTime(Now.Year, Now.Month, Now.Day, localTime.Hour, localTime.Minute, localTime.Second, localTime.Millisecond)
            End If

            ' The local time is converted to UTC with the zone found by the current zone's
            ' StandardName. For example, 09:00 in a zone at UTC+2 is sent as 07:00.
            Dim currTimeZone As System.TimeZone = System.TimeZone.CurrentTimeZone
            Dim currTimeZoneInfo As TimeZoneInfo = GetSystemTimeZoneById(currTimeZone.StandardName)

            ' due to filenet date problem we cannot set the time as utc date with timezone, only
            ' value of 19700105T000000 - this would lose the time information. Also the other way would be to send utc date and set
            ' filenet time zone to GMT
            ' datetime is converted into utc time with the system timezone object
            dateProp.Value = TimeZoneInfo.ConvertTimeToUtc(localTime, currTimeZoneInfo)
            dateProp.ValueSpecified = True

            propList.Add(dateProp)
        ElseIf field.DataType = IBackendObjectClass.DataType.Float64 Then
            Dim Flo64Prop As New FileNetMtomWs.SingletonFloat64()
            Flo64Prop.propertyId = field.SymbolicName
            Flo64Prop.Value = CDbl(field.Value(0))
            Flo64Prop.ValueSpecified = True
            propList.Add(Flo64Prop)
        ElseIf field.DataType = IBackendObjectClass.DataType.Id Then
            Dim guidProp As FileNetMtomWs.SingletonId
            Try
                ' The Guid is parsed only to validate it; the original string is what gets sent.
                Dim parsedGuid As Guid = New Guid(field.Value(0))
            Catch ex As FormatException
                _currentException = New InvalidIDValueException(ex.Message, field.DisplayName, "", ex)
                Throw _currentException
            End Try
            guidProp = New FileNetMtomWs.SingletonId()
            guidProp.propertyId = field.SymbolicName
            guidProp.Value = field.Value(0)
            propList.Add(guidProp)
        ElseIf field.DataType = IBackendObjectClass.DataType.Number32 Then
            Dim numberProp As New FileNetMtomWs.SingletonInteger32()
            numberProp.propertyId = field.SymbolicName
            numberProp.Value = CInt(field.Value(0))
            numberProp.ValueSpecified = True
            propList.Add(numberProp)
        End If
    End Sub

    ''' <summary>
    ''' Multi-value counterpart of AddSingleValueProperty. It builds one typed list per field, sized
    ''' to the value count, and applies the same conversions and checks to every element.
    ''' </summary>
    Private Sub AddMultiValueProperty(ByRef propList As ArrayList, ByVal field As IBackendProperty)
        Dim localTime As DateTime
        If field.DataType = IBackendObjectClass.DataType.String Then
            Dim lString As New FileNetMtomWs.ListOfString()
            lString.Value = CType(Array.CreateInstance(GetType(String), field.Value.Count), String())
            lString.propertyId = field.SymbolicName
            For i = 0 To (field.Value.Count - 1)
                lString.Value(i) = field.Value(i)
            Next
            propList.Add(lString)
        ElseIf field.DataType = IBackendObjectClass.DataType.Boolean Then
            Dim lBoolean As New FileNetMtomWs.ListOfBoolean()
            lBoolean.Value = CType(Array.CreateInstance(GetType(Boolean), field.Value.Count), [Boolean]())
            lBoolean.propertyId = field.SymbolicName
            For i = 0 To (field.Value.Count - 1)
                lBoolean.Value(i) = CBool(field.Value(i))
            Next
            propList.Add(lBoolean)
        ElseIf field.DataType = IBackendObjectClass.DataType.Date Then
            Dim lDateTime As New FileNetMtomWs.ListOfDateTime()
            lDateTime.Value = CType(Array.CreateInstance(GetType(DateTime), field.Value.Count), DateTime())
            lDateTime.propertyId = field.SymbolicName
            For i = 0 To (field.Value.Count - 1)
                localTime = CDate(field.Value(i))

                'Add the current date if it is not specified by the user
                If (localTime.Year = 1) Then
                    localTime = New DateTime(Now.Year, Now.Month, Now.Day, localTime.Hour, localTime.Minute, localTime.Second, localTime.Millisecond)
                End If

                Dim currTimeZone As System.TimeZone = System.TimeZone.CurrentTimeZone
                Dim currTimeZoneInfo As TimeZoneInfo = GetSystemTimeZoneById(currTimeZone.StandardName)

                ' due to filenet date problem we cannot set the time as utc date with timezone, only
                ' value of 19700105T000000 - this would lose the time information. Also the other way would be to send utc date and set
                ' filenet time zone to GMT
                ' datetime is converted into utc time with the system timezone object
                lDateTime.Value(i) = TimeZoneInfo.ConvertTimeToUtc(localTime, currTimeZoneInfo)
            Next
            propList.Add(lDateTime)
        ElseIf field.DataType = IBackendObjectClass.DataType.Float64 Then
            Dim lDouble As New FileNetMtomWs.ListOfFloat64()
            lDouble.Value = CType(Array.CreateInstance(GetType(Double), field.Value.Count), [Double]())
            lDouble.propertyId = field.SymbolicName
            For i = 0 To (field.Value.Count - 1)
                lDouble.Value(i) = CDbl(field.Value(i))
            Next
            propList.Add(lDouble)
        ElseIf field.DataType = IBackendObjectClass.DataType.Id Then
            Dim lId As New FileNetMtomWs.ListOfId()
            lId.Value = CType(Array.CreateInstance(GetType(String), field.Value.Count), String())
            lId.propertyId = field.SymbolicName
            For i = 0 To (field.Value.Count - 1)
                Try
                    Dim parsedGuid As Guid = New Guid(field.Value(i))
                Catch ex As FormatException
                    _currentException = New InvalidIDValueException(ex.Message, field.DisplayName, "", ex)
                    Throw _currentException
                End Try
                lId.Value(i) = field.Value(i)
            Next
            propList.Add(lId)
        ElseIf field.DataType = IBackendObjectClass.DataType.Number32 Then
            Dim lInteger As New FileNetMtomWs.ListOfInteger32()
            lInteger.Value = CType(Array.CreateInstance(GetType(Integer), field.Value.Count), Integer())
            lInteger.propertyId = field.SymbolicName
            For i = 0 To (field.Value.Count - 1)
                lInteger.Value(i) = CInt(field.Value(i))
            Next
            propList.Add(lInteger)
        End If
    End Sub

    ''' <summary>
    ''' Scans an XML error node for a child whose name ends in ErrorStack, and inside it for an
    ''' ErrorName child whose text equals failureNode. Matching by suffix lets prefixed element
    ''' names match too.
    ''' </summary>
    Private Function IsNodeFailure(ByVal errorNode As System.Xml.XmlNode, ByVal failureNode As String) As Boolean
        For Each child As System.Xml.XmlNode In errorNode.ChildNodes
            If (child.Name.EndsWith("ErrorStack")) Then
                For Each errName As System.Xml.XmlNode In child.ChildNodes
                    If (errName.Name.EndsWith("ErrorName")) Then
                        If (errName.InnerText = failureNode) Then
                            Return True
                        End If
                    End If
                Next
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Always throws. It builds a text of the error name followed by each error record's
    ''' description on its own line, then stores and throws a ConnectorException carrying it.
    ''' </summary>
    Private Sub HandleErrorResponse(ByVal message As String, ByVal offendingItemName As String, _
                                    ByVal errorResponse As FileNetMtomWs.ErrorStackResponse)
        Dim errorStackTxt As String = "ErrorName: " + errorResponse.ErrorStack.ErrorName.ToString()
        If errorResponse.ErrorStack.ErrorRecord.Length > 0 Then
            errorStackTxt = errorStackTxt & vbCrLf + _
                                            "ErrorStack: "
            For Each errRec As FileNetMtomWs.ErrorRecordType In errorResponse.ErrorStack.ErrorRecord
                errorStackTxt = errorStackTxt & vbCrLf & errRec.Description
            Next errRec
        End If
        _currentException = New ConnectorException(message, offendingItemName, errorStackTxt)
        Throw _currentException
    End Sub

    ''' <summary>
    ''' Requires exactly one response object with the given class id. None, or a second one, throws
    ''' a ConnectorException naming the class.
    ''' </summary>
    Private Function GetObjectValueByClassId(ByVal objectValues() As FileNetMtomWs.ObjectValue, _
                                             ByVal classId As String) As FileNetMtomWs.ObjectValue
        Dim foundValue As FileNetMtomWs.ObjectValue = Nothing
        For Each objValue As FileNetMtomWs.ObjectValue In objectValues
            If objValue.classId = classId Then
                If foundValue IsNot Nothing Then
                    _currentException = New ConnectorException(My.Resources.ExceptionTwoObjectValueWithClassID + classId, classId, "")
                    Throw _currentException
                End If
                foundValue = objValue
            End If
        Next
        If foundValue Is Nothing Then
            _currentException = New ConnectorException(My.Resources.ExceptionCouldNotFindObjectValue + classId, classId, "")
            Throw _currentException
        End If
        Return foundValue
    End Function

    ''' <summary>
    ''' Turns each returned property into a BackendProperty with its values as strings, in response
    ''' order. Dates, numbers and booleans use ToString with the current culture. A property of any
    ''' other type is still added, with its name and no values.
    ''' </summary>
    Private Sub SetMetaDataFromObjectValue(ByRef metaData As IBackendPropertyCollection, _
                    ByVal objValue As FileNetMtomWs.ObjectValue)
        For Each prop As FileNetMtomWs.PropertyType In objValue.Property
            Dim propVal As String
            Dim propValues As New BackendProperty()

            If TypeOf prop Is FileNetMtomWs.SingletonString Then
                propVal = CType(prop, FileNetMtomWs.SingletonString).Value
                propValues.Value.Add(propVal)
            ElseIf TypeOf prop Is FileNetMtomWs.SingletonInteger32 Then
                propVal = CType(prop, FileNetMtomWs.SingletonInteger32).Value.ToString()
                propValues.Value.Add(propVal)
            ElseIf TypeOf prop Is FileNetMtomWs.SingletonDateTime Then
                propVal = CType(prop, FileNetMtomWs.SingletonDateTime).Value.ToString()
                propValues.Value.Add(propVal)
            ElseIf TypeOf prop Is FileNetMtomWs.SingletonBoolean Then
                propVal = CType(prop, FileNetMtomWs.SingletonBoolean).Value.ToString()
                propValues.Value.Add(propVal)
            ElseIf TypeOf prop Is FileNetMtomWs.SingletonId Then
                propVal = CType(prop, FileNetMtomWs.SingletonId).Value.ToString()
                propValues.Value.Add(propVal)
            ElseIf TypeOf prop Is FileNetMtomWs.SingletonFloat64 Then
                propVal = CType(prop, FileNetMtomWs.SingletonFloat64).Value.ToString()
                propValues.Value.Add(propVal)
            ElseIf TypeOf prop Is FileNetMtomWs.ListOfBoolean Then
                For Each lbool As Boolean In CType(prop, FileNetMtomWs.ListOfBoolean).Value
                    propValues.Value.Add(lbool.ToString())
                Next
            ElseIf TypeOf prop Is FileNetMtomWs.ListOfDateTime Then
                For Each ldate As DateTime In CType(prop, FileNetMtomWs.ListOfDateTime).Value
                    propValues.Value.Add(ldate.ToString())
                Next
            ElseIf TypeOf prop Is FileNetMtomWs.ListOfFloat64 Then
                For Each ldouble As Double In CType(prop, FileNetMtomWs.ListOfFloat64).Value
                    propValues.Value.Add(ldouble.ToString())
                Next
            ElseIf TypeOf prop Is FileNetMtomWs.ListOfId Then
                For Each lid As String In CType(prop, FileNetMtomWs.ListOfId).Value
                    propValues.Value.Add(lid)
                Next
            ElseIf TypeOf prop Is FileNetMtomWs.ListOfInteger32 Then
                For Each lint As Integer In CType(prop, FileNetMtomWs.ListOfInteger32).Value
                    propValues.Value.Add(lint.ToString())
                Next
            ElseIf TypeOf prop Is FileNetMtomWs.ListOfString Then
                For Each lstr As String In CType(prop, FileNetMtomWs.ListOfString).Value
                    propValues.Value.Add(lstr)
                Next
            End If

            propValues.SymbolicName = prop.propertyId
            metaData.Add(propValues)
        Next
    End Sub

#Region "Debug Members"
    ''' <summary>
    ''' Sets the store id directly, without going through SetCurrentObjectStore.
    ''' </summary>
    Friend Sub SetObjectStoreIdDebug(ByVal objectStoreId As String)
        _objectStoreId = objectStoreId
    End Sub

    Friend Function GetObjectStoreIdDebug() As String
        Return _objectStoreId
    End Function

    Friend Function DocumentExistsDebug(ByVal title As String, ByVal path As String) As Boolean
        Return DocumentExists(title, path)
    End Function

    ''' <summary>
    ''' Answers from the folder cache when possible and otherwise asks the service by path;
    ''' OBJECT_NOT_FOUND gives False. Unlike GetFolder, this does not cache a folder it finds.
    ''' </summary>
    Friend Function FolderExists(ByVal folderPath As String) As Boolean
        Debug.Assert(_objectStoreId <> "")
        Debug.Assert(folderPath <> "")
        Debug.Assert(folderPath.StartsWith("\"))
        Debug.Assert(folderPath.EndsWith("\"))

        Dim request As FileNetMtomWs.ObjectRequestType
        Dim objResponse As FileNetMtomWs.ObjectResponseType()

        request = CreateObjectSpecificationRequest("1", "Folder", "", _objectStoreId, folderPath)

        If _folderCache.ContainsFullPath(folderPath) Then Return True
        AddNewFilterToRequest(request, _FOLDER_NAME, 1, False)

        Try
            objResponse = _webService.GetObjects(Nothing, New ObjectRequestType() {request})
            If TypeOf objResponse(0) Is FileNetMtomWs.SingleObjectResponse Then
                Return True
            Else
                If TypeOf objResponse(0) Is FileNetMtomWs.ErrorStackResponse Then
                    Dim errResponse As FileNetMtomWs.ErrorStackResponse = CType(objResponse(0), FileNetMtomWs.ErrorStackResponse)
                    If errResponse.ErrorStack.ErrorName = ErrorNameType.OBJECT_NOT_FOUND Then
                        Return False
                    Else
                        HandleErrorResponse("Failed to get folder.", "", errResponse)
                    End If
                End If
                _currentException = New ConnectorException("Failed to get folder. Unexpected Response type.", "", "ResponseType: " + objResponse(0).GetType().ToString())
                Throw _currentException
            End If
        Catch ex As Exception
            If TypeOf ex Is ConnectorException Then
                Throw
            End If
            _currentException = New ConnectorException("Failed to get folder.", "", "", ex)
            Throw _currentException
        End Try
    End Function

    ''' <summary>
    ''' Deletes the folder by id and class. It removes the folder from the cache only after the call
    ''' succeeds, so a failed delete keeps the cache entry.
    ''' </summary>
    Friend Sub DeleteFolder(ByVal folder As BackendFolder)
        Debug.Assert(_objectStoreId <> "")
        Dim folderChange As New FileNetMtomWs.ChangeRequestType()
        folderChange.id = Guid.NewGuid.ToString("B").ToUpper()
        Dim targetSpec As New FileNetMtomWs.ObjectReference()
        targetSpec.classId = folder.ClassName
        targetSpec.objectStore = _objectStoreId
        targetSpec.objectId = folder.Id
        folderChange.TargetSpecification = targetSpec

        Dim deleteAct As New FileNetMtomWs.DeleteAction()
        folderChange.Action = New FileNetMtomWs.ActionType() {deleteAct}

        Dim changesRequest As New FileNetMtomWs.ExecuteChangesRequest
        changesRequest.refresh = False
        changesRequest.refreshSpecified = True
        changesRequest.ChangeRequest = New FileNetMtomWs.ChangeRequestType() {folderChange}

        ' Make the call.
        Try
            Dim objResponse As FileNetMtomWs.ChangeResponseType() = _webService.ExecuteChanges(Nothing, changesRequest)
        Catch ex As FaultException(Of FileNetMtomWs.FaultStackType)
            If ex.Detail.ErrorName = ErrorNameType.OBJECT_NOT_FOUND Then
                _currentException = New ObjectNotFoundException(ex.Message, folder.Name, "", ex)
                Throw _currentException
            ElseIf ex.Detail.ErrorName = ErrorNameType.BAD_VALUE Then
                _currentException = New BadValueException(ex.Message, folder.Name, "", ex)
                Throw _currentException
            ElseIf ex.Detail.ErrorName = ErrorNameType.BAD_CLASSID Then
                _currentException = New ClassNotFoundException(ex.Message, folder.Name, "", ex)
                Throw _currentException
            ElseIf ex.Detail.ErrorName = ErrorNameType.ACCESS_DENIED Then
                _currentException = New AccessDeniedException(ex.Message, folder.Name, "", ex)
                Throw _currentException
            Else
                _currentException = New ReleaseException("Failed to delete folder " & folder.Name, folder.Name, "", ex)
                Throw _currentException
            End If
        Catch ex As ReleaseException
            Debug.Assert(_currentException IsNot Nothing)
            Throw
        Catch ex As Exception
            _currentException = New ReleaseException("Failed to delete folder " & folder.Name, folder.Name, "", ex)
            Throw _currentException
        End Try
        _folderCache.Remove(folder)
    End Sub

    Friend Function GetFolderDebug(ByVal folderPath As String, ByVal metaData As IBackendPropertyCollection) As BackendFolder
        Return GetFolder(folderPath, metaData)
    End Function

    ''' <summary>
    ''' Empties the folder cache, so the next GetFolder calls go to the service.
    ''' </summary>
    Friend Sub ClearFolderCacheDebug()
        _folderCache.Clear()
    End Sub
#End Region

End Class
