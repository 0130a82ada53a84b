' Client side of a SOAP service with two operations: listing repositories and finding the
' repository names for a set of object ids. Each operation has a wrapped request message contract
' and a wrapped response message contract. RepositoryInquiryServicePortClient offers two ways to
' call each one. The interface method takes the request message and forwards it to the WCF
' channel. The convenience overload takes plain arguments, builds the request, calls the interface
' method and unwraps the return member.
Imports System.CodeDom.Compiler

Namespace RepositoryInquiry
''' <summary>
''' IsWrapped makes WCF place the body members inside a getRepositoryList element in the service
''' namespace; the member below is unqualified, so its element carries no namespace of its own.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(WrapperName:="getRepositoryList", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
Public Class getRepositoryListRequest
    
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
     System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public options As OperationOptions
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal options As OperationOptions)
        MyBase.New
        Me.options = options
    End Sub
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(WrapperName:="getRepositoryListResponse", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
Public Class getRepositoryListResponse
    
    ''' <summary>
    ''' Each Repository in the array becomes its own return element directly inside the wrapper, so
    ''' the array length equals the number of return elements received.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
     System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public [return]() As Repository
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal [return] As Repository())
        MyBase.New
        Me.[return] = [return]
    End Sub
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(WrapperName:="getRepositoryNameByObjectId", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
Public Class getRepositoryNameByObjectIdRequest
    
    ''' <summary>
    ''' Order places the objectIdList elements before options in the message body.
    ''' </summary>
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
     System.Xml.Serialization.XmlElementAttribute("objectIdList", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public objectIdList() As ObjectId
    
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=1),  _
     System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public options As OperationOptions
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal objectIdList() As ObjectId, ByVal options As OperationOptions)
        MyBase.New
        Me.objectIdList = objectIdList
        Me.options = options
    End Sub
End Class

''' <summary>
''' This message contract wraps the same ObjectIdentitySet that the
''' getRepositoryNameByObjectIdResponse XML type carries. The client returns this one, and the
''' suffix keeps the two class names apart.
''' </summary>
<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
 System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
 System.ServiceModel.MessageContractAttribute(WrapperName:="getRepositoryNameByObjectIdResponse", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
Public Class getRepositoryNameByObjectIdResponse1
    
    <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
     System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
    Public [return] As ObjectIdentitySet
    
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal [return] As ObjectIdentitySet)
        MyBase.New
        Me.[return] = [return]
    End Sub
End Class

<System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
Public Class RepositoryInquiryServicePortClient
    Inherits System.ServiceModel.ClientBase(Of RepositoryInquiry.RepositoryInquiryServicePort)
    Implements RepositoryInquiry.RepositoryInquiryServicePort
    
    ''' <summary>
    ''' With no arguments, WCF looks up the client endpoint for this contract in the application
    ''' configuration. The string constructors pick an endpoint element by name and can override its
    ''' address.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    Public Sub New(ByVal endpointConfigurationName As String)
        MyBase.New(endpointConfigurationName)
    End Sub
    
    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub
    
    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub
    
    ''' <summary>
    ''' Builds the client from a binding and an address given in code, so no endpoint configuration
    ''' is needed.
    ''' </summary>
    Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(binding, remoteAddress)
    End Sub
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function RepositoryInquiry_RepositoryInquiryServicePort_getRepositoryList(ByVal request As RepositoryInquiry.getRepositoryListRequest) As RepositoryInquiry.getRepositoryListResponse Implements RepositoryInquiry.RepositoryInquiryServicePort.getRepositoryList
        ' Sends the request over the channel that ClientBase creates and opens on first use;
        ' communication errors and service faults surface as exceptions from this call.
        Return MyBase.Channel.getRepositoryList(request)
    End Function
    
    Public Function getRepositoryList(ByVal options As OperationOptions) As Repository()
        Dim inValue As RepositoryInquiry.getRepositoryListRequest = New RepositoryInquiry.getRepositoryListRequest()
        inValue.options = options
        ' The cast routes the call through the interface method above, the member here that
        ' reaches the channel. This class's own getRepositoryList takes OperationOptions rather
        ' than the request, so calling it by name would not reach that method.
        Dim retVal As RepositoryInquiry.getRepositoryListResponse = CType(Me,RepositoryInquiry.RepositoryInquiryServicePort).getRepositoryList(inValue)
        Return retVal.[return]
    End Function
    
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Function getRepositoryNameByObjectId(ByVal request As RepositoryInquiry.getRepositoryNameByObjectIdRequest) As RepositoryInquiry.getRepositoryNameByObjectIdResponse1 Implements RepositoryInquiry.RepositoryInquiryServicePort.getRepositoryNameByObjectId
        Return MyBase.Channel.getRepositoryNameByObjectId(request)
    End Function
    
    Public Function getRepositoryNameByObjectId(ByVal objectIdList() As ObjectId, ByVal options As OperationOptions) As ObjectIdentitySet
        Dim inValue As RepositoryInquiry.getRepositoryNameByObjectIdRequest = New RepositoryInquiry.getRepositoryNameByObjectIdRequest()
        inValue.objectIdList = objectIdList
        inValue.options = options
        ' Here the interface method is also named getRepositoryNameByObjectId, and the cast
        ' selects the request-message overload. The result is the ObjectIdentitySet taken from the
        ' response's return member.
        Dim retVal As RepositoryInquiry.getRepositoryNameByObjectIdResponse1 = CType(Me,RepositoryInquiry.RepositoryInquiryServicePort).getRepositoryNameByObjectId(inValue)
        Return retVal.[return]
    End Function
End Class
End Namespace
