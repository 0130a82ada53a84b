' Client proxy for a SOAP 1.2, document/literal web service with five operations (GetObjects,
' ExecuteChanges, ExecuteSearch, GetSearchMetadata and GetContent), built on the
' Microsoft.Web.Services3 client protocol. Each operation comes in three forms. There is a
' blocking call, a Begin/End pair, and an event-based Async form whose completion callback wraps
' the raw result array in a typed event-args class. Every operation sends the LocalizationValue
' property as a SOAP header. The constructor, the Url setter and the UseDefaultCredentials setter
' share one flag, which decides when default credentials are switched on for a localhost endpoint
' and switched off again.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports Microsoft.Web.Services3
Imports System
Namespace FileNetMtomWs
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="FNCEWS40MTOMBinding", [Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/MTOM/wsdl")>  _
Public Class FNCEWS40ServiceWse
    Inherits Microsoft.Web.Services3.WebServicesClientProtocol
    
    ''' <summary>
    ''' Backing field for the header object; the SoapHeader attribute on each operation names the
    ''' LocalizationValue property, so whatever is stored here is what goes into every request's
    ''' header.
    ''' </summary>
    Private localizationValueField As Localization
    
    ''' <summary>
    ''' Completion delegates, one per operation, created lazily by the matching Async method and
    ''' then reused, so each callback raises only its own operation's event.
    ''' </summary>
    Private GetObjectsOperationCompleted As System.Threading.SendOrPostCallback

    Private ExecuteChangesOperationCompleted As System.Threading.SendOrPostCallback

    Private ExecuteSearchOperationCompleted As System.Threading.SendOrPostCallback

    Private GetSearchMetadataOperationCompleted As System.Threading.SendOrPostCallback

    Private GetContentOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' True once the caller has chosen credentials, or when the endpoint is not local; the Url
    ''' setter only undoes default credentials that the constructor turned on implicitly while this
    ''' is False.
    ''' </summary>
    Private useDefaultCredentialsSetExplicitly As Boolean
    
    Public Sub New()
        MyBase.New
        ' Forces SOAP 1.2 envelopes for every call made through this proxy.
        Me.SoapVersion = System.Web.Services.Protocols.SoapProtocolVersion.Soap12
        Me.Url = My.MySettings.Default.Galtarix_P8Rel50_v80_Connector_FileNetMtomWs_FNCEWS40Service
        If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
            Me.UseDefaultCredentials = true
            ' Must come after the line above, because the UseDefaultCredentials setter sets the
            ' flag to True; resetting it to False lets a later move to a non-local Url clear the
            ' credentials again.
            Me.useDefaultCredentialsSetExplicitly = false
        Else
            Me.useDefaultCredentialsSetExplicitly = true
        End If
    End Sub
    
    Public Property LocalizationValue() As Localization
        Get
            Return Me.localizationValueField
        End Get
        Set
            Me.localizationValueField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Hides the base Url so that changing the endpoint can also adjust credentials; the new value
    ''' is stored only after the check.
    ''' </summary>
    Public Overloads Property Url() As String
        Get
            Return MyBase.Url
        End Get
        Set
            ' Clears default credentials only when moving from a local endpoint to a non-local one
            ' and the caller never set credentials; MyBase is used so the flag stays False. A
            ' string that is not an absolute URI makes the check throw before the Url changes.
            If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                        AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                        AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                MyBase.UseDefaultCredentials = false
            End If
            MyBase.Url = value
        End Set
    End Property
    
    ''' <summary>
    ''' Any assignment, even to the current value, marks credentials as explicit, so the Url setter
    ''' will no longer reset them.
    ''' </summary>
    Public Overloads Property UseDefaultCredentials() As Boolean
        Get
            Return MyBase.UseDefaultCredentials
        End Get
        Set
            MyBase.UseDefaultCredentials = value
            Me.useDefaultCredentialsSetExplicitly = true
        End Set
    End Property
    
    Public Event GetObjectsCompleted As GetObjectsCompletedEventHandler

    Public Event ExecuteChangesCompleted As ExecuteChangesCompletedEventHandler

    Public Event ExecuteSearchCompleted As ExecuteSearchCompletedEventHandler

    Public Event GetSearchMetadataCompleted As GetSearchMetadataCompletedEventHandler

    Public Event GetContentCompleted As GetContentCompletedEventHandler

    ''' <summary>
    ''' Bare parameter style means the request array itself is the body element, with items named
    ''' ObjectRequest.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("LocalizationValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.filenet.com/ns/fnce/2006/11/ws/MTOM#GetObjects", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function GetObjects(<System.Xml.Serialization.XmlArrayAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"), System.Xml.Serialization.XmlArrayItemAttribute("ObjectRequest", IsNullable:=false)> ByVal GetObjectsRequest() As ObjectRequestType) As <System.Xml.Serialization.XmlArrayAttribute("GetObjectsResponse", [Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"), _
        System.Xml.Serialization.XmlArrayItemAttribute("ObjectResponse", IsNullable:=false)> ObjectResponseType()
        ' Invoke returns the deserialized return value as element 0 of an object array; the cast
        ' restores the typed response array.
        Dim results() As Object = Me.Invoke("GetObjects", New Object() {GetObjectsRequest})
        Return CType(results(0),ObjectResponseType())
    End Function
    
    ''' <summary>
    ''' Asynchronous-pattern form: the IAsyncResult returned here must be passed to EndGetObjects to
    ''' obtain the result.
    ''' </summary>
    Public Function BeginGetObjects(ByVal GetObjectsRequest() As ObjectRequestType, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetObjects", New Object() {GetObjectsRequest}, callback, asyncState)
    End Function
    
    Public Function EndGetObjects(ByVal asyncResult As System.IAsyncResult) As ObjectResponseType()
        ' EndInvoke completes the call and surfaces any error the call produced, so failures
        ' appear here rather than in BeginGetObjects.
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),ObjectResponseType())
    End Function
    
    Public Overloads Sub GetObjectsAsync(ByVal GetObjectsRequest() As ObjectRequestType)
        Me.GetObjectsAsync(GetObjectsRequest, Nothing)
    End Sub
    
    ''' <summary>
    ''' InvokeAsync runs the call in the background and posts completion to the caller's
    ''' synchronization context; userState tells concurrent calls apart and is the key CancelAsync
    ''' uses.
    ''' </summary>
    Public Overloads Sub GetObjectsAsync(ByVal GetObjectsRequest() As ObjectRequestType, ByVal userState As Object)
        If (Me.GetObjectsOperationCompleted Is Nothing) Then
            Me.GetObjectsOperationCompleted = AddressOf Me.OnGetObjectsOperationCompleted
        End If
        Me.InvokeAsync("GetObjects", New Object() {GetObjectsRequest}, Me.GetObjectsOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Receives InvokeCompletedEventArgs from InvokeAsync and does nothing when no handler is
    ''' attached, so results of an unobserved call are dropped.
    ''' </summary>
    Private Sub OnGetObjectsOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetObjectsCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Results, error, cancellation and user state are passed on unchanged; reading Result
            ' later is what rethrows a failure.
            RaiseEvent GetObjectsCompleted(Me, New GetObjectsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Same three-form pattern as GetObjects, but the request is a single element and the response
    ''' is an array of ChangeResponse items.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.filenet.com/ns/fnce/2006/11/ws/MTOM#ExecuteChanges", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare),  _
     System.Web.Services.Protocols.SoapHeaderAttribute("LocalizationValue")>  _
    Public Function ExecuteChanges(<System.Xml.Serialization.XmlElement([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")> ByVal ExecuteChangesRequest As ExecuteChangesRequest) As <System.Xml.Serialization.XmlArrayAttribute("ExecuteChangesResponse", [Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"), _
        System.Xml.Serialization.XmlArrayItemAttribute("ChangeResponse", IsNullable:=false)> ChangeResponseType()
        Dim results() As Object = Me.Invoke("ExecuteChanges", New Object() {ExecuteChangesRequest})
        Return CType(results(0),ChangeResponseType())
    End Function
    
    Public Function BeginExecuteChanges(ByVal ExecuteChangesRequest As ExecuteChangesRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("ExecuteChanges", New Object() {ExecuteChangesRequest}, callback, asyncState)
    End Function
    
    Public Function EndExecuteChanges(ByVal asyncResult As System.IAsyncResult) As ChangeResponseType()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),ChangeResponseType())
    End Function
    
    Public Overloads Sub ExecuteChangesAsync(ByVal ExecuteChangesRequest As ExecuteChangesRequest)
        Me.ExecuteChangesAsync(ExecuteChangesRequest, Nothing)
    End Sub
    
    Public Overloads Sub ExecuteChangesAsync(ByVal ExecuteChangesRequest As ExecuteChangesRequest, ByVal userState As Object)
        If (Me.ExecuteChangesOperationCompleted Is Nothing) Then
            Me.ExecuteChangesOperationCompleted = AddressOf Me.OnExecuteChangesOperationCompleted
        End If
        ' Shares the lazily created ExecuteChanges callback; completion raises
        ' ExecuteChangesCompleted through the handler below.
        Me.InvokeAsync("ExecuteChanges", New Object() {ExecuteChangesRequest}, Me.ExecuteChangesOperationCompleted, userState)
    End Sub
    
    Private Sub OnExecuteChangesOperationCompleted(ByVal arg As Object)
        If (Not (Me.ExecuteChangesCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ExecuteChangesCompleted(Me, New ExecuteChangesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Unlike the array-returning operations, the response is a single ExecuteSearchResponse
    ''' element deserialized as one ObjectSetType.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("LocalizationValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.filenet.com/ns/fnce/2006/11/ws/MTOM#ExecuteSearch", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function ExecuteSearch(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")> ByVal ExecuteSearchRequest As SearchRequestType) As <System.Xml.Serialization.XmlElementAttribute("ExecuteSearchResponse", [Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")> ObjectSetType
        Dim results() As Object = Me.Invoke("ExecuteSearch", New Object() {ExecuteSearchRequest})
        Return CType(results(0),ObjectSetType)
    End Function
    
    Public Function BeginExecuteSearch(ByVal ExecuteSearchRequest As SearchRequestType, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("ExecuteSearch", New Object() {ExecuteSearchRequest}, callback, asyncState)
    End Function
    
    Public Function EndExecuteSearch(ByVal asyncResult As System.IAsyncResult) As ObjectSetType
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),ObjectSetType)
    End Function
    
    Public Overloads Sub ExecuteSearchAsync(ByVal ExecuteSearchRequest As SearchRequestType)
        Me.ExecuteSearchAsync(ExecuteSearchRequest, Nothing)
    End Sub
    
    Public Overloads Sub ExecuteSearchAsync(ByVal ExecuteSearchRequest As SearchRequestType, ByVal userState As Object)
        If (Me.ExecuteSearchOperationCompleted Is Nothing) Then
            Me.ExecuteSearchOperationCompleted = AddressOf Me.OnExecuteSearchOperationCompleted
        End If
        ' Completion is routed to OnExecuteSearchOperationCompleted, which raises
        ' ExecuteSearchCompleted only when a handler is attached.
        Me.InvokeAsync("ExecuteSearch", New Object() {ExecuteSearchRequest}, Me.ExecuteSearchOperationCompleted, userState)
    End Sub
    
    Private Sub OnExecuteSearchOperationCompleted(ByVal arg As Object)
        If (Not (Me.ExecuteSearchCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ExecuteSearchCompleted(Me, New ExecuteSearchCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Request and response are both single elements in the schema namespace, so results(0) holds
    ''' one GetSearchMetadataResponse.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("LocalizationValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.filenet.com/ns/fnce/2006/11/ws/MTOM#GetSearchMetadata", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function GetSearchMetadata(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")> ByVal GetSearchMetadataRequest As GetSearchMetadataRequest) As <System.Xml.Serialization.XmlElementAttribute("GetSearchMetadataResponse", [Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")> GetSearchMetadataResponse
        Dim results() As Object = Me.Invoke("GetSearchMetadata", New Object() {GetSearchMetadataRequest})
        Return CType(results(0),GetSearchMetadataResponse)
    End Function
    
    Public Function BeginGetSearchMetadata(ByVal GetSearchMetadataRequest As GetSearchMetadataRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetSearchMetadata", New Object() {GetSearchMetadataRequest}, callback, asyncState)
    End Function
    
    Public Function EndGetSearchMetadata(ByVal asyncResult As System.IAsyncResult) As GetSearchMetadataResponse
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),GetSearchMetadataResponse)
    End Function
    
    Public Overloads Sub GetSearchMetadataAsync(ByVal GetSearchMetadataRequest As GetSearchMetadataRequest)
        Me.GetSearchMetadataAsync(GetSearchMetadataRequest, Nothing)
    End Sub
    
    Public Overloads Sub GetSearchMetadataAsync(ByVal GetSearchMetadataRequest As GetSearchMetadataRequest, ByVal userState As Object)
        If (Me.GetSearchMetadataOperationCompleted Is Nothing) Then
            Me.GetSearchMetadataOperationCompleted = AddressOf Me.OnGetSearchMetadataOperationCompleted
        End If
        ' Completion is routed to OnGetSearchMetadataOperationCompleted, which raises
        ' GetSearchMetadataCompleted only when a handler is attached.
        Me.InvokeAsync("GetSearchMetadata", New Object() {GetSearchMetadataRequest}, Me.GetSearchMetadataOperationCompleted, userState)
    End Sub
    
    Private Sub OnGetSearchMetadataOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetSearchMetadataCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent GetSearchMetadataCompleted(Me, New GetSearchMetadataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Returns an array of ContentResponse items under a GetContentResponse wrapper element.
    ''' </summary>
    <System.Web.Services.Protocols.SoapHeaderAttribute("LocalizationValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.filenet.com/ns/fnce/2006/11/ws/MTOM#GetContent", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Bare)>  _
    Public Function GetContent(<System.Xml.Serialization.XmlElementAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")> ByVal GetContentRequest As GetContentRequest) As <System.Xml.Serialization.XmlArrayAttribute("GetContentResponse", [Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"), _
        System.Xml.Serialization.XmlArrayItemAttribute("ContentResponse", IsNullable:=false)> ContentResponseType()
        Dim results() As Object = Me.Invoke("GetContent", New Object() {GetContentRequest})
        Return CType(results(0),ContentResponseType())
    End Function
    
    Public Function BeginGetContent(ByVal GetContentRequest As GetContentRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        Return Me.BeginInvoke("GetContent", New Object() {GetContentRequest}, callback, asyncState)
    End Function
    
    Public Function EndGetContent(ByVal asyncResult As System.IAsyncResult) As ContentResponseType()
        Dim results() As Object = Me.EndInvoke(asyncResult)
        Return CType(results(0),ContentResponseType())
    End Function
    
    Public Overloads Sub GetContentAsync(ByVal GetContentRequest As GetContentRequest)
        Me.GetContentAsync(GetContentRequest, Nothing)
    End Sub
    
    Public Overloads Sub GetContentAsync(ByVal GetContentRequest As GetContentRequest, ByVal userState As Object)
        If (Me.GetContentOperationCompleted Is Nothing) Then
            Me.GetContentOperationCompleted = AddressOf Me.OnGetContentOperationCompleted
        End If
        ' Completion is routed to OnGetContentOperationCompleted, which raises GetContentCompleted
        ' only when a handler is attached.
        Me.InvokeAsync("GetContent", New Object() {GetContentRequest}, Me.GetContentOperationCompleted, userState)
    End Sub
    
    Private Sub OnGetContentOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetContentCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent GetContentCompleted(Me, New GetContentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Exposes the base cancellation publicly; userState must be the value given to one of the
    ''' Async methods, and that call's completion event then reports Cancelled.
    ''' </summary>
    Public Shadows Sub CancelAsync(ByVal userState As Object)
        MyBase.CancelAsync(userState)
    End Sub
    
    Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
        If ((url Is Nothing)  _
                    OrElse (url Is String.Empty)) Then
            Return false
        End If
        ' A relative or malformed string makes this constructor throw a UriFormatException.
        Dim wsUri As System.Uri = New System.Uri(url)
        If ((wsUri.Port >= 1024)  _
                    AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
            Return true
        End If
        Return false
    End Function
End Class

''' <summary>
''' Holds one GetObjects completion; the Friend constructor means only code in this assembly creates
''' these objects, from the proxy's completion handler.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetObjectsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' The raw result array from InvokeAsync; element 0 is the return value.
    ''' </summary>
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As ObjectResponseType()
        Get
            ' Throws if the call failed or was cancelled, so the cast below runs only for a
            ' successful completion.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),ObjectResponseType())
        End Get
    End Property
End Class

''' <summary>
''' Same shape as GetObjectsCompletedEventArgs, with Result typed as the ExecuteChanges response
''' array.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class ExecuteChangesCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As ChangeResponseType()
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),ChangeResponseType())
        End Get
    End Property
End Class

''' <summary>
''' Same shape as GetObjectsCompletedEventArgs, with Result typed as the single search result set.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class ExecuteSearchCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As ObjectSetType
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),ObjectSetType)
        End Get
    End Property
End Class

''' <summary>
''' Same shape as GetObjectsCompletedEventArgs, with Result typed as the search metadata response.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetSearchMetadataCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As GetSearchMetadataResponse
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),GetSearchMetadataResponse)
        End Get
    End Property
End Class

''' <summary>
''' Same shape as GetObjectsCompletedEventArgs, with Result typed as the content response array.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetContentCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As ContentResponseType()
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),ContentResponseType())
        End Get
    End Property
End Class

''' <summary>
''' Handler signature for ExecuteChangesCompleted; e.Result throws if the call failed or was
''' cancelled.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
Public Delegate Sub ExecuteChangesCompletedEventHandler(ByVal sender As Object, ByVal e As ExecuteChangesCompletedEventArgs)

End Namespace
