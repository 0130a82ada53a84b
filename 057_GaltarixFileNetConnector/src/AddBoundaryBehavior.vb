Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Description
Imports System.ServiceModel.Dispatcher
Imports System.Xml

''' <summary>
''' The client endpoint behaviour SetupWebService adds. Messages go as SOAP XML without MIME parts
''' (so there is no part boundary to set); its inspector writes the WS-Security user name token
''' from the endpoint's client credentials into each request, which the transport security
''' element did before Mono's WCF, lacking message security, required it to go.
''' </summary>
Public Class AddBoundaryBehavior
    Implements IEndpointBehavior

    ''' <summary>
    ''' The behaviour needs no binding parameters; ApplyClientBehavior is the only member that does
    ''' work.
    ''' </summary>
    Public Sub AddBindingParameters(ByVal endpoint As ServiceEndpoint, ByVal bindingParameters As BindingParameterCollection) Implements IEndpointBehavior.AddBindingParameters
    End Sub

    ''' <summary>
    ''' Looks up the endpoint's ClientCredentials behaviour when the client runtime is built. If the
    ''' endpoint has none, the inspector gets Nothing and sends every request without the header.
    ''' </summary>
    Public Sub ApplyClientBehavior(ByVal endpoint As ServiceEndpoint, ByVal clientRuntime As ClientRuntime) Implements IEndpointBehavior.ApplyClientBehavior
        clientRuntime.MessageInspectors.Add(New UserNameTokenInspector(endpoint.Behaviors.Find(Of ClientCredentials)()))
    End Sub

    ''' <summary>
    ''' Client-side only: a service endpoint using this behaviour gets no inspector.
    ''' </summary>
    Public Sub ApplyDispatchBehavior(ByVal endpoint As ServiceEndpoint, ByVal endpointDispatcher As EndpointDispatcher) Implements IEndpointBehavior.ApplyDispatchBehavior
    End Sub

    Public Sub Validate(ByVal endpoint As ServiceEndpoint) Implements IEndpointBehavior.Validate
    End Sub

    Private Class UserNameTokenInspector
        Implements IClientMessageInspector

        Private ReadOnly _credentials As ClientCredentials

        Public Sub New(ByVal credentials As ClientCredentials)
            _credentials = credentials
        End Sub

        ''' <summary>
        ''' Runs before each outgoing request. The header is added only when credentials were found
        ''' and a user name is set, and Nothing is returned as the correlation state that
        ''' AfterReceiveReply then receives.
        ''' </summary>
        Public Function BeforeSendRequest(ByRef request As Message, ByVal channel As IClientChannel) As Object Implements IClientMessageInspector.BeforeSendRequest
            If _credentials IsNot Nothing AndAlso _credentials.UserName.UserName IsNot Nothing Then
                request.Headers.Add(New UserNameTokenHeader(_credentials.UserName.UserName, _credentials.UserName.Password))
            End If
            Return Nothing
        End Function

        Public Sub AfterReceiveReply(ByRef reply As Message, ByVal correlationState As Object) Implements IClientMessageInspector.AfterReceiveReply
        End Sub
    End Class

    ''' <summary>
    ''' Named Security in the WS-Security namespace. WCF writes that outer element from Name and
    ''' Namespace, and OnWriteHeaderContents puts one UsernameToken inside it.
    ''' </summary>
    Private Class UserNameTokenHeader
        Inherits MessageHeader

        ''' <summary>
        ''' Used for the header and for each child element, so Security, UsernameToken, Username and
        ''' Password all share one namespace.
        ''' </summary>
        Private Const WsseNamespace As String = "http://docs.oasis-open.org/wss/2004/01/oasis-200401-wss-wssecurity-secext-1.0.xsd"
        Private ReadOnly _userName As String
        Private ReadOnly _password As String

        Public Sub New(ByVal userName As String, ByVal password As String)
            _userName = userName
            _password = password
        End Sub

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Security"
            End Get
        End Property

        Public Overrides ReadOnly Property [Namespace] As String
            Get
                Return WsseNamespace
            End Get
        End Property

        ''' <summary>
        ''' Writes only the inner content; MessageHeader opens and closes the surrounding Security
        ''' element itself. The result is Security containing UsernameToken, which holds Username
        ''' and Password with the texts as given.
        ''' </summary>
        Protected Overrides Sub OnWriteHeaderContents(ByVal writer As XmlDictionaryWriter, ByVal messageVersion As MessageVersion)
            writer.WriteStartElement("UsernameToken", WsseNamespace)
            writer.WriteElementString("Username", WsseNamespace, _userName)
            writer.WriteElementString("Password", WsseNamespace, _password)
            writer.WriteEndElement()
        End Sub
    End Class
End Class
