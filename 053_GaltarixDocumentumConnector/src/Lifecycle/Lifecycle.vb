' Declares the serializable data exchanged with a lifecycle service. LifecycleInfo describes one
' object's lifecycle: the object and policy identities, the policy name, the current state name
' and label, and the operations enabled in that state. The other classes shape exception details.
' CoreServiceException and ServiceException carry the same six members, including an array of
' DfsExceptionHolder entries, and each holder nests DfsAttributeHolder name, type and value
' triples plus StackTraceHolder entries. Nothing here calls other code; the XML serializer or
' callers fill the objects, and each property setter stores its value and then raises
' PropertyChanged.
Imports System.Xml.Serialization
Imports System.ServiceModel
Imports System.ComponentModel


Namespace Lifecycle
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://lifecycle.core.datamodel.fs.documentum.emc.com/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class LifecycleInfo
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Each enabled operation is written as its own enabledOperations element; an empty or
        ''' Nothing array writes none, so nothing in the XML distinguishes an empty array from
        ''' Nothing.
        ''' </summary>
        Private enabledOperationsField() As LifecycleOperation
        
        ''' <summary>
        ''' objectId and policyId are nested ObjectIdentity elements, placed after enabledOperations
        ''' by Order 1 and 2.
        ''' </summary>
        Private objectIdField As ObjectIdentity
        
        Private policyIdField As ObjectIdentity
        
        ''' <summary>
        ''' policyName, stateName and stateLabel are attributes of the LifecycleInfo element, and
        ''' any left Nothing is omitted.
        ''' </summary>
        Private policyNameField As String
        
        Private stateNameField As String
        
        Private stateLabelField As String
        
        <System.Xml.Serialization.XmlElementAttribute("enabledOperations", Order:=0)>  _
        Public Property enabledOperations() As LifecycleOperation()
            Get
                Return Me.enabledOperationsField
            End Get
            Set
                ' The array is stored before notifying, so a handler reading enabledOperations
                ' sees the new array.
                Me.enabledOperationsField = value
                ' The event reports the whole array as replaced; changing an item inside the array
                ' raises nothing, because only the setters notify.
                Me.RaisePropertyChanged("enabledOperations")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property objectId() As ObjectIdentity
            Get
                Return Me.objectIdField
            End Get
            Set
                Me.objectIdField = value
                Me.RaisePropertyChanged("objectId")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property policyId() As ObjectIdentity
            Get
                Return Me.policyIdField
            End Get
            Set
                Me.policyIdField = value
                Me.RaisePropertyChanged("policyId")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property policyName() As String
            Get
                Return Me.policyNameField
            End Get
            Set
                Me.policyNameField = value
                Me.RaisePropertyChanged("policyName")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property stateName() As String
            Get
                Return Me.stateNameField
            End Get
            Set
                Me.stateNameField = value
                Me.RaisePropertyChanged("stateName")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property stateLabel() As String
            Get
                Return Me.stateLabelField
            End Get
            Set
                Me.stateLabelField = value
                Me.RaisePropertyChanged("stateLabel")
            End Set
        End Property
        
        ''' <summary>
        ''' Raised only from the setters; with no listener attached, RaiseEvent has no effect.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Builds a new PropertyChangedEventArgs for each call and passes Me as sender; the name
        ''' strings in the setters have to stay in step with the property names for bound listeners
        ''' to match them.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://lifecycle.core.services.fs.documentum.emc.com/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class CoreServiceException
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' IsNullable on the array member means a Nothing entry inside it is written as an element
        ''' marked xsi:nil rather than dropped, which keeps the array's positions intact across
        ''' serialization.
        ''' </summary>
        Private exceptionBeanField() As DfsExceptionHolder
        
        ''' <summary>
        ''' These members use Unqualified form, so their element names are written without a
        ''' namespace even though the type itself has its own XML type namespace.
        ''' </summary>
        Private exceptionTypeField As String
        
        Private messageField As String
        
        ''' <summary>
        ''' Declared as Object, so each argument is written with an xsi:type of its runtime type;
        ''' only values the serializer can handle in an Object slot, such as strings and numbers,
        ''' can be carried.
        ''' </summary>
        Private messageArgsField() As Object
        
        Private messageIdField As String
        
        ''' <summary>
        ''' Carries a whole trace as one string, unlike DfsExceptionHolder, which splits it into
        ''' StackTraceHolder entries.
        ''' </summary>
        Private stackTraceAsStringField As String
        
        ''' <summary>
        ''' The exceptionBean element repeats once per holder, with no wrapper element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("exceptionBean", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=0)>  _
        Public Property exceptionBean() As DfsExceptionHolder()
            Get
                Return Me.exceptionBeanField
            End Get
            Set
                Me.exceptionBeanField = value
                Me.RaisePropertyChanged("exceptionBean")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property exceptionType() As String
            Get
                Return Me.exceptionTypeField
            End Get
            Set
                Me.exceptionTypeField = value
                Me.RaisePropertyChanged("exceptionType")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
                Me.RaisePropertyChanged("message")
            End Set
        End Property
        
        ''' <summary>
        ''' Nullable like exceptionBean, so a Nothing argument is kept as a nil element and the
        ''' remaining arguments keep their positions.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("messageArgs", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=3)>  _
        Public Property messageArgs() As Object()
            Get
                Return Me.messageArgsField
            End Get
            Set
                Me.messageArgsField = value
                Me.RaisePropertyChanged("messageArgs")
            End Set
        End Property
        
        ''' <summary>
        ''' messageId sits at Order 4, between messageArgs and the trace; changing any Order value
        ''' changes the element sequence the service receives.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property messageId() As String
            Get
                Return Me.messageIdField
            End Get
            Set
                Me.messageIdField = value
                Me.RaisePropertyChanged("messageId")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
        Public Property stackTraceAsString() As String
            Get
                Return Me.stackTraceAsStringField
            End Get
            Set
                Me.stackTraceAsStringField = value
                Me.RaisePropertyChanged("stackTraceAsString")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://rt.fs.documentum.emc.com/")>  _
    Partial Public Class DfsExceptionHolder
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Each DfsAttributeHolder is written as a repeated element named attribute; despite the
        ''' name, these are child elements, not XML attributes.
        ''' </summary>
        Private attributeField() As DfsAttributeHolder
        
        ''' <summary>
        ''' exceptionClass, genericType, message and messageId are plain string elements, ordered 1
        ''' to 4 between the attribute list and the stack trace.
        ''' </summary>
        Private exceptionClassField As String
        
        Private genericTypeField As String
        
        Private messageField As String
        
        Private messageIdField As String
        
        ''' <summary>
        ''' Unlike the single trace string in the exception classes, this keeps one StackTraceHolder
        ''' per entry, written as nullable elements at Order 5.
        ''' </summary>
        Private stackTraceField() As StackTraceHolder
        
        <System.Xml.Serialization.XmlElementAttribute("attribute", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=0)>  _
        Public Property attribute() As DfsAttributeHolder()
            Get
                Return Me.attributeField
            End Get
            Set
                Me.attributeField = value
                Me.RaisePropertyChanged("attribute")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property exceptionClass() As String
            Get
                Return Me.exceptionClassField
            End Get
            Set
                ' The field is set before the event fires, so handlers read the updated class
                ' name.
                Me.exceptionClassField = value
                Me.RaisePropertyChanged("exceptionClass")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property genericType() As String
            Get
                Return Me.genericTypeField
            End Get
            Set
                Me.genericTypeField = value
                Me.RaisePropertyChanged("genericType")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
                Me.RaisePropertyChanged("message")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property messageId() As String
            Get
                Return Me.messageIdField
            End Get
            Set
                Me.messageIdField = value
                Me.RaisePropertyChanged("messageId")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("stackTrace", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=5)>  _
        Public Property stackTrace() As StackTraceHolder()
            Get
                Return Me.stackTraceField
            End Get
            Set
                Me.stackTraceField = value
                Me.RaisePropertyChanged("stackTrace")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://rt.fs.documentum.emc.com/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class DfsAttributeHolder
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' All three parts are strings, so a typed value travels as text next to its type string;
        ''' nothing here converts between them.
        ''' </summary>
        Private nameField As String
        
        Private typeField As String
        
        Private valueField As String
        
        ''' <summary>
        ''' name, type and value are written in that order as Order 0, 1 and 2, each as an
        ''' unqualified child element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
                Me.RaisePropertyChanged("name")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property type() As String
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
                Me.RaisePropertyChanged("type")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property value() As String
            Get
                Return Me.valueField
            End Get
            Set
                ' Inside this setter, value is the implicit setter parameter, which hides the
                ' property of the same name, so this line stores the incoming value rather than
                ' reading the property.
                Me.valueField = value
                ' The event names the property value, matching the property rather than the setter
                ' parameter.
                Me.RaisePropertyChanged("value")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://rt.fs.documentum.emc.com/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ServiceException
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Has the same six members, order and nullability as CoreServiceException, but is declared
        ''' under a different XML type namespace, so the serializer treats the two as distinct
        ''' types.
        ''' </summary>
        Private exceptionBeanField() As DfsExceptionHolder
        
        Private exceptionTypeField As String
        
        Private messageField As String
        
        Private messageArgsField() As Object
        
        Private messageIdField As String
        
        Private stackTraceAsStringField As String
        
        ''' <summary>
        ''' Nothing entries again become nil elements rather than being skipped.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("exceptionBean", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=0)>  _
        Public Property exceptionBean() As DfsExceptionHolder()
            Get
                Return Me.exceptionBeanField
            End Get
            Set
                Me.exceptionBeanField = value
                Me.RaisePropertyChanged("exceptionBean")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property exceptionType() As String
            Get
                Return Me.exceptionTypeField
            End Get
            Set
                Me.exceptionTypeField = value
                Me.RaisePropertyChanged("exceptionType")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
                Me.RaisePropertyChanged("message")
            End Set
        End Property
        
        ''' <summary>
        ''' Object-typed arguments carry xsi:type markers, as in CoreServiceException.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("messageArgs", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=3)>  _
        Public Property messageArgs() As Object()
            Get
                Return Me.messageArgsField
            End Get
            Set
                Me.messageArgsField = value
                Me.RaisePropertyChanged("messageArgs")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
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
        ''' The trace is a single string element, and Nothing omits it.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
        Public Property stackTraceAsString() As String
            Get
                Return Me.stackTraceAsStringField
            End Get
            Set
                Me.stackTraceAsStringField = value
                Me.RaisePropertyChanged("stackTraceAsString")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Each class keeps its own copy of this helper because none of them shares a base type
        ''' that could raise the event for it.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
