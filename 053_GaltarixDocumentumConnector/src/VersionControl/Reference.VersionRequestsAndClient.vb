' Defines the wire formats and the client for a version-control SOAP service. Message-contract
' classes wrap each operation's arguments and results, VersionInfo carries per-object version
' details through XmlSerializer, and VersionControlServicePortClient sends the requests. A caller
' passes plain arguments to a public client method, which packs them into a request object. That
' method calls the matching interface member through a cast of Me, the member forwards the request
' over the ClientBase channel, and the reply's return member is handed back. Calls share no state
' beyond the channel the client owns, so the client must be constructed with an endpoint before
' any operation is used.
Option Strict On
Option Explicit On


Namespace VersionControl
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="getCheckoutInfoResponse", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Partial Public Class getCheckoutInfoResponse
        
        ''' <summary>
        ''' With IsWrapped true, this member is serialized inside a getCheckoutInfoResponse wrapper
        ''' element, and Order 0 puts it first there. The unqualified form means the return element
        ''' carries no namespace of its own. The name is bracketed because Return is a VB keyword,
        ''' while the XmlElement name keeps the wire name as return. The array is read from repeated
        ''' return elements, one CheckoutInfo each, with no enclosing array element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://core.services.fs.documentum.emc.com/", Order:=0)>  _
        <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return]() As CheckoutInfo
        
        ''' <summary>
        ''' The serializer needs this parameterless constructor to create the object before it fills
        ''' return from the reply; until then return stays Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the caller's array reference without copying it, so later changes to that array
        ''' are visible through this message.
        ''' </summary>
        Public Sub New(ByVal [return]() As CheckoutInfo)
            MyBase.New
            Me.[return] = [return]
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Partial Public Class VersionInfo
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' The serializer reads and writes the public properties below, not these private fields;
        ''' the fields exist so that each setter can store a value and then raise PropertyChanged.
        ''' </summary>
        Private identityField As ObjectIdentity
        
        Private symbolicLabelsField() As String
        
        ''' <summary>
        ''' Defaults to False, so a reply that omits the isCurrent attribute yields an object that
        ''' reads as not current.
        ''' </summary>
        Private isCurrentField As Boolean
        
        Private versionField As String
        
        Private nextMajorVersionField As String
        
        Private nextMinorVersionField As String
        
        Private nextBranchVersionField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Identity() As ObjectIdentity
            Get
                Return Me.identityField
            End Get
            Set
                ' The value is stored before the event fires, so a handler that reads Identity
                ' sees the new value; the event fires even when the new value equals the old one.
                Me.identityField = value
                Me.RaisePropertyChanged("Identity")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("SymbolicLabels", Order:=1)>  _
        Public Property SymbolicLabels() As String()
            Get
                ' Repeated SymbolicLabels elements, with no enclosing array element, map to this
                ' array in document order, placed second after Identity by Order 1.
                Return Me.symbolicLabelsField
            End Get
            Set
                Me.symbolicLabelsField = value
                Me.RaisePropertyChanged("SymbolicLabels")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isCurrent() As Boolean
            Get
                Return Me.isCurrentField
            End Get
            Set
                Me.isCurrentField = value
                ' The string must match the property name exactly, including the lower-case i, or
                ' listeners that look the property up by name will not react.
                Me.RaisePropertyChanged("isCurrent")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property version() As String
            Get
                ' version and the three Next values after it are XML attributes rather than
                ' elements, so they carry no Order and their position among the element's
                ' attributes does not matter.
                Return Me.versionField
            End Get
            Set
                Me.versionField = value
                Me.RaisePropertyChanged("version")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property NextMajorVersion() As String
            Get
                ' These Next values are plain strings taken from the reply; nothing here computes
                ' them or checks them against version.
                Return Me.nextMajorVersionField
            End Get
            Set
                Me.nextMajorVersionField = value
                Me.RaisePropertyChanged("NextMajorVersion")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property NextMinorVersion() As String
            Get
                Return Me.nextMinorVersionField
            End Get
            Set
                Me.nextMinorVersionField = value
                Me.RaisePropertyChanged("NextMinorVersion")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property NextBranchVersion() As String
            Get
                Return Me.nextBranchVersionField
            End Get
            Set
                Me.nextBranchVersionField = value
                Me.RaisePropertyChanged("NextBranchVersion")
            End Set
        End Property
        
        ''' <summary>
        ''' VB gives this event an implicit backing field named PropertyChangedEvent, which
        ''' RaisePropertyChanged reads directly.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The delegate is copied to a local first. If another thread removes the last handler
            ' between the Nothing test and the call, the invocation still uses the list captured
            ' here and does not fail on Nothing.
            Dim propertyChangedHandler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChangedHandler) Is Nothing) Then
                ' Each handler receives this object as sender and the exact string from the
                ' setter. An exception thrown by a handler propagates out of the setter after the
                ' field has already changed.
                propertyChangedHandler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="getVersionInfo", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Partial Public Class getVersionInfoRequest
        
        ''' <summary>
        ''' Order 0 makes objectIdentitySet the first and only child of the getVersionInfo wrapper.
        ''' Its element name comes from the field name, because the XmlElement attribute gives none.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public objectIdentitySet As ObjectIdentitySet
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal objectIdentitySet As ObjectIdentitySet)
            MyBase.New
            Me.objectIdentitySet = objectIdentitySet
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="getVersionInfoResponse", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Partial Public Class getVersionInfoResponse
        
        ''' <summary>
        ''' Uses the same wrapping as the checkout-info reply: repeated unqualified return elements,
        ''' each deserialized into one VersionInfo.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return]() As VersionInfo
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal [return]() As VersionInfo)
            MyBase.New
            Me.[return] = [return]
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="deleteVersion", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Partial Public Class deleteVersionRequest
        
        ''' <summary>
        ''' The field name objectsToDelete becomes the element name, so renaming this field changes
        ''' the message on the wire.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public objectsToDelete As ObjectIdentitySet
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal objectsToDelete As ObjectIdentitySet)
            MyBase.New
            Me.objectsToDelete = objectsToDelete
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="deleteVersionResponse", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Partial Public Class deleteVersionResponse
        
        ''' <summary>
        ''' deleteVersionResponse declares no body members, so the reply is an empty wrapper element
        ''' that carries nothing back to the caller.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="deleteAllVersions", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Partial Public Class deleteAllVersionsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public objectIdentitySet As ObjectIdentitySet
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal objectIdentitySet As ObjectIdentitySet)
            MyBase.New
            Me.objectIdentitySet = objectIdentitySet
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="deleteAllVersionsResponse", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Partial Public Class deleteAllVersionsResponse
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Partial Public Class VersionControlServicePortClient
        Inherits System.ServiceModel.ClientBase(Of VersionControlServicePort)
        Implements VersionControlServicePort
        
        ''' <summary>
        ''' With no arguments, ClientBase takes the endpoint for this contract from the
        ''' application's configuration.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects a named endpoint element from configuration, which matters when several
        ''' endpoints share this contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Keeps the named configuration's binding and behaviors but replaces its address with
        ''' remoteAddress.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Uses no configuration at all; the caller must supply both the binding and the address.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function getCurrent(ByVal request As getCurrentRequest) As getCurrentResponse Implements VersionControlServicePort.getCurrent
            ' MyBase.Channel is the typed proxy that ClientBase supplies. The call blocks until
            ' the reply arrives, and because nothing here catches them, SOAP faults and
            ' communication errors reach the caller as exceptions.
            Return MyBase.Channel.getCurrent(request)
        End Function
        
        ''' <summary>
        ''' Packs forObjects and options into one getCurrentRequest, so the caller need not build
        ''' the message contract.
        ''' </summary>
        Public Function getCurrent(ByVal forObjects As ObjectIdentitySet, ByVal options As OperationOptions) As DataPackage
            Dim inValue As getCurrentRequest = New getCurrentRequest()
            inValue.forObjects = forObjects
            inValue.options = options
            ' Casting Me to VersionControlServicePort routes the call through the interface
            ' implementation above instead of back into this overload.
            Dim retVal As getCurrentResponse = CType(Me,VersionControlServicePort).getCurrent(inValue)
            ' If the reply holds no return element, the result is Nothing, and it is passed on
            ' without a check.
            Return retVal.[return]
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function checkin(ByVal request As checkinRequest) As checkinResponse Implements VersionControlServicePort.checkin
            Return MyBase.Channel.checkin(request)
        End Function
        
        ''' <summary>
        ''' The five arguments map one to one onto checkinRequest fields. Their wire order is set by
        ''' checkinRequest, not by the order of the assignments below.
        ''' </summary>
        Public Function checkin(ByVal dataPackage As DataPackage, ByVal versionStrategy As VersionStrategy, ByVal isRetainLock As Boolean, ByVal symbolicLabels() As String, ByVal options As OperationOptions) As DataPackage
            Dim inValue As checkinRequest = New checkinRequest()
            inValue.dataPackage = dataPackage
            inValue.versionStrategy = versionStrategy
            inValue.isRetainLock = isRetainLock
            inValue.symbolicLabels = symbolicLabels
            inValue.options = options
            Dim retVal As checkinResponse = CType(Me,VersionControlServicePort).checkin(inValue)
            Return retVal.[return]
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function checkout(ByVal request As checkoutRequest) As checkoutResponse Implements VersionControlServicePort.checkout
            Return MyBase.Channel.checkout(request)
        End Function
        
        Public Function checkout(ByVal objectIdentitySet As ObjectIdentitySet, ByVal options As OperationOptions) As DataPackage
            Dim inValue As checkoutRequest = New checkoutRequest()
            inValue.objectIdentitySet = objectIdentitySet
            inValue.options = options
            Dim retVal As checkoutResponse = CType(Me,VersionControlServicePort).checkout(inValue)
            Return retVal.[return]
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function VersionControl_VersionControlServicePort_cancelCheckout(ByVal request As cancelCheckoutRequest) As cancelCheckoutResponse Implements VersionControlServicePort.cancelCheckout
            ' The interface member cancelCheckout is implemented here under a different name, so
            ' the public cancelCheckout below reaches it only through the interface cast.
            Return MyBase.Channel.cancelCheckout(request)
        End Function
        
        ''' <summary>
        ''' Gives the caller no value back, because the response has no content; finishing without
        ''' an exception is the only sign of success.
        ''' </summary>
        Public Sub cancelCheckout(ByVal objectIdentitySet As ObjectIdentitySet)
            Dim inValue As cancelCheckoutRequest = New cancelCheckoutRequest()
            inValue.objectIdentitySet = objectIdentitySet
            Dim retVal As cancelCheckoutResponse = CType(Me,VersionControlServicePort).cancelCheckout(inValue)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function VersionControl_VersionControlServicePort_getCheckoutInfo(ByVal request As getCheckoutInfoRequest) As getCheckoutInfoResponse Implements VersionControlServicePort.getCheckoutInfo
            Return MyBase.Channel.getCheckoutInfo(request)
        End Function
        
        ''' <summary>
        ''' Returns the array exactly as deserialized, one entry per return element in the reply,
        ''' with Nothing passed through unchanged.
        ''' </summary>
        Public Function getCheckoutInfo(ByVal objectIdentitySet As ObjectIdentitySet) As CheckoutInfo()
            Dim inValue As getCheckoutInfoRequest = New getCheckoutInfoRequest()
            inValue.objectIdentitySet = objectIdentitySet
            Dim retVal As getCheckoutInfoResponse = CType(Me,VersionControlServicePort).getCheckoutInfo(inValue)
            Return retVal.[return]
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function VersionControl_VersionControlServicePort_getVersionInfo(ByVal request As getVersionInfoRequest) As getVersionInfoResponse Implements VersionControlServicePort.getVersionInfo
            Return MyBase.Channel.getVersionInfo(request)
        End Function
        
        ''' <summary>
        ''' Follows the same pattern as getCheckoutInfo and yields one VersionInfo per return
        ''' element in the reply.
        ''' </summary>
        Public Function getVersionInfo(ByVal objectIdentitySet As ObjectIdentitySet) As VersionInfo()
            Dim inValue As getVersionInfoRequest = New getVersionInfoRequest()
            inValue.objectIdentitySet = objectIdentitySet
            Dim retVal As getVersionInfoResponse = CType(Me,VersionControlServicePort).getVersionInfo(inValue)
            Return retVal.[return]
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function VersionControl_VersionControlServicePort_deleteVersion(ByVal request As deleteVersionRequest) As deleteVersionResponse Implements VersionControlServicePort.deleteVersion
            Return MyBase.Channel.deleteVersion(request)
        End Function
        
        ''' <summary>
        ''' deleteVersion and deleteAllVersions differ only in the request wrapper they build and
        ''' its field name: objectsToDelete here, objectIdentitySet for deleteAllVersions.
        ''' </summary>
        Public Sub deleteVersion(ByVal objectsToDelete As ObjectIdentitySet)
            Dim inValue As deleteVersionRequest = New deleteVersionRequest()
            inValue.objectsToDelete = objectsToDelete
            Dim retVal As deleteVersionResponse = CType(Me,VersionControlServicePort).deleteVersion(inValue)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function VersionControl_VersionControlServicePort_deleteAllVersions(ByVal request As deleteAllVersionsRequest) As deleteAllVersionsResponse Implements VersionControlServicePort.deleteAllVersions
            Return MyBase.Channel.deleteAllVersions(request)
        End Function
        
        Public Sub deleteAllVersions(ByVal objectIdentitySet As ObjectIdentitySet)
            Dim inValue As deleteAllVersionsRequest = New deleteAllVersionsRequest()
            inValue.objectIdentitySet = objectIdentitySet
            Dim retVal As deleteAllVersionsResponse = CType(Me,VersionControlServicePort).deleteAllVersions(inValue)
        End Sub
    End Class
End Namespace
