' Declares XML-serializable data types for the workflow service proxy. They fall into two groups:
' a fault payload (SerializableException with its nested DfsExceptionHolder, DfsAttributeHolder
' and StackTraceHolder records) and data-model types (Permission, the abstract Relationship and
' PropertySet). Every class has the same shape: a private backing field per member, and a public
' property whose setter stores the value and then raises PropertyChanged with the property's name.
' XmlSerializer attributes on the properties fix element order, whether a member becomes an
' element or an attribute, and the XML namespace of each type. During deserialization values enter
' through the setters, so a listener attached at that point is notified once for each member that
' is set.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Workflow
    
    ''' <summary>
    ''' Fault body describing a remote error. exceptionType, message and messageId are text
    ''' summaries, and the exceptionBean array holds the nested exception records.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://rt.fs.documentum.emc.com/")>  _
    Public Class SerializableException
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' The backing fields hold the raw values. Assigning a field directly skips
        ''' PropertyChanged, so code in this class should go through the property to keep listeners
        ''' informed.
        ''' </summary>
        Private exceptionBeanField() As DfsExceptionHolder
        
        Private exceptionTypeField As String
        
        Private messageField As String
        
        Private messageIdField As String
        
        ''' <summary>
        ''' Each array entry is written as a repeated exceptionBean element with no enclosing
        ''' container. IsNullable true lets a Nothing entry round-trip as an element marked xsi:nil
        ''' instead of disappearing. Once any element in a class carries Order, XmlSerializer
        ''' requires Order on all of them, so the values 0 to 3 here must stay unique and follow the
        ''' schema sequence.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("exceptionBean", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=0)>  _
        Public Property exceptionBean() As DfsExceptionHolder()
            Get
                Return Me.exceptionBeanField
            End Get
            Set
                Me.exceptionBeanField = value
                ' The value is stored before the event fires, so handlers reading the property see
                ' the new array. The event fires even when the same value is assigned again.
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
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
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
        ''' Raised by every setter in this class, so data binding or other listeners can refresh
        ''' whenever any member changes.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Shared by all setters. In Visual Basic, RaiseEvent does nothing when no handler is
        ''' attached, so objects built by the serializer without listeners are unaffected.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' One exception record within a fault. Its six members are serialized in the order attribute,
    ''' exceptionClass, genericType, message, messageId, stackTrace, so extra name/value data and
    ''' stack frames travel alongside the class name and message.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://rt.fs.documentum.emc.com/")>  _
    Public Class DfsExceptionHolder
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private attributeField() As DfsAttributeHolder
        
        Private exceptionClassField As String
        
        Private genericTypeField As String
        
        Private messageField As String
        
        Private messageIdField As String
        
        Private stackTraceField() As StackTraceHolder
        
        ''' <summary>
        ''' Extra attributes arrive as repeated attribute elements; as with exceptionBean, nullable
        ''' entries keep their position when written as xsi:nil.
        ''' </summary>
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
        
        ''' <summary>
        ''' Frames arrive as repeated stackTrace elements, and the array keeps them in document
        ''' order; an absent list leaves the property Nothing rather than an empty array.
        ''' </summary>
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
    
    ''' <summary>
    ''' One extra attribute of an exception record, kept as three strings. Because type and value
    ''' stay as text, any conversion to a typed value is left to the code that reads them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://rt.fs.documentum.emc.com/")>  _
    Public Class DfsAttributeHolder
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private nameField As String
        
        Private typeField As String
        
        Private valueField As String
        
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
                ' Inside this Set block, value names the implicit setter parameter, not the
                ' property of the same name, so this line stores the incoming string and does not
                ' recurse.
                Me.valueField = value
                Me.RaisePropertyChanged("value")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' One stack frame of a remote exception, described by its class, file, line number and method.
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
        ''' lineNumber is an Integer, so it is always written and an element missing on input leaves
        ''' 0, which cannot be told apart from a real zero.
        ''' </summary>
        Private lineNumberField As Integer
        
        Private methodNameField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property className() As String
            Get
                Return Me.classNameField
            End Get
            Set
                Me.classNameField = value
                Me.RaisePropertyChanged("className")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property fileName() As String
            Get
                Return Me.fileNameField
            End Get
            Set
                Me.fileNameField = value
                Me.RaisePropertyChanged("fileName")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property lineNumber() As Integer
            Get
                Return Me.lineNumberField
            End Get
            Set
                Me.lineNumberField = value
                Me.RaisePropertyChanged("lineNumber")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property methodName() As String
            Get
                Return Me.methodNameField
            End Get
            Set
                Me.methodNameField = value
                Me.RaisePropertyChanged("methodName")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' A named permission in the data-model namespace rather than the fault namespace used above.
    ''' Both members are written as XML attributes of the element, not as child elements.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Class Permission
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private typeField As PermissionType
        
        Private nameField As String
        
        ''' <summary>
        ''' PermissionType is a value type with no matching typeSpecified flag, so the type
        ''' attribute is written on every serialization, even when left at its default value.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property type() As PermissionType
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
                Me.RaisePropertyChanged("type")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
                Me.RaisePropertyChanged("name")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Abstract base for relationships. XmlInclude registers ReferenceRelationship and
    ''' ObjectRelationship so the serializer can read and write them wherever a Relationship is
    ''' declared, marking the concrete kind with xsi:type. A new subclass has to be listed here as
    ''' well, or serializing it fails.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ReferenceRelationship)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ObjectRelationship))>  _
    Public MustInherit Class Relationship
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private relationshipPropertiesField As PropertySet
        
        Private nameField As String
        
        Private targetRoleField As String
        
        Private intentModifierField As RelationshipIntentModifier
        
        ''' <summary>
        ''' Companion flag for intentModifier under the XmlSerializer Specified convention: the
        ''' attribute is written only when this flag is True, and reading the attribute sets the
        ''' flag to True.
        ''' </summary>
        Private intentModifierFieldSpecified As Boolean
        
        ''' <summary>
        ''' The only child element of a relationship; name, targetRole and intentModifier go out as
        ''' attributes of the relationship element instead.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property RelationshipProperties() As PropertySet
            Get
                Return Me.relationshipPropertiesField
            End Get
            Set
                Me.relationshipPropertiesField = value
                Me.RaisePropertyChanged("RelationshipProperties")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
                Me.RaisePropertyChanged("name")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property targetRole() As String
            Get
                Return Me.targetRoleField
            End Get
            Set
                Me.targetRoleField = value
                Me.RaisePropertyChanged("targetRole")
            End Set
        End Property
        
        ''' <summary>
        ''' Setting intentModifier alone does not send it; intentModifierSpecified must also be
        ''' True, or the attribute is left out and the receiver sees no modifier.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property intentModifier() As RelationshipIntentModifier
            Get
                Return Me.intentModifierField
            End Get
            Set
                Me.intentModifierField = value
                Me.RaisePropertyChanged("intentModifier")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML, while its setter still raises
        ''' PropertyChanged like the other members.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property intentModifierSpecified() As Boolean
            Get
                Return Me.intentModifierFieldSpecified
            End Get
            Set
                Me.intentModifierFieldSpecified = value
                Me.RaisePropertyChanged("intentModifierSpecified")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Property container in the properties namespace. Each entry of Properties becomes a repeated
    ''' Properties element, and isInternal is written as an attribute.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class PropertySet
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Property needs brackets here because it is a Visual Basic keyword.
        ''' </summary>
        Private propertiesField() As [Property]
        
        Private isInternalField As Boolean
        
        ''' <summary>
        ''' With XmlElement on the array there is no wrapping list element, so an empty or Nothing
        ''' array writes no Properties elements, and reading such XML leaves the property Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Properties", Order:=0)>  _
        Public Property Properties() As [Property]()
            Get
                Return Me.propertiesField
            End Get
            Set
                Me.propertiesField = value
                Me.RaisePropertyChanged("Properties")
            End Set
        End Property
        
        ''' <summary>
        ''' A Boolean attribute with no Specified companion, so isInternal is written on every
        ''' serialization, as false when never set.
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
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
