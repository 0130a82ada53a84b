' Describes the request, response and data shapes of a remote lifecycle service and provides a WCF
' client that calls its four operations: attach, detach, execute and getLifecycle. Each plain
' method on LifecycleServicePortClient copies its arguments into a wrapped message-contract
' request and sends it through the ClientBase channel as the LifecycleServicePort contract. Of
' those methods, only getLifecycle hands data back. The XmlType classes carry the same payloads as
' property-based types that announce every assignment through PropertyChanged. Their Order values
' fix the XML element sequence. No method checks its arguments, so Nothing values go into the
' request as they are.
Imports System.ComponentModel
Imports System.ServiceModel
Imports System.Xml.Serialization


Namespace Lifecycle

    ''' <summary>
    ''' Serializable shape of the detach reply; it has no data members, so it maps to an empty
    ''' element in the lifecycle services namespace, and nothing in this class calls
    ''' RaisePropertyChanged.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://lifecycle.core.services.fs.documentum.emc.com/")>  _
    Public Class detachResponse
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' RaiseEvent skips a Nothing delegate, so raising with no subscribers does nothing;
        ''' attached handlers run synchronously on the caller's thread.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Payload for detach: the set of objects to act on and the options for the call, held in
    ''' notifying properties rather than the plain public fields that detachRequest uses.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://lifecycle.core.services.fs.documentum.emc.com/")>  _
    Public Class detach
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Reading this before any assignment yields Nothing, and the serializer then leaves the
        ''' objectIds element out of the output.
        ''' </summary>
        Private objectIdsField As ObjectIdentitySet

        Private optionsField As OperationOptions

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Order 0 and then 1 puts objectIds before options in the XML; swapping the numbers
        ''' changes the element sequence the service receives, and Unqualified writes the element
        ''' without a namespace.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property objectIds() As ObjectIdentitySet
            Get
                Return Me.objectIdsField
            End Get
            Set(ByVal value As ObjectIdentitySet)
                Me.objectIdsField = value
                ' The setter does no comparison, so the event fires on every assignment, even when
                ' the same reference is assigned again.
                Me.RaisePropertyChanged("objectIds")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property options() As OperationOptions
            Get
                Return Me.optionsField
            End Get
            Set(ByVal value As OperationOptions)
                Me.optionsField = value
                Me.RaisePropertyChanged("options")
            End Set
        End Property

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Serializable shape of the execute reply; it has no data members, so it only ever maps to an
    ''' empty element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://lifecycle.core.services.fs.documentum.emc.com/")>  _
    Public Class executeResponse
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Payload for execute: an array of lifecycle operations together with one options object that
    ''' applies to the whole call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://lifecycle.core.services.fs.documentum.emc.com/")>  _
    Public Class execute
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' The serializer writes one lifecycleOperations element per entry with no enclosing list
        ''' element, so a two-item array gives two sibling elements and an empty or Nothing array
        ''' gives none.
        ''' </summary>
        Private lifecycleOperationsField() As LifecycleOperation

        Private optionsField As OperationOptions

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Putting XmlElement on the array property is what flattens the array into repeated
        ''' siblings instead of nesting it inside a wrapper element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("lifecycleOperations", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property lifecycleOperations() As LifecycleOperation()
            Get
                Return Me.lifecycleOperationsField
            End Get
            Set(ByVal value As LifecycleOperation())
                Me.lifecycleOperationsField = value
                ' Only replacing the whole array notifies listeners; changing an entry inside the
                ' current array raises nothing, because only this setter calls
                ' RaisePropertyChanged.
                Me.RaisePropertyChanged("lifecycleOperations")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property options() As OperationOptions
            Get
                Return Me.optionsField
            End Get
            Set(ByVal value As OperationOptions)
                Me.optionsField = value
                Me.RaisePropertyChanged("options")
            End Set
        End Property

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Serializable shape of the attach reply; like the other response classes here, it has no data
    ''' members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://lifecycle.core.services.fs.documentum.emc.com/")>  _
    Public Class attachResponse
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Describes one attachment: which policy goes on which object, with an optional state name and
    ''' scope. The type sits in the datamodel namespace, not the services namespace, and its
    ''' elements carry no Unqualified setting.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://lifecycle.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class AttachLifecycleInfo
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private policyIdField As ObjectIdentity

        Private objectIdField As ObjectIdentity

        Private stateNameField As String

        Private policyScopeField As String

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' policyId and objectId are child elements in that order, while stateName and policyScope
        ''' below are written as XML attributes on the same element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property policyId() As ObjectIdentity
            Get
                Return Me.policyIdField
            End Get
            Set(ByVal value As ObjectIdentity)
                Me.policyIdField = value
                Me.RaisePropertyChanged("policyId")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property objectId() As ObjectIdentity
            Get
                Return Me.objectIdField
            End Get
            Set(ByVal value As ObjectIdentity)
                Me.objectIdField = value
                Me.RaisePropertyChanged("objectId")
            End Set
        End Property

        ''' <summary>
        ''' As an attribute, stateName is written only when it is not Nothing; an empty string is
        ''' still written, as an empty attribute value.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property stateName() As String
            Get
                Return Me.stateNameField
            End Get
            Set(ByVal value As String)
                Me.stateNameField = value
                Me.RaisePropertyChanged("stateName")
            End Set
        End Property

        ''' <summary>
        ''' policyScope follows the same attribute rule: it is omitted when Nothing and written as
        ''' given otherwise.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property policyScope() As String
            Get
                Return Me.policyScopeField
            End Get
            Set(ByVal value As String)
                Me.policyScopeField = value
                Me.RaisePropertyChanged("policyScope")
            End Set
        End Property

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Payload for attach: a batch of AttachLifecycleInfo entries that share one options object.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://lifecycle.core.services.fs.documentum.emc.com/")>  _
    Public Class attach
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Each entry becomes its own lifecycleInfos element, so three entries produce three
        ''' sibling elements under attach.
        ''' </summary>
        Private lifecycleInfosField() As AttachLifecycleInfo

        Private optionsField As OperationOptions

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        <System.Xml.Serialization.XmlElementAttribute("lifecycleInfos", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property lifecycleInfos() As AttachLifecycleInfo()
            Get
                Return Me.lifecycleInfosField
            End Get
            Set(ByVal value As AttachLifecycleInfo())
                Me.lifecycleInfosField = value
                ' Only reassigning the array raises the event; edits to the entries or to their
                ' own properties do not reach listeners of this object.
                Me.RaisePropertyChanged("lifecycleInfos")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property options() As OperationOptions
            Get
                Return Me.optionsField
            End Get
            Set(ByVal value As OperationOptions)
                Me.optionsField = value
                Me.RaisePropertyChanged("options")
            End Set
        End Property

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' One frame of a stack trace reported by the remote runtime: class, file, line and method as
    ''' ordered elements in the runtime namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://rt.fs.documentum.emc.com/")>  _
    Public Class StackTraceHolder
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private classNameField As String

        Private fileNameField As String

        ''' <summary>
        ''' lineNumber is an Integer, so it is always serialized and reads 0 when the element is
        ''' absent from incoming XML.
        ''' </summary>
        Private lineNumberField As Integer

        Private methodNameField As String

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property className() As String
            Get
                Return Me.classNameField
            End Get
            Set(ByVal value As String)
                Me.classNameField = value
                Me.RaisePropertyChanged("className")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property fileName() As String
            Get
                Return Me.fileNameField
            End Get
            Set(ByVal value As String)
                Me.fileNameField = value
                Me.RaisePropertyChanged("fileName")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property lineNumber() As Integer
            Get
                Return Me.lineNumberField
            End Get
            Set(ByVal value As Integer)
                Me.lineNumberField = value
                Me.RaisePropertyChanged("lineNumber")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property methodName() As String
            Get
                Return Me.methodNameField
            End Get
            Set(ByVal value As String)
                Me.methodNameField = value
                Me.RaisePropertyChanged("methodName")
            End Set
        End Property

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Message contract for execute: IsWrapped places the body members inside one execute element
    ''' in the services namespace, in the sequence given by each member's Order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="execute", WrapperNamespace:="http://lifecycle.core.services.fs.documentum.emc.com/", IsWrapped:=true)> _
    Public Class executeRequest
        ''' <summary>
        ''' These are public fields, not properties, so assigning them raises no change events; the
        ''' XmlElement name again flattens the array into repeated siblings.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("lifecycleOperations", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://lifecycle.core.services.fs.documentum.emc.com/", Order:=0)>  _
        Public lifecycleOperations() As LifecycleOperation

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://lifecycle.core.services.fs.documentum.emc.com/", Order:=1)>  _
        Public options As OperationOptions

        ''' <summary>
        ''' Leaves both fields Nothing; the client's plain execute method uses this constructor and
        ''' fills the fields afterwards.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Stores the caller's array reference itself, so changes the caller makes to that array
        ''' before the call also appear in the request.
        ''' </summary>
        Public Sub New(ByVal lifecycleOperations() As LifecycleOperation, ByVal options As OperationOptions)
            MyBase.New()
            Me.lifecycleOperations = lifecycleOperations
            Me.options = options
        End Sub
    End Class

    ''' <summary>
    ''' Reply contract for execute with an empty body; the wrapper element is named executeResponse,
    ''' and the suffix in the class name keeps it apart from the executeResponse class above.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="executeResponse", WrapperNamespace:="http://lifecycle.core.services.fs.documentum.emc.com/", IsWrapped:=true)> _
    Public Class executeResponse1

        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' Message contract for detach, with the same objectIds-then-options layout as
    ''' getLifecycleRequest; only the wrapper name differs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="detach", WrapperNamespace:="http://lifecycle.core.services.fs.documentum.emc.com/", IsWrapped:=true)> _
    Public Class detachRequest
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://lifecycle.core.services.fs.documentum.emc.com/", Order:=0)>  _
        Public objectIds As ObjectIdentitySet

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://lifecycle.core.services.fs.documentum.emc.com/", Order:=1)>  _
        Public options As OperationOptions

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal objectIds As ObjectIdentitySet, ByVal options As OperationOptions)
            MyBase.New()
            Me.objectIds = objectIds
            Me.options = options
        End Sub
    End Class

    ''' <summary>
    ''' Empty-bodied reply contract for detach, wrapped in a detachResponse element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="detachResponse", WrapperNamespace:="http://lifecycle.core.services.fs.documentum.emc.com/", IsWrapped:=true)> _
    Public Class detachResponse1

        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' Message contract for attach, carrying the lifecycleInfos entries first and the options
    ''' second.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="attach", WrapperNamespace:="http://lifecycle.core.services.fs.documentum.emc.com/", IsWrapped:=true)> _
    Public Class attachRequest
        <System.Xml.Serialization.XmlElementAttribute("lifecycleInfos", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://lifecycle.core.services.fs.documentum.emc.com/", Order:=0)>  _
        Public lifecycleInfos() As AttachLifecycleInfo

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://lifecycle.core.services.fs.documentum.emc.com/", Order:=1)>  _
        Public options As OperationOptions

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal lifecycleInfos() As AttachLifecycleInfo, ByVal options As OperationOptions)
            MyBase.New()
            Me.lifecycleInfos = lifecycleInfos
            Me.options = options
        End Sub
    End Class

    ''' <summary>
    ''' Empty-bodied reply contract for attach, wrapped in an attachResponse element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="attachResponse", WrapperNamespace:="http://lifecycle.core.services.fs.documentum.emc.com/", IsWrapped:=true)> _
    Public Class attachResponse1

        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' Request for getLifecycle, naming the objects whose lifecycle information is wanted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="getLifecycle", WrapperNamespace:="http://lifecycle.core.services.fs.documentum.emc.com/", IsWrapped:=true)> _
    Public Class getLifecycleRequest
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://lifecycle.core.services.fs.documentum.emc.com/", Order:=0)>  _
        Public objectIds As ObjectIdentitySet

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://lifecycle.core.services.fs.documentum.emc.com/", Order:=1)>  _
        Public options As OperationOptions

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal objectIds As ObjectIdentitySet, ByVal options As OperationOptions)
            MyBase.New()
            Me.objectIds = objectIds
            Me.options = options
        End Sub
    End Class

    ''' <summary>
    ''' Reply for getLifecycle. Its single body member is an array of LifecycleInfo.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="getLifecycleResponse", WrapperNamespace:="http://lifecycle.core.services.fs.documentum.emc.com/", IsWrapped:=true)> _
    Public Class getLifecycleResponse
        ''' <summary>
        ''' The brackets escape the Visual Basic keyword Return so the field can use the wire name
        ''' return; each LifecycleInfo arrives as a separate return element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("return", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
         System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://lifecycle.core.services.fs.documentum.emc.com/", Order:=0)>  _
        Public [return]() As LifecycleInfo

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal [return]() As LifecycleInfo)
            MyBase.New()
            Me.[return] = [return]
        End Sub
    End Class

    ''' <summary>
    ''' WCF client for LifecycleServicePort. Each operation has an Advanced overload that takes and
    ''' returns message contracts, and a plain overload that builds the request from arguments and
    ''' unwraps the reply.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class LifecycleServicePortClient
        Inherits System.ServiceModel.ClientBase(Of LifecycleServicePort)
        Implements LifecycleServicePort

        ''' <summary>
        ''' Uses the endpoint configured for the LifecycleServicePort contract in the application
        ''' configuration; ClientBase throws when no such endpoint exists or when more than one
        ''' matches.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        ''' <summary>
        ''' Reads the binding settings from the named endpoint configuration but sends to
        ''' remoteAddress instead of the configured address.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' Needs no configuration file: both the binding and the address come from code.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        ''' <summary>
        ''' EditorBrowsable Advanced hides this overload from IntelliSense. The request goes over
        ''' MyBase.Channel, which ClientBase opens on first use, and faults or communication errors
        ''' reach the caller as exceptions because nothing here catches them.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function execute(ByVal request As executeRequest) As executeResponse1 Implements LifecycleServicePort.execute
            Return MyBase.Channel.execute(request)
        End Function

        ''' <summary>
        ''' Builds executeRequest from the arguments and calls through the LifecycleServicePort
        ''' interface, which lands in the contract-level execute above; the reply has no body, so
        ''' this Sub returns nothing.
        ''' </summary>
        Public Sub execute(ByVal lifecycleOperations() As LifecycleOperation, ByVal options As OperationOptions)
            Dim inValue As executeRequest = New executeRequest
            inValue.lifecycleOperations = lifecycleOperations
            inValue.options = options
            Dim retVal As executeResponse1 = CType(Me, LifecycleServicePort).execute(inValue)
        End Sub

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function detach(ByVal request As detachRequest) As detachResponse1 Implements LifecycleServicePort.detach
            Return MyBase.Channel.detach(request)
        End Function

        ''' <summary>
        ''' Same pattern for detach: the two arguments become a detachRequest, and the empty detach
        ''' reply is not passed on.
        ''' </summary>
        Public Sub detach(ByVal objectIds As ObjectIdentitySet, ByVal options As OperationOptions)
            Dim inValue As detachRequest = New detachRequest
            inValue.objectIds = objectIds
            inValue.options = options
            Dim retVal As detachResponse1 = CType(Me, LifecycleServicePort).detach(inValue)
        End Sub

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function attach(ByVal request As attachRequest) As attachResponse1 Implements LifecycleServicePort.attach
            Return MyBase.Channel.attach(request)
        End Function

        ''' <summary>
        ''' Same pattern for attach: the array and options become an attachRequest, and the call
        ''' blocks until the service answers or fails.
        ''' </summary>
        Public Sub attach(ByVal lifecycleInfos() As AttachLifecycleInfo, ByVal options As OperationOptions)
            Dim inValue As attachRequest = New attachRequest
            inValue.lifecycleInfos = lifecycleInfos
            inValue.options = options
            Dim retVal As attachResponse1 = CType(Me, LifecycleServicePort).attach(inValue)
        End Sub

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Public Function getLifecycle(ByVal request As getLifecycleRequest) As getLifecycleResponse Implements LifecycleServicePort.getLifecycle
            Return MyBase.Channel.getLifecycle(request)
        End Function

        ''' <summary>
        ''' This is the only plain method that returns data: it unwraps retVal.[return], so callers
        ''' get the LifecycleInfo array directly, one entry per return element in the reply.
        ''' </summary>
        Public Function getLifecycle(ByVal objectIds As ObjectIdentitySet, ByVal options As OperationOptions) As LifecycleInfo()
            Dim inValue As getLifecycleRequest = New getLifecycleRequest
            inValue.objectIds = objectIds
            inValue.options = options
            Dim retVal As getLifecycleResponse = CType(Me, LifecycleServicePort).getLifecycle(inValue)
            Return retVal.[return]
        End Function
    End Class
End Namespace
