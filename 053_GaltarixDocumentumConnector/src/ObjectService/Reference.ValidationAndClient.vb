' Defines the request and response message shapes, the XML data types and the client for the
' object service operations. Each request class holds its arguments as body members whose Order
' values fix their sequence inside a named wrapper element, and each response class holds one
' [return] member. ObjectServicePortClient gives every operation two entry points: one hands a
' prepared request object straight to the WCF channel, and a convenience overload builds that
' request from plain arguments, sends it through the first, and returns only the unwrapped
' [return] value. The data classes raise PropertyChanged from every setter so that bound listeners
' can follow edits.
Namespace ObjectService

    ''' <summary>
    ''' Response message for update; IsWrapped places the single body member inside an
    ''' updateResponse element in the core services namespace instead of making it the body root.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="updateResponse", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class updateResponse
        
        ''' <summary>
        ''' Brackets only escape the VB keyword Return; the element on the wire is still named
        ''' return, and the Unqualified form writes it without a namespace of its own.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return] As DataPackage
        
        ''' <summary>
        ''' Leaves [return] as Nothing; the other constructor fills it in one step.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal [return] As DataPackage)
            MyBase.New
            ' Stores the given reference as is, so later changes to that DataPackage object show
            ' through this response.
            Me.[return] = [return]
        End Sub
    End Class
    
    ''' <summary>
    ''' Result set of the validate operation, serialized by XmlSerializer in the datamodel
    ''' namespace: a list of ValidationInfo entries plus an isInternal attribute.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ValidationInfoSet
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Stays Nothing until set; the getter hands out this same array, so replacing its elements
        ''' in place raises no PropertyChanged.
        ''' </summary>
        Private validationInfosField() As ValidationInfo
        
        Private isInternalField As Boolean
        
        ''' <summary>
        ''' Because a name is given and no array wrapper is declared, each entry is written as a
        ''' repeated ValidationInfos element directly under the set, with no enclosing list element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ValidationInfos", Order:=0)>  _
        Public Property ValidationInfos() As ValidationInfo()
            Get
                Return Me.validationInfosField
            End Get
            Set
                Me.validationInfosField = value
                ' Raised after the store and even when the new value equals the old one; the
                ' string must match the property name exactly, or listeners that filter by name
                ' miss the change.
                Me.RaisePropertyChanged("ValidationInfos")
            End Set
        End Property
        
        ''' <summary>
        ''' Written as an XML attribute; when the attribute is absent on reading, the field keeps
        ''' the Boolean default False.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isInternal() As Boolean
            Get
                Return Me.isInternalField
            End Get
            Set
                Me.isInternalField = value
                Me.RaisePropertyChanged("isInternal")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached, so the setters run without error on
        ''' instances that nobody listens to.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Validation outcome for one object: the DataObject that was checked, then its issues, with
    ''' isValid carried as an attribute.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ValidationInfo
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private dataObjectField As DataObject
        
        ''' <summary>
        ''' Written after DataObject because of Order 1, as one ValidationIssues element per entry;
        ''' Nothing writes no such elements.
        ''' </summary>
        Private validationIssuesField() As ValidationIssue
        
        Private isValidField As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property DataObject() As DataObject
            Get
                Return Me.dataObjectField
            End Get
            Set
                Me.dataObjectField = value
                Me.RaisePropertyChanged("DataObject")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("ValidationIssues", Order:=1)>  _
        Public Property ValidationIssues() As ValidationIssue()
            Get
                Return Me.validationIssuesField
            End Get
            Set
                Me.validationIssuesField = value
                Me.RaisePropertyChanged("ValidationIssues")
            End Set
        End Property
        
        ''' <summary>
        ''' Read from its own attribute; nothing in this class derives it from ValidationIssues, so
        ''' an entry can report isValid False with no issues listed, or the reverse.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isValid() As Boolean
            Get
                Return Me.isValidField
            End Get
            Set
                Me.isValidField = value
                Me.RaisePropertyChanged("isValid")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' One reported problem: type, propertyName and messageId are written as attributes and Value
    ''' becomes the element's text, so a single issue is one element with up to three attributes and
    ''' text content.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ValidationIssue
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Written as the enum member's XML name in the type attribute, not as its number.
        ''' </summary>
        Private typeField As ValidationIssueType
        
        Private propertyNameField As String
        
        Private messageIdField As String
        
        Private valueField As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property type() As ValidationIssueType
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
                Me.RaisePropertyChanged("type")
            End Set
        End Property
        
        ''' <summary>
        ''' Serialized as the propertyName attribute; a Nothing value omits the attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property propertyName() As String
            Get
                Return Me.propertyNameField
            End Get
            Set
                Me.propertyNameField = value
                Me.RaisePropertyChanged("propertyName")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property messageId() As String
            Get
                Return Me.messageIdField
            End Get
            Set
                Me.messageIdField = value
                Me.RaisePropertyChanged("messageId")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlText puts this string inside the ValidationIssue element as its text rather than as a
        ''' child element or attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlTextAttribute()>  _
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                ' Inside this setter, value is the implicit setter argument, not the Value
                ' property, even though VB ignores case.
                Me.valueField = value
                Me.RaisePropertyChanged("Value")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Passes the property name string given by each setter unchanged to every attached
        ''' handler.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Request for validate: carries only the DataPackage to check, inside a validate wrapper
    ''' element; unlike update it takes no OperationOptions.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="validate", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class validateRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public dataPackage As DataPackage
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal dataPackage As DataPackage)
            MyBase.New
            Me.dataPackage = dataPackage
        End Sub
    End Class
    
    ''' <summary>
    ''' Response for validate; its single [return] member holds the ValidationInfoSet the service
    ''' produced.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="validateResponse", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class validateResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return] As ValidationInfoSet
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal [return] As ValidationInfoSet)
            MyBase.New
            Me.[return] = [return]
        End Sub
    End Class
    
    ''' <summary>
    ''' Request for createPath: objectPath is written before repositoryName because of Order 0 and
    ''' 1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="createPath", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class createPathRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public objectPath As ObjectPath
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public repositoryName As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Assigns both members so the request is complete in one step; either may be Nothing, in
        ''' which case that element is omitted.
        ''' </summary>
        Public Sub New(ByVal objectPath As ObjectPath, ByVal repositoryName As String)
            MyBase.New
            Me.objectPath = objectPath
            Me.repositoryName = repositoryName
        End Sub
    End Class
    
    ''' <summary>
    ''' Response for createPath, holding the ObjectIdentity the service reports for the created
    ''' path.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="createPathResponse", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class createPathResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return] As ObjectIdentity
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal [return] As ObjectIdentity)
            MyBase.New
            Me.[return] = [return]
        End Sub
    End Class
    
    ''' <summary>
    ''' Request for move with five body members written in Order 0 to 4: fromObjects,
    ''' sourceLocation, targetLocation, modifyObjects, options.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="move", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class moveRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public fromObjects As ObjectIdentitySet
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public sourceLocation As ObjectLocation
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=2),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public targetLocation As ObjectLocation
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=3),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public modifyObjects As DataPackage
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=4),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public options As OperationOptions
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Parameters map one to one onto the members; the Order attributes, not this parameter
        ''' list, fix the sequence on the wire.
        ''' </summary>
        Public Sub New(ByVal fromObjects As ObjectIdentitySet, ByVal sourceLocation As ObjectLocation, ByVal targetLocation As ObjectLocation, ByVal modifyObjects As DataPackage, ByVal options As OperationOptions)
            MyBase.New
            Me.fromObjects = fromObjects
            Me.sourceLocation = sourceLocation
            Me.targetLocation = targetLocation
            Me.modifyObjects = modifyObjects
            Me.options = options
        End Sub
    End Class
    
    ''' <summary>
    ''' Response for move; [return] is the DataPackage the service sends back after the move.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="moveResponse", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class moveResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return] As DataPackage
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal [return] As DataPackage)
            MyBase.New
            Me.[return] = [return]
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs one object's identity with its content entries; Identity is written first, then one
    ''' Contents element per Content item.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ObjectContentSet
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private identityField As ObjectIdentity
        
        ''' <summary>
        ''' Nothing writes no Contents elements; the getter returns this array itself, not a copy.
        ''' </summary>
        Private contentsField() As Content
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Identity() As ObjectIdentity
            Get
                Return Me.identityField
            End Get
            Set
                Me.identityField = value
                Me.RaisePropertyChanged("Identity")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("Contents", Order:=1)>  _
        Public Property Contents() As Content()
            Get
                Return Me.contentsField
            End Get
            Set
                Me.contentsField = value
                Me.RaisePropertyChanged("Contents")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Request for getObjectContentUrls, carrying only the set of object identities to look up.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="getObjectContentUrls", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class getObjectContentUrlsRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public forObjects As ObjectIdentitySet
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal forObjects As ObjectIdentitySet)
            MyBase.New
            Me.forObjects = forObjects
        End Sub
    End Class
    
    ''' <summary>
    ''' Response for getObjectContentUrls; unlike the other responses, [return] here is an array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="getObjectContentUrlsResponse", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class getObjectContentUrlsResponse
        
        ''' <summary>
        ''' For an array member the explicit name return makes each ObjectContentSet a separate
        ''' return element under the wrapper, with no enclosing list element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return]() As ObjectContentSet
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal [return]() As ObjectContentSet)
            MyBase.New
            Me.[return] = [return]
        End Sub
    End Class
    
    ''' <summary>
    ''' WCF client for the object service; each operation is reachable either as the interface
    ''' method that takes a request object or as a convenience overload that takes the request's
    ''' fields as arguments.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class ObjectServicePortClient
        Inherits System.ServiceModel.ClientBase(Of ObjectServicePort)
        Implements ObjectServicePort
        
        ''' <summary>
        ''' Uses the one endpoint for ObjectServicePort found in configuration; ClientBase fails
        ''' when there is none or more than one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects the configured endpoint by its name, for when configuration holds several.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Uses the named endpoint's binding and settings but sends to the given address instead of
        ''' the configured one.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client from code alone, needing no endpoint configuration.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Interface form: forwards the caller's request object unchanged and returns the full
        ''' response object.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function [get](ByVal request As getRequest) As getResponse Implements ObjectServicePort.[get]
            ' Channel is created on first use; faults and communication errors from the call
            ' propagate to the caller as exceptions.
            Return MyBase.Channel.[get](request)
        End Function
        
        ''' <summary>
        ''' Convenience form: wraps the two arguments in a new getRequest and returns only the
        ''' DataPackage from the response.
        ''' </summary>
        Public Function [get](ByVal forObjects As ObjectIdentitySet, ByVal options As OperationOptions) As DataPackage
            Dim inValue As getRequest = New getRequest()
            inValue.forObjects = forObjects
            inValue.options = options
            ' Calling through the interface reaches the Implements method above whatever its
            ' public name, so both forms share one send path.
            Dim retVal As getResponse = CType(Me,ObjectServicePort).[get](inValue)
            ' Nothing when the response carried no return element.
            Return retVal.[return]
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function copy(ByVal request As copyRequest) As copyResponse Implements ObjectServicePort.copy
            Return MyBase.Channel.copy(request)
        End Function
        
        ''' <summary>
        ''' Same pattern as get: copies the four arguments into a copyRequest and unwraps the
        ''' DataPackage result.
        ''' </summary>
        Public Function copy(ByVal fromObjects As ObjectIdentitySet, ByVal targetLocation As ObjectLocation, ByVal modifyObjects As DataPackage, ByVal options As OperationOptions) As DataPackage
            Dim inValue As copyRequest = New copyRequest()
            inValue.fromObjects = fromObjects
            inValue.targetLocation = targetLocation
            inValue.modifyObjects = modifyObjects
            inValue.options = options
            Dim retVal As copyResponse = CType(Me,ObjectServicePort).copy(inValue)
            Return retVal.[return]
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function delete(ByVal request As deleteRequest) As deleteResponse Implements ObjectServicePort.delete
            Return MyBase.Channel.delete(request)
        End Function
        
        ''' <summary>
        ''' Returns no value to the caller; a failed delete shows up only as an exception from the
        ''' call below.
        ''' </summary>
        Public Sub delete(ByVal objectsToDelete As ObjectIdentitySet, ByVal options As OperationOptions)
            Dim inValue As deleteRequest = New deleteRequest()
            inValue.objectsToDelete = objectsToDelete
            inValue.options = options
            Dim retVal As deleteResponse = CType(Me,ObjectServicePort).delete(inValue)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function create(ByVal request As createRequest) As createResponse Implements ObjectServicePort.create
            Return MyBase.Channel.create(request)
        End Function
        
        ''' <summary>
        ''' Builds a createRequest from the package and options and returns the DataPackage the
        ''' service answers with.
        ''' </summary>
        Public Function create(ByVal dataPackage As DataPackage, ByVal options As OperationOptions) As DataPackage
            Dim inValue As createRequest = New createRequest()
            inValue.dataPackage = dataPackage
            inValue.options = options
            Dim retVal As createResponse = CType(Me,ObjectServicePort).create(inValue)
            Return retVal.[return]
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function update(ByVal request As updateRequest) As updateResponse Implements ObjectServicePort.update
            Return MyBase.Channel.update(request)
        End Function
        
        ''' <summary>
        ''' Builds an updateRequest; the result is the DataPackage from the response, not the
        ''' package that was passed in.
        ''' </summary>
        Public Function update(ByVal dataPackage As DataPackage, ByVal options As OperationOptions) As DataPackage
            Dim inValue As updateRequest = New updateRequest()
            inValue.dataPackage = dataPackage
            inValue.options = options
            Dim retVal As updateResponse = CType(Me,ObjectServicePort).update(inValue)
            Return retVal.[return]
        End Function
        
        ''' <summary>
        ''' The interface's validate is implemented under this longer name, so it is reached through
        ''' ObjectServicePort or by this name, while validate below is the plain overload.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ObjectService_ObjectServicePort_validate(ByVal request As validateRequest) As validateResponse Implements ObjectServicePort.validate
            Return MyBase.Channel.validate(request)
        End Function
        
        ''' <summary>
        ''' Wraps the package in a validateRequest and returns the ValidationInfoSet, whose entries
        ''' report per object whether it passed.
        ''' </summary>
        Public Function validate(ByVal dataPackage As DataPackage) As ValidationInfoSet
            Dim inValue As validateRequest = New validateRequest()
            inValue.dataPackage = dataPackage
            ' The cast routes through ObjectService_ObjectServicePort_validate, since that method
            ' is what implements ObjectServicePort.validate.
            Dim retVal As validateResponse = CType(Me,ObjectServicePort).validate(inValue)
            Return retVal.[return]
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function createPath(ByVal request As createPathRequest) As createPathResponse Implements ObjectServicePort.createPath
            Return MyBase.Channel.createPath(request)
        End Function
        
        ''' <summary>
        ''' Sends the path and repository name and returns the ObjectIdentity from the response.
        ''' </summary>
        Public Function createPath(ByVal objectPath As ObjectPath, ByVal repositoryName As String) As ObjectIdentity
            Dim inValue As createPathRequest = New createPathRequest()
            inValue.objectPath = objectPath
            inValue.repositoryName = repositoryName
            Dim retVal As createPathResponse = CType(Me,ObjectServicePort).createPath(inValue)
            Return retVal.[return]
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function move(ByVal request As moveRequest) As moveResponse Implements ObjectServicePort.move
            Return MyBase.Channel.move(request)
        End Function
        
        ''' <summary>
        ''' Copies all five arguments into a moveRequest; the result is the DataPackage from
        ''' moveResponse.
        ''' </summary>
        Public Function move(ByVal fromObjects As ObjectIdentitySet, ByVal sourceLocation As ObjectLocation, ByVal targetLocation As ObjectLocation, ByVal modifyObjects As DataPackage, ByVal options As OperationOptions) As DataPackage
            Dim inValue As moveRequest = New moveRequest()
            inValue.fromObjects = fromObjects
            inValue.sourceLocation = sourceLocation
            inValue.targetLocation = targetLocation
            inValue.modifyObjects = modifyObjects
            inValue.options = options
            Dim retVal As moveResponse = CType(Me,ObjectServicePort).move(inValue)
            Return retVal.[return]
        End Function
        
        ''' <summary>
        ''' Like validate, the interface method is implemented under a longer name and reached
        ''' through the cast in the overload below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ObjectService_ObjectServicePort_getObjectContentUrls(ByVal request As getObjectContentUrlsRequest) As getObjectContentUrlsResponse Implements ObjectServicePort.getObjectContentUrls
            Return MyBase.Channel.getObjectContentUrls(request)
        End Function
        
        ''' <summary>
        ''' Returns the response's array as is: one ObjectContentSet per return element sent, or
        ''' Nothing if none were sent.
        ''' </summary>
        Public Function getObjectContentUrls(ByVal forObjects As ObjectIdentitySet) As ObjectContentSet()
            Dim inValue As getObjectContentUrlsRequest = New getObjectContentUrlsRequest()
            inValue.forObjects = forObjects
            Dim retVal As getObjectContentUrlsResponse = CType(Me,ObjectServicePort).getObjectContentUrls(inValue)
            Return retVal.[return]
        End Function
    End Class
End Namespace
