' Defines the wrapped SOAP request and response messages for four virtual-document operations
' (update, retrieve, createSnapshot, removeSnapshot), plus a WCF client that sends them. Each
' request class is a message contract whose public fields become ordered child elements inside a
' wrapper element named after the operation. Each response class unwraps the reply and carries one
' returned DataObject, except the snapshot-removal reply, which has no body. The client offers two
' overloads per operation. One takes and returns the message objects and goes straight to the
' channel. The other builds the request from loose arguments, calls the first through the service
' interface and returns only the unwrapped result.
Imports System.ServiceModel
Imports System.Xml.Serialization


Namespace VirtualDocument
    
    ''' <summary>
    ''' Message contract for update. Because IsWrapped is true, the three fields are written inside
    ''' one wrapper element whose local name and namespace come from WrapperName and
    ''' WrapperNamespace, so changing either value changes the XML the service receives.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="update", WrapperNamespace:="http://vdm.core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Public Class updateRequest
        
        ''' <summary>
        ''' Order values 0, 1 and 2 fix the sequence of child elements inside the wrapper as parent,
        ''' children, options; a service that validates against its schema would reject a
        ''' reordering. The Unqualified form writes these child element names without a namespace.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://vdm.core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public parent As DataObject
        
        ''' <summary>
        ''' XmlElement on an array writes each VdmChildrenActionInfo as its own sibling element
        ''' named children, with no enclosing list element, so a Nothing array and an empty array
        ''' both produce no children elements at all.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://vdm.core.services.fs.documentum.emc.com/", Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute("children", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public children() As VdmChildrenActionInfo
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://vdm.core.services.fs.documentum.emc.com/", Order:=2),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public options As OperationOptions
        
        ''' <summary>
        ''' A parameterless constructor is required so the serializer can create an empty instance
        ''' and then fill its fields from an incoming message.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies the three arguments without checking them, so a Nothing parent or options is
        ''' simply left out of the serialized message rather than raising an error here.
        ''' </summary>
        Public Sub New(ByVal parent As DataObject, ByVal children() As VdmChildrenActionInfo, ByVal options As OperationOptions)
            MyBase.New
            Me.parent = parent
            Me.children = children
            Me.options = options
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply to update, read from a wrapper element named updateResponse; its single body member
    ''' holds the DataObject the service sends back.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="updateResponse", WrapperNamespace:="http://vdm.core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Public Class updateResponse1
        
        ''' <summary>
        ''' The brackets let the keyword return serve as the field name, which is also the element
        ''' name read from the reply; if the reply has no such element, the field stays Nothing.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://vdm.core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return] As DataObject
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal [return] As DataObject)
            MyBase.New
            Me.[return] = [return]
        End Sub
    End Class
    
    ''' <summary>
    ''' Request for retrieve. Unlike update, the parent is identified by an ObjectIdentity rather
    ''' than sent as a full DataObject, and there is no children list.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="retrieve", WrapperNamespace:="http://vdm.core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Public Class retrieveRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://vdm.core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public parent As ObjectIdentity
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://vdm.core.services.fs.documentum.emc.com/", Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public options As OperationOptions
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal parent As ObjectIdentity, ByVal options As OperationOptions)
            MyBase.New
            Me.parent = parent
            Me.options = options
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply to retrieve, unwrapped from retrieveResponse; the retrieved object arrives in the
    ''' return element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="retrieveResponse", WrapperNamespace:="http://vdm.core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Public Class retrieveResponse1
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://vdm.core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return] As DataObject
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal [return] As DataObject)
            MyBase.New
            Me.[return] = [return]
        End Sub
    End Class
    
    ''' <summary>
    ''' Request for createSnapshot, pairing the parent's identity with an associate DataObject; the
    ''' elements go out in the order parent, associate, options.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="createSnapshot", WrapperNamespace:="http://vdm.core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Public Class createSnapshotRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://vdm.core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public parent As ObjectIdentity
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://vdm.core.services.fs.documentum.emc.com/", Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public associate As DataObject
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://vdm.core.services.fs.documentum.emc.com/", Order:=2),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public options As OperationOptions
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal parent As ObjectIdentity, ByVal associate As DataObject, ByVal options As OperationOptions)
            MyBase.New
            Me.parent = parent
            Me.associate = associate
            Me.options = options
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply to createSnapshot, carrying the DataObject returned by the service in its return
    ''' element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="createSnapshotResponse", WrapperNamespace:="http://vdm.core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Public Class createSnapshotResponse1
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://vdm.core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return] As DataObject
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal [return] As DataObject)
            MyBase.New
            Me.[return] = [return]
        End Sub
    End Class
    
    ''' <summary>
    ''' Request for removeSnapshot. Only the associate is identified, by ObjectIdentity, followed by
    ''' the options.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="removeSnapshot", WrapperNamespace:="http://vdm.core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Public Class removeSnapshotRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://vdm.core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public associate As ObjectIdentity
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://vdm.core.services.fs.documentum.emc.com/", Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public options As OperationOptions
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal associate As ObjectIdentity, ByVal options As OperationOptions)
            MyBase.New
            Me.associate = associate
            Me.options = options
        End Sub
    End Class
    
    ''' <summary>
    ''' The removeSnapshot reply declares no body members, so the wrapper element brings nothing
    ''' back and the caller receives no value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="removeSnapshotResponse", WrapperNamespace:="http://vdm.core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Public Class removeSnapshotResponse1
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    ''' <summary>
    ''' WCF client for the VirtualDocumentServicePort contract. ClientBase supplies the channel, its
    ''' lifetime and the endpoint setup, while this class only maps each operation onto that
    ''' channel. ClientBase implements IDisposable, so the owner of an instance is responsible for
    ''' closing it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class VirtualDocumentServicePortClient
        Inherits System.ServiceModel.ClientBase(Of Galtarix.Documentum.Connector.VirtualDocument.VirtualDocumentServicePort)
        Implements Galtarix.Documentum.Connector.VirtualDocument.VirtualDocumentServicePort
        
        ''' <summary>
        ''' Uses the endpoint configured for this contract in the application configuration;
        ''' ClientBase throws if it finds no matching endpoint or more than one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects a named endpoint element from the configuration.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Same as the named-endpoint constructor, except that the configured address is replaced
        ''' by the given URI string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client entirely in code from an explicit binding and address, without reading
        ''' configuration.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' This message-level overload is the interface implementation. It passes the request
        ''' unchanged to the channel, so service faults and communication failures surface here as
        ''' exceptions.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function update(ByVal request As Galtarix.Documentum.Connector.VirtualDocument.updateRequest) As Galtarix.Documentum.Connector.VirtualDocument.updateResponse1 Implements Galtarix.Documentum.Connector.VirtualDocument.VirtualDocumentServicePort.update
            Return MyBase.Channel.update(request)
        End Function
        
        ''' <summary>
        ''' Convenience overload that packs its three arguments into an updateRequest, sends it
        ''' through the interface implementation and returns only the reply's DataObject. For
        ''' example, with two entries in children, the message holds parent, two children elements
        ''' and options, in that order.
        ''' </summary>
        Public Function update(ByVal parent As Galtarix.Documentum.Connector.VirtualDocument.DataObject, ByVal children() As Galtarix.Documentum.Connector.VirtualDocument.VdmChildrenActionInfo, ByVal options As Galtarix.Documentum.Connector.VirtualDocument.OperationOptions) As Galtarix.Documentum.Connector.VirtualDocument.DataObject
            Dim inValue As Galtarix.Documentum.Connector.VirtualDocument.updateRequest = New Galtarix.Documentum.Connector.VirtualDocument.updateRequest()
            inValue.parent = parent
            inValue.children = children
            inValue.options = options
            ' Casting Me to the interface dispatches to the Implements-bound overload, which is
            ' the route every convenience method here takes to reach the channel.
            Dim retVal As Galtarix.Documentum.Connector.VirtualDocument.updateResponse1 = CType(Me,Galtarix.Documentum.Connector.VirtualDocument.VirtualDocumentServicePort).update(inValue)
            Return retVal.[return]
        End Function
        
        ''' <summary>
        ''' Interface implementation for retrieve; it forwards the message object to the channel and
        ''' returns the raw reply.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function retrieve(ByVal request As Galtarix.Documentum.Connector.VirtualDocument.retrieveRequest) As Galtarix.Documentum.Connector.VirtualDocument.retrieveResponse1 Implements Galtarix.Documentum.Connector.VirtualDocument.VirtualDocumentServicePort.retrieve
            Return MyBase.Channel.retrieve(request)
        End Function
        
        ''' <summary>
        ''' Wraps parent and options in a retrieveRequest, sends it, and returns the DataObject from
        ''' the reply's return element, which is Nothing if the reply omitted it.
        ''' </summary>
        Public Function retrieve(ByVal parent As Galtarix.Documentum.Connector.VirtualDocument.ObjectIdentity, ByVal options As Galtarix.Documentum.Connector.VirtualDocument.OperationOptions) As Galtarix.Documentum.Connector.VirtualDocument.DataObject
            Dim inValue As Galtarix.Documentum.Connector.VirtualDocument.retrieveRequest = New Galtarix.Documentum.Connector.VirtualDocument.retrieveRequest()
            inValue.parent = parent
            inValue.options = options
            Dim retVal As Galtarix.Documentum.Connector.VirtualDocument.retrieveResponse1 = CType(Me,Galtarix.Documentum.Connector.VirtualDocument.VirtualDocumentServicePort).retrieve(inValue)
            Return retVal.[return]
        End Function
        
        ''' <summary>
        ''' Interface implementation for createSnapshot; it passes the request straight to the
        ''' channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function createSnapshot(ByVal request As Galtarix.Documentum.Connector.VirtualDocument.createSnapshotRequest) As Galtarix.Documentum.Connector.VirtualDocument.createSnapshotResponse1 Implements Galtarix.Documentum.Connector.VirtualDocument.VirtualDocumentServicePort.createSnapshot
            Return MyBase.Channel.createSnapshot(request)
        End Function
        
        ''' <summary>
        ''' Packs parent, associate and options into a createSnapshotRequest, sends it through the
        ''' interface, and returns the DataObject the service sends back.
        ''' </summary>
        Public Function createSnapshot(ByVal parent As Galtarix.Documentum.Connector.VirtualDocument.ObjectIdentity, ByVal associate As Galtarix.Documentum.Connector.VirtualDocument.DataObject, ByVal options As Galtarix.Documentum.Connector.VirtualDocument.OperationOptions) As Galtarix.Documentum.Connector.VirtualDocument.DataObject
            Dim inValue As Galtarix.Documentum.Connector.VirtualDocument.createSnapshotRequest = New Galtarix.Documentum.Connector.VirtualDocument.createSnapshotRequest()
            inValue.parent = parent
            inValue.associate = associate
            inValue.options = options
            Dim retVal As Galtarix.Documentum.Connector.VirtualDocument.createSnapshotResponse1 = CType(Me,Galtarix.Documentum.Connector.VirtualDocument.VirtualDocumentServicePort).createSnapshot(inValue)
            Return retVal.[return]
        End Function
        
        ''' <summary>
        ''' Interface implementation for removeSnapshot; it returns the body-less reply object from
        ''' the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function removeSnapshot(ByVal request As Galtarix.Documentum.Connector.VirtualDocument.removeSnapshotRequest) As Galtarix.Documentum.Connector.VirtualDocument.removeSnapshotResponse1 Implements Galtarix.Documentum.Connector.VirtualDocument.VirtualDocumentServicePort.removeSnapshot
            Return MyBase.Channel.removeSnapshot(request)
        End Function
        
        ''' <summary>
        ''' Sends a removeSnapshot request built from the arguments. The reply has no body, so this
        ''' is a Sub and it completes once the call returns without throwing.
        ''' </summary>
        Public Sub removeSnapshot(ByVal associate As Galtarix.Documentum.Connector.VirtualDocument.ObjectIdentity, ByVal options As Galtarix.Documentum.Connector.VirtualDocument.OperationOptions)
            Dim inValue As Galtarix.Documentum.Connector.VirtualDocument.removeSnapshotRequest = New Galtarix.Documentum.Connector.VirtualDocument.removeSnapshotRequest()
            inValue.associate = associate
            inValue.options = options
            Dim retVal As Galtarix.Documentum.Connector.VirtualDocument.removeSnapshotResponse1 = CType(Me,Galtarix.Documentum.Connector.VirtualDocument.VirtualDocumentServicePort).removeSnapshot(inValue)
        End Sub
    End Class
End Namespace
