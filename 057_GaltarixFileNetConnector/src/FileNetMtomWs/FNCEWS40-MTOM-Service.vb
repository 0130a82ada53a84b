' Client-side WCF contract and proxy for a SOAP content service with five operations: fetching
' objects, applying changes, searching, reading search metadata and retrieving content. Each
' operation exchanges an unwrapped message object that carries a Localization SOAP header beside
' one body element. The proxy adds overloads that build that message from the two parts, send it
' through the ClientBase channel and return only the response body. Content replies are a
' polymorphic array whose items are either an error stack or a content element, both deriving from
' an abstract base that raises PropertyChanged on every property set.
Option Strict Off
Option Explicit On

Imports System

Namespace FileNetMtomWs
    
    ''' <summary>
    ''' ConfigurationName is the contract name that endpoint entries in the application
    ''' configuration must use. The parameterless constructor and the constructors taking
    ''' endpointConfigurationName look endpoints up by this value, so renaming the interface while
    ''' keeping this value leaves existing configuration working.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://www.filenet.com/ns/fnce/2006/11/ws/wsdl", ConfigurationName:="FileNetMtomWs.FNCEWS40PortType")>  _
    Public Interface FNCEWS40PortType
        
        ''' <summary>
        ''' Each operation is matched by its SOAP Action, and a ReplyAction of "*" accepts a reply
        ''' with any action. The FaultContract lets a server fault whose detail is an ErrorStack
        ''' element reach the client as FaultException(Of FaultStackType) rather than a plain
        ''' FaultException. SupportFaults makes the XmlSerializer, not the data contract serializer,
        ''' read that detail as well as the message bodies.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.filenet.com/ns/fnce/2006/11/ws/MTOM#GetObjects", ReplyAction:="*"),  _
         System.ServiceModel.FaultContractAttribute(GetType(FaultStackType), Action:="http://www.filenet.com/ns/fnce/2006/11/ws/MTOM#GetObjects", Name:="ErrorStack", Namespace:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetObjects(ByVal request As GetObjectsRequest) As GetObjectsResponse
        
        ''' <summary>
        ''' Takes the ExecuteChangesRequest1 message wrapper, while the body type is
        ''' ExecuteChangesRequest. For ExecuteSearch the suffix sits on the body instead of the
        ''' wrapper, so check which type is the message before editing either one.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.filenet.com/ns/fnce/2006/11/ws/MTOM#ExecuteChanges", ReplyAction:="*"),  _
         System.ServiceModel.FaultContractAttribute(GetType(FaultStackType), Action:="http://www.filenet.com/ns/fnce/2006/11/ws/MTOM#ExecuteChanges", Name:="ErrorStack", Namespace:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function ExecuteChanges(ByVal request As ExecuteChangesRequest1) As ExecuteChangesResponse
        
        ''' <summary>
        ''' Returns the whole message object; the proxy overload extracts the single ObjectSetType
        ''' body from it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.filenet.com/ns/fnce/2006/11/ws/MTOM#ExecuteSearch", ReplyAction:="*"),  _
         System.ServiceModel.FaultContractAttribute(GetType(FaultStackType), Action:="http://www.filenet.com/ns/fnce/2006/11/ws/MTOM#ExecuteSearch", Name:="ErrorStack", Namespace:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function ExecuteSearch(ByVal request As ExecuteSearchRequest) As ExecuteSearchResponse
        
        ''' <summary>
        ''' Both wrappers carry the 1 suffix here, while the plain names GetSearchMetadataRequest
        ''' and GetSearchMetadataResponse are the body types.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.filenet.com/ns/fnce/2006/11/ws/MTOM#GetSearchMetadata", ReplyAction:="*"),  _
         System.ServiceModel.FaultContractAttribute(GetType(FaultStackType), Action:="http://www.filenet.com/ns/fnce/2006/11/ws/MTOM#GetSearchMetadata", Name:="ErrorStack", Namespace:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetSearchMetadata(ByVal request As GetSearchMetadataRequest1) As GetSearchMetadataResponse1
        
        ''' <summary>
        ''' Besides ErrorStack faults, problems with individual items can come back inside the reply
        ''' as ContentErrorResponse entries, so a call that returns normally may still carry
        ''' failures.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://www.filenet.com/ns/fnce/2006/11/ws/MTOM#GetContent", ReplyAction:="*"),  _
         System.ServiceModel.FaultContractAttribute(GetType(FaultStackType), Action:="http://www.filenet.com/ns/fnce/2006/11/ws/MTOM#GetContent", Name:="ErrorStack", Namespace:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetContent(ByVal request As GetContentRequest1) As GetContentResponse
    End Interface
    
    <Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ContentErrorResponse)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ContentElementResponse)),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
    Partial Public MustInherit Class ContentResponseType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Backing field for the id attribute, which the schema types as xsd:ID. Such a value must
        ''' be an XML name (it cannot start with a digit, for example) and must be unique within one
        ''' message.
        ''' </summary>
        Private idField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="ID")>  _
        Public Property id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
                ' Every set raises PropertyChanged, even when the new value equals the old one.
                ' Listeners are therefore notified on each assignment, including those the
                ' XmlSerializer makes while reading a reply.
                Me.RaisePropertyChanged("id")
            End Set
        End Property
        
        ''' <summary>
        ''' VB backs this event with the hidden field PropertyChangedEvent, which
        ''' RaisePropertyChanged reads directly; that field is Nothing until a handler is added.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Shared by every subclass setter, each of which passes its own property name as a string.
        ''' A misspelled name still raises the event, but listeners watching the real name will not
        ''' react.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Copying the delegate into a local first means a handler removed by another thread
            ' between the check and the call cannot leave the invocation pointing at Nothing.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                ' The sender is the instance itself, and the argument carries only the property
                ' name, not the old or new value.
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    <Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
    Partial Public Class ContentErrorResponse
        Inherits ContentResponseType
        
        ''' <summary>
        ''' Holds the error details for one failed item of a GetContent reply. The abstract base's
        ''' XmlInclude list is what lets this subclass be recognised from the xsi:type attribute
        ''' inside the array.
        ''' </summary>
        Private errorStackField As ErrorStackType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property ErrorStack() As ErrorStackType
            Get
                Return Me.errorStackField
            End Get
            Set
                Me.errorStackField = value
                Me.RaisePropertyChanged("ErrorStack")
            End Set
        End Property
    End Class
    
    <Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
    Partial Public Class ContentElementResponse
        Inherits ContentResponseType
        
        ''' <summary>
        ''' The Order values 0, 1 and 2 fix the element sequence as SourceSpecification, then
        ''' ElementSpecification, then Content, and the XmlSerializer writes them in that order.
        ''' Once one element member in a class has an Order, the XmlSerializer demands an Order on
        ''' every element member, so a new element needs the next number.
        ''' </summary>
        Private sourceSpecificationField As ObjectReference
        
        Private elementSpecificationField As ElementSpecificationType
        
        Private contentField As ContentType
        
        ''' <summary>
        ''' continueFrom and retrievalName are XML attributes rather than elements, so they carry no
        ''' Order and are written on the ContentResponse element itself.
        ''' </summary>
        Private continueFromField As String
        
        Private retrievalNameField As String
        
        ''' <summary>
        ''' Unsigned 64-bit size, ranging from 0 to 18446744073709551615; it only takes effect
        ''' together with totalSizeFieldSpecified.
        ''' </summary>
        Private totalSizeField As ULong
        
        ''' <summary>
        ''' Follows the XmlSerializer Specified pattern: the totalSize attribute is written only
        ''' when this flag is True, and on reading the flag is set True only if the attribute was
        ''' present. For example, assigning totalSize = 4096 while this stays False sends no size at
        ''' all. A reply without the attribute leaves totalSize at 0 with this flag False, which
        ''' tells an absent size apart from a real zero.
        ''' </summary>
        Private totalSizeFieldSpecified As Boolean
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property SourceSpecification() As ObjectReference
            Get
                Return Me.sourceSpecificationField
            End Get
            Set
                Me.sourceSpecificationField = value
                Me.RaisePropertyChanged("SourceSpecification")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property ElementSpecification() As ElementSpecificationType
            Get
                Return Me.elementSpecificationField
            End Get
            Set
                Me.elementSpecificationField = value
                Me.RaisePropertyChanged("ElementSpecification")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property Content() As ContentType
            Get
                Return Me.contentField
            End Get
            Set
                Me.contentField = value
                Me.RaisePropertyChanged("Content")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property continueFrom() As String
            Get
                Return Me.continueFromField
            End Get
            Set
                Me.continueFromField = value
                Me.RaisePropertyChanged("continueFrom")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property retrievalName() As String
            Get
                Return Me.retrievalNameField
            End Get
            Set
                Me.retrievalNameField = value
                Me.RaisePropertyChanged("retrievalName")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property totalSize() As ULong
            Get
                Return Me.totalSizeField
            End Get
            Set
                Me.totalSizeField = value
                Me.RaisePropertyChanged("totalSize")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property totalSizeSpecified() As Boolean
            Get
                Return Me.totalSizeFieldSpecified
            End Get
            Set
                Me.totalSizeFieldSpecified = value
                Me.RaisePropertyChanged("totalSizeSpecified")
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class GetContentRequest1
        
        '''<remarks/>
        <System.ServiceModel.MessageHeaderAttribute(Namespace:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
        Public Localization As Localization
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://www.filenet.com/ns/fnce/2006/11/ws/schema", Order:=0)>  _
        Public GetContentRequest As GetContentRequest
        
        ''' <summary>
        ''' Leaves both the header and the body as Nothing; set them before sending.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' IsWrapped:=False on the class means the body goes out as the bare GetContentRequest
        ''' element with no operation wrapper. Localization travels as a SOAP header in the schema
        ''' namespace, not in the body.
        ''' </summary>
        Public Sub New(ByVal Localization As Localization, ByVal GetContentRequest As GetContentRequest)
            MyBase.New
            Me.Localization = Localization
            Me.GetContentRequest = GetContentRequest
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Partial Public Class GetContentResponse
        
        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetContentResponse", Namespace:="http://www.filenet.com/ns/fnce/2006/11/ws/schema", Order:=0),  _
         System.Xml.Serialization.XmlArrayItemAttribute("ContentResponse", IsNullable:=false)>  _
        Public GetContentResponse1() As ContentResponseType
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' On the wire the body element is named GetContentResponse, from the MessageBodyMember
        ''' Name, not from this field's name. Each array item is written as a ContentResponse
        ''' element whose xsi:type selects ContentErrorResponse or ContentElementResponse.
        ''' </summary>
        Public Sub New(ByVal GetContentResponse1() As ContentResponseType)
            MyBase.New
            Me.GetContentResponse1 = GetContentResponse1
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Partial Public Class FNCEWS40PortTypeClient
        Inherits System.ServiceModel.ClientBase(Of FNCEWS40PortType)
        Implements FNCEWS40PortType
        
        ''' <summary>
        ''' Uses the configured endpoint whose contract matches the interface's ConfigurationName.
        ''' ClientBase throws if the configuration has none, or more than one, for that contract.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects a named endpoint element, for configurations that hold several endpoints for
        ''' this contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes the binding and behaviours from the named endpoint but sends to remoteAddress
        ''' instead of the configured address.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration file: the binding and the address come entirely from the caller.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetObjects(ByVal request As GetObjectsRequest) As GetObjectsResponse Implements FNCEWS40PortType.GetObjects
            ' ClientBase creates the Channel on first use, and every call on this instance shares
            ' it. After a communication error leaves the client Faulted, it must be aborted and
            ' replaced rather than reused.
            Return MyBase.Channel.GetObjects(request)
        End Function
        
        Public Function GetObjects(ByVal Localization As Localization, ByVal GetObjectsRequest1() As ObjectRequestType) As ObjectResponseType()
            Dim inValue As GetObjectsRequest = New GetObjectsRequest()
            inValue.Localization = Localization
            inValue.GetObjectsRequest1 = GetObjectsRequest1
            ' Casting Me to the interface routes the call through the message-level method above,
            ' so both overloads share one send path. The caller gets only the body array, and the
            ' reply message object is discarded.
            Dim retVal As GetObjectsResponse = CType(Me,FNCEWS40PortType).GetObjects(inValue)
            Return retVal.GetObjectsResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ExecuteChanges(ByVal request As ExecuteChangesRequest1) As ExecuteChangesResponse Implements FNCEWS40PortType.ExecuteChanges
            ' Like every message-level method here, this passes the wrapper straight to the
            ' channel, so where the header and body are placed follows the message contract
            ' attributes alone.
            Return MyBase.Channel.ExecuteChanges(request)
        End Function
        
        Public Function ExecuteChanges(ByVal Localization As Localization, ByVal ExecuteChangesRequest As ExecuteChangesRequest) As ChangeResponseType()
            Dim inValue As ExecuteChangesRequest1 = New ExecuteChangesRequest1()
            inValue.Localization = Localization
            inValue.ExecuteChangesRequest = ExecuteChangesRequest
            Dim retVal As ExecuteChangesResponse = CType(Me,FNCEWS40PortType).ExecuteChanges(inValue)
            Return retVal.ExecuteChangesResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ExecuteSearch(ByVal request As ExecuteSearchRequest) As ExecuteSearchResponse Implements FNCEWS40PortType.ExecuteSearch
            Return MyBase.Channel.ExecuteSearch(request)
        End Function
        
        ''' <summary>
        ''' Here the wrapper is ExecuteSearchRequest and the body is ExecuteSearchRequest1. The
        ''' reply body is a single ObjectSetType rather than an array.
        ''' </summary>
        Public Function ExecuteSearch(ByVal Localization As Localization, ByVal ExecuteSearchRequest1 As SearchRequestType) As ObjectSetType
            Dim inValue As ExecuteSearchRequest = New ExecuteSearchRequest()
            inValue.Localization = Localization
            inValue.ExecuteSearchRequest1 = ExecuteSearchRequest1
            Dim retVal As ExecuteSearchResponse = CType(Me,FNCEWS40PortType).ExecuteSearch(inValue)
            Return retVal.ExecuteSearchResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetSearchMetadata(ByVal request As GetSearchMetadataRequest1) As GetSearchMetadataResponse1 Implements FNCEWS40PortType.GetSearchMetadata
            Return MyBase.Channel.GetSearchMetadata(request)
        End Function
        
        ''' <summary>
        ''' Returns GetSearchMetadataResponse, the body, unwrapped from the
        ''' GetSearchMetadataResponse1 message.
        ''' </summary>
        Public Function GetSearchMetadata(ByVal Localization As Localization, ByVal GetSearchMetadataRequest As GetSearchMetadataRequest) As GetSearchMetadataResponse
            Dim inValue As GetSearchMetadataRequest1 = New GetSearchMetadataRequest1()
            inValue.Localization = Localization
            inValue.GetSearchMetadataRequest = GetSearchMetadataRequest
            Dim retVal As GetSearchMetadataResponse1 = CType(Me,FNCEWS40PortType).GetSearchMetadata(inValue)
            Return retVal.GetSearchMetadataResponse
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetContent(ByVal request As GetContentRequest1) As GetContentResponse Implements FNCEWS40PortType.GetContent
            ' An ErrorStack fault from GetContent surfaces here as a FaultException(Of
            ' FaultStackType), thrown out of this call and out of the overload that wraps it.
            Return MyBase.Channel.GetContent(request)
        End Function
        
        ''' <summary>
        ''' Callers should test each returned item with TypeOf, because the array can mix
        ''' ContentErrorResponse and ContentElementResponse entries and ContentResponseType itself
        ''' cannot be instantiated.
        ''' </summary>
        Public Function GetContent(ByVal Localization As Localization, ByVal GetContentRequest As GetContentRequest) As ContentResponseType()
            Dim inValue As GetContentRequest1 = New GetContentRequest1()
            inValue.Localization = Localization
            inValue.GetContentRequest = GetContentRequest
            Dim retVal As GetContentResponse = CType(Me,FNCEWS40PortType).GetContent(inValue)
            Return retVal.GetContentResponse1
        End Function
    End Class
    
    '''<remarks/>
    <Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
    Public Enum ChangeStateActionLifecycleAction
        
        '''<remarks/>
        Reset
        
        '''<remarks/>
        Promote
        
        '''<remarks/>
        Demote
        
        '''<remarks/>
        SetException
        
        '''<remarks/>
        ClearException
    End Enum
    
    '''<remarks/>
    <Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
    Public Enum CollectionType
        
        '''<remarks/>
        List
        
        '''<remarks/>
        [Enum]
    End Enum
    
    '''<remarks/>
    <Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
    Public Enum DependentObjectTypeDependentAction
        
        '''<remarks/>
        Update
        
        '''<remarks/>
        Move
        
        '''<remarks/>
        Insert
        
        '''<remarks/>
        Delete
    End Enum
    
    '''<remarks/>
    <Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
    Public Enum ErrorNameType
        
        '''<remarks/>
        SERVER_ERROR
        
        '''<remarks/>
        HEAP_FAILURE
        
        '''<remarks/>
        DEADLOCK_ERROR
        
        '''<remarks/>
        DATABASE_ERROR
        
        '''<remarks/>
        DATABASE_FULL
        
        '''<remarks/>
        TRANSACTION_TIMEOUT
        
        '''<remarks/>
        AUTHENTICATION_FAILURE
        
        '''<remarks/>
        NOT_SUPPORTED
        
        '''<remarks/>
        BAD_CLASSID
        
        '''<remarks/>
        BAD_PROPERTYID
        
        '''<remarks/>
        BAD_INDEX
        
        '''<remarks/>
        BAD_OBJECT
        
        '''<remarks/>
        INVALID_REQUEST
        
        '''<remarks/>
        REQUIRED_VALUE_ABSENT
        
        '''<remarks/>
        OBJECT_NOT_FOUND
        
        '''<remarks/>
        OBJECT_DELETED
        
        '''<remarks/>
        BAD_VALUE
        
        '''<remarks/>
        DATATYPE_MISMATCH
        
        '''<remarks/>
        ACCESS_DENIED
        
        '''<remarks/>
        CONSTRAINT_VIOLATED
        
        '''<remarks/>
        NOT_UNIQUE
        
        '''<remarks/>
        OBJECT_MODIFIED
        
        '''<remarks/>
        OBJECT_REFERENCED
        
        '''<remarks/>
        OBJECT_REFERENCES_OTHERS
        
        '''<remarks/>
        OBJECT_LOCKED
        
        '''<remarks/>
        OBJECT_NOT_LOCKED
        
        '''<remarks/>
        RESERVATION_EXISTS
    End Enum
    
    '''<remarks/>
    <Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
    Public Enum ListOfObjectListMode
        
        '''<remarks/>
        Update
        
        '''<remarks/>
        Replace
    End Enum
    
    '''<remarks/>
    <Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
    Public Enum MergedScopeMergeMode
        
        '''<remarks/>
        Union
        
        '''<remarks/>
        Intersection
    End Enum
    
    '''<remarks/>
    <Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
    Public Enum PrincipalSearchPrincipalSearchAttribute
        
        '''<remarks/>
        ShortName
        
        '''<remarks/>
        DisplayName
    End Enum
    
    '''<remarks/>
    <Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
    Public Enum PrincipalSearchPrincipalSearchType
        
        '''<remarks/>
        Custom
        
        '''<remarks/>
        PrefixMatch
        
        '''<remarks/>
        SuffixMatch
        
        '''<remarks/>
        Contains
        
        '''<remarks/>
        Exact
    End Enum
    
    '''<remarks/>
    <Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
    Public Enum PrincipalSearchPrincipalSort
        
        '''<remarks/>
        Ascending
        
        '''<remarks/>
        Descending
    End Enum
    
    '''<remarks/>
    <Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
    Public Enum RepositorySearchModeType
        
        '''<remarks/>
        Rows
        
        '''<remarks/>
        Objects
    End Enum
    
    '''<remarks/>
    <Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
    Public Enum ReservationType
        
        '''<remarks/>
        Collaborative
        
        '''<remarks/>
        Exclusive
    End Enum
    
    '''<remarks/>
    <Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
    Public Enum StringEncodingType
        
        '''<remarks/>
        H9
    End Enum
End Namespace
