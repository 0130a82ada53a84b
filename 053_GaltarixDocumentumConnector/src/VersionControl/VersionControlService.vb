' Defines the objects that carry fault details, permissions, relationships, typed property sets,
' rich text and several kinds of content to and from XML through XmlSerializer. Each class keeps
' its data in private fields and exposes them through properties whose serialization attributes
' fix the element or attribute name, its namespace form and the element order. Every setter stores
' the new value first and then calls its class's RaisePropertyChanged, so data-bound listeners see
' each change. The abstract bases Relationship, Property and Content list their subclasses with
' XmlInclude, so one base-typed member can hold any listed subclass, and the serializer records
' which one with xsi:type. Optional enum values use a paired Boolean *Specified property that
' decides whether the value is written at all.
Option Strict On
Imports System.ComponentModel
Namespace VersionControl
    ''' <summary>
    ''' Holds one fault as six child elements, written in the order given by Order 0 to 5:
    ''' attribute, exceptionClass, genericType, message, messageId, stackTrace. XmlType places the
    ''' type in its own XML namespace, while Form Unqualified on each member keeps the child element
    ''' names free of a namespace prefix. Once any element member of a type carries Order,
    ''' XmlSerializer requires every element member of that type to carry one, so a new element
    ''' property here needs its own Order value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://rt.fs.documentum.emc.com/")> _
    Public Class DfsExceptionHolder
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Holds the array assigned through attribute and returns it as is, so editing its items
        ''' afterwards raises no PropertyChanged; only assigning a new array does.
        ''' </summary>
        Private attributeField() As DfsAttributeHolder

        Private exceptionClassField As String

        Private genericTypeField As String

        Private messageField As String

        Private messageIdField As String

        Private stackTraceField() As StackTraceHolder

        ''' <summary>
        ''' The XmlElement name on an array flattens it: each holder becomes its own attribute
        ''' element directly under the fault, with no wrapper element. IsNullable applies to the
        ''' items, so a three-item array whose middle entry is Nothing still yields three elements,
        ''' the middle one marked xsi:nil. A Nothing array writes no attribute elements at all.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("attribute", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=True, Order:=0)> _
        Public Property attribute() As DfsAttributeHolder()
            Get
                Return Me.attributeField
            End Get
            Set(ByVal value As DfsAttributeHolder())
                Me.attributeField = value
                ' Raised after the field is set, so a handler that reads the property gets the new
                ' value. It is raised on every assignment, including one that sets the same value
                ' again.
                Me.RaisePropertyChanged("attribute")
            End Set
        End Property

        ''' <summary>
        ''' Without IsNullable, a Nothing string is left out of the XML entirely rather than written
        ''' as a nil element, so a reader cannot tell "unset" from "absent".
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)> _
        Public Property exceptionClass() As String
            Get
                Return Me.exceptionClassField
            End Get
            Set(ByVal value As String)
                Me.exceptionClassField = value
                Me.RaisePropertyChanged("exceptionClass")
            End Set
        End Property

        ''' <summary>
        ''' Third element in the sequence. Like the other plain strings, it is written only when it
        ''' is not Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)> _
        Public Property genericType() As String
            Get
                Return Me.genericTypeField
            End Get
            Set(ByVal value As String)
                Me.genericTypeField = value
                Me.RaisePropertyChanged("genericType")
            End Set
        End Property

        ''' <summary>
        ''' Element order is fixed by Order, not by where the property sits in the class, so moving
        ''' this declaration does not change the XML; changing the number does.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)> _
        Public Property message() As String
            Get
                Return Me.messageField
            End Get
            Set(ByVal value As String)
                Me.messageField = value
                Me.RaisePropertyChanged("message")
            End Set
        End Property

        ''' <summary>
        ''' Written after message because its Order is 4. An empty string still produces an empty
        ''' element, while Nothing produces none.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)> _
        Public Property messageId() As String
            Get
                Return Me.messageIdField
            End Get
            Set(ByVal value As String)
                Me.messageIdField = value
                Me.RaisePropertyChanged("messageId")
            End Set
        End Property

        ''' <summary>
        ''' Flattened like attribute: each StackTraceHolder becomes a repeated stackTrace element,
        ''' and Nothing entries become xsi:nil elements, so the frame count and positions survive a
        ''' round trip.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("stackTrace", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=True, Order:=5)> _
        Public Property stackTrace() As StackTraceHolder()
            Get
                Return Me.stackTraceField
            End Get
            Set(ByVal value As StackTraceHolder())
                Me.stackTraceField = value
                Me.RaisePropertyChanged("stackTrace")
            End Set
        End Property

        ''' <summary>
        ''' Visual Basic backs this event with a hidden field named PropertyChangedEvent, which
        ''' RaisePropertyChanged reads directly to get the current handler list.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected, so the subclasses of this type can raise change notifications for their own
        ''' properties through the same event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The handler list is copied into a local first, so a handler removed on another
            ' thread between the Nothing check and the call cannot leave a null delegate to
            ' invoke.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' With no subscribers the field is Nothing and the call is skipped, so setting
            ' properties before anything subscribes is harmless.
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Holds one name, type and value entry attached to a fault. All three are plain unqualified
    ''' string elements, written in that order and each omitted when Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://rt.fs.documentum.emc.com/")> _
    Public Class DfsAttributeHolder
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private nameField As String

        Private typeField As String

        Private valueField As String

        ''' <summary>
        ''' First of the three elements. Because a holder may also be Nothing inside
        ''' DfsExceptionHolder.attribute, code reading these entries has to allow for missing
        ''' holders as well as missing names.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)> _
        Public Property name() As String
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As String)
                Me.nameField = value
                Me.RaisePropertyChanged("name")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)> _
        Public Property type() As String
            Get
                Return Me.typeField
            End Get
            Set(ByVal value As String)
                Me.typeField = value
                Me.RaisePropertyChanged("type")
            End Set
        End Property

        ''' <summary>
        ''' The property is named value, the same as the setter's parameter.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)> _
        Public Property value() As String
            Get
                Return Me.valueField
            End Get
            Set(ByVal value As String)
                ' Inside this setter, value refers to the parameter, which shadows the property of
                ' the same name, so the assignment stores the incoming string rather than reading
                ' the property back.
                Me.valueField = value
                Me.RaisePropertyChanged("value")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Holds one stack frame of a fault as four unqualified elements: className, fileName,
    ''' lineNumber and methodName, in that order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://rt.fs.documentum.emc.com/")> _
    Public Class StackTraceHolder
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private classNameField As String

        Private fileNameField As String

        ''' <summary>
        ''' An Integer defaults to 0, so a frame read from XML that lacks lineNumber still reports
        ''' 0.
        ''' </summary>
        Private lineNumberField As Integer

        Private methodNameField As String

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)> _
        Public Property className() As String
            Get
                Return Me.classNameField
            End Get
            Set(ByVal value As String)
                Me.classNameField = value
                Me.RaisePropertyChanged("className")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)> _
        Public Property fileName() As String
            Get
                Return Me.fileNameField
            End Get
            Set(ByVal value As String)
                Me.fileNameField = value
                Me.RaisePropertyChanged("fileName")
            End Set
        End Property

        ''' <summary>
        ''' Value types with no companion Specified property are always serialized, so lineNumber is
        ''' written even when never set; an unset frame writes 0.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)> _
        Public Property lineNumber() As Integer
            Get
                Return Me.lineNumberField
            End Get
            Set(ByVal value As Integer)
                Me.lineNumberField = value
                Me.RaisePropertyChanged("lineNumber")
            End Set
        End Property

        ''' <summary>
        ''' The last element of the frame. Like the other strings, it is dropped from the XML when
        ''' Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)> _
        Public Property methodName() As String
            Get
                Return Me.methodNameField
            End Get
            Set(ByVal value As String)
                Me.methodNameField = value
                Me.RaisePropertyChanged("methodName")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Holds a named permission. Both members are XML attributes, so the element has no child
    ''' content.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.SerializableAttribute(), _
      System.Diagnostics.DebuggerStepThroughAttribute(), _
      System.ComponentModel.DesignerCategoryAttribute("code"), _
      System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")> _
    Public Class Permission
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Holds a PermissionType enum, which defaults to its zero value until something is
        ''' assigned.
        ''' </summary>
        Private typeField As PermissionType

        Private nameField As String

        ''' <summary>
        ''' As an attribute with no Specified companion, type is always written, even on a new
        ''' Permission whose type was never set.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property type() As PermissionType
            Get
                Return Me.typeField
            End Get
            Set(ByVal value As PermissionType)
                Me.typeField = value
                Me.RaisePropertyChanged("type")
            End Set
        End Property

        ''' <summary>
        ''' Written only when not Nothing. An empty string still writes an empty name attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property name() As String
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As String)
                Me.nameField = value
                Me.RaisePropertyChanged("name")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Abstract base for relationships. The XmlInclude attributes let a member typed as
    ''' Relationship hold an ObjectRelationship or a ReferenceRelationship, and the serializer
    ''' writes xsi:type so a reader builds the matching subclass. A new subclass has to be added to
    ''' this list, or serialization through the base type fails for it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/"), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ObjectRelationship)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ReferenceRelationship))> _
    Public MustInherit Class Relationship
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' The only child element of a relationship; name, targetRole and intentModifier are all
        ''' attributes on the relationship element itself.
        ''' </summary>
        Private relationshipPropertiesField As PropertySet

        Private nameField As String

        Private targetRoleField As String

        ''' <summary>
        ''' The field keeps its last value even while intentModifierSpecified is False, but that
        ''' value is then not written.
        ''' </summary>
        Private intentModifierField As RelationshipIntentModifier

        ''' <summary>
        ''' Backs intentModifierSpecified. It is False by default, so a new relationship writes no
        ''' intentModifier attribute until this flag is set True.
        ''' </summary>
        Private intentModifierFieldSpecified As Boolean

        ''' <summary>
        ''' Written only when not Nothing. Its PropertySet carries its own list of typed properties.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)> _
        Public Property RelationshipProperties() As PropertySet
            Get
                Return Me.relationshipPropertiesField
            End Get
            Set(ByVal value As PropertySet)
                Me.relationshipPropertiesField = value
                Me.RaisePropertyChanged("RelationshipProperties")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property name() As String
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As String)
                Me.nameField = value
                Me.RaisePropertyChanged("name")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property targetRole() As String
            Get
                Return Me.targetRoleField
            End Get
            Set(ByVal value As String)
                Me.targetRoleField = value
                Me.RaisePropertyChanged("targetRole")
            End Set
        End Property

        ''' <summary>
        ''' XmlSerializer pairs this property with intentModifierSpecified by name: the attribute is
        ''' written only when that flag is True, and reading XML that contains the attribute sets
        ''' the flag True.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property intentModifier() As RelationshipIntentModifier
            Get
                Return Me.intentModifierField
            End Get
            Set(ByVal value As RelationshipIntentModifier)
                Me.intentModifierField = value
                Me.RaisePropertyChanged("intentModifier")
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML; it exists only to switch the
        ''' intentModifier attribute on or off.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property intentModifierSpecified() As Boolean
            Get
                Return Me.intentModifierFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                ' Setting the flag does not change intentModifier. Callers setting a modifier need
                ' to set both, or the chosen value is silently dropped when serialized.
                Me.intentModifierFieldSpecified = value
                Me.RaisePropertyChanged("intentModifierSpecified")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Holds a list of typed properties plus an isInternal flag. It is used as the relationship
    ''' properties of a Relationship.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")> _
    Public Class PropertySet
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Element type is the abstract [Property], so each entry is one of the subclasses listed
        ''' on that type.
        ''' </summary>
        Private propertiesField() As [Property]

        Private isInternalField As Boolean

        ''' <summary>
        ''' Flattened, so each item becomes a repeated element literally named Properties, with
        ''' xsi:type naming its concrete subclass, for example a RichTextProperty item is written as
        ''' a Properties element whose xsi:type names RichTextProperty. A Nothing array writes no
        ''' elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Properties", Order:=0)> _
        Public Property Properties() As [Property]()
            Get
                Return Me.propertiesField
            End Get
            Set(ByVal value As [Property]())
                Me.propertiesField = value
                Me.RaisePropertyChanged("Properties")
            End Set
        End Property

        ''' <summary>
        ''' A Boolean attribute with no Specified companion, so it is always written, as false when
        ''' never set.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property isInternal() As Boolean
            Get
                Return Me.isInternalField
            End Get
            Set(ByVal value As Boolean)
                Me.isInternalField = value
                Me.RaisePropertyChanged("isInternal")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Abstract base for all typed properties. Its XmlInclude list tells the serializer which
    ''' concrete subclasses may stand in for it and selects the subclass on read from xsi:type. The
    ''' brackets are needed only because Property is a Visual Basic keyword.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/"), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BooleanProperty)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RichTextProperty)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DateProperty)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ArrayProperty)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StringProperty)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(NumberProperty)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ObjectIdProperty)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StringArrayProperty)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(NumberArrayProperty)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BooleanArrayProperty)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DateArrayProperty)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ObjectIdArrayProperty))> _
    Public MustInherit Class [Property]
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Shared by every subclass, which inherits the name and isTransient attributes and adds
        ''' its own value element.
        ''' </summary>
        Private nameField As String

        Private isTransientField As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property name() As String
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As String)
                Me.nameField = value
                Me.RaisePropertyChanged("name")
            End Set
        End Property

        ''' <summary>
        ''' Always written because it is a Boolean with no Specified flag. It defaults to false.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property isTransient() As Boolean
            Get
                Return Me.isTransientField
            End Get
            Set(ByVal value As Boolean)
                Me.isTransientField = value
                Me.RaisePropertyChanged("isTransient")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class

    ''' <summary>
    ''' The property subclass whose value is rich text. Its XML carries the base's name and
    ''' isTransient attributes plus one Value element holding a RichText.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
      System.SerializableAttribute(), _
      System.Diagnostics.DebuggerStepThroughAttribute(), _
      System.ComponentModel.DesignerCategoryAttribute("code"), _
      System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")> _
    Public Class RichTextProperty
        Inherits [Property]

        Private valueField As RichText

        ''' <summary>
        ''' Order 0 is counted within this subclass, since the base type contributes only attributes
        ''' and no elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)> _
        Public Property Value() As RichText
            Get
                Return Me.valueField
            End Get
            Set(ByVal value As RichText)
                Me.valueField = value
                ' Calls the base's protected RaisePropertyChanged, so listeners subscribed through
                ' [Property].PropertyChanged are notified of Value changes too.
                Me.RaisePropertyChanged("Value")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds rich text as an optional Body content, a flattened list of further Contents and a
    ''' format attribute.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
      System.SerializableAttribute(), _
      System.Diagnostics.DebuggerStepThroughAttribute(), _
      System.ComponentModel.DesignerCategoryAttribute("code"), _
      System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")> _
    Public Class RichText
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Declared as the abstract Content, so Body may hold any of the four listed content
        ''' subclasses, and xsi:type on the Body element says which one.
        ''' </summary>
        Private bodyField As Content

        Private contentsField() As Content

        Private formatField As String

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)> _
        Public Property Body() As Content
            Get
                Return Me.bodyField
            End Get
            Set(ByVal value As Content)
                Me.bodyField = value
                Me.RaisePropertyChanged("Body")
            End Set
        End Property

        ''' <summary>
        ''' Flattened into repeated Contents elements after Body. Without IsNullable, Nothing
        ''' entries are skipped rather than written as nil, so positions are not preserved through a
        ''' round trip.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Contents", Order:=1)> _
        Public Property Contents() As Content()
            Get
                Return Me.contentsField
            End Get
            Set(ByVal value As Content())
                Me.contentsField = value
                Me.RaisePropertyChanged("Contents")
            End Set
        End Property

        ''' <summary>
        ''' Carried as an attribute on the rich-text element and written only when not Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property format() As String
            Get
                Return Me.formatField
            End Get
            Set(ByVal value As String)
                Me.formatField = value
                Me.RaisePropertyChanged("format")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Abstract base for content. Its four XmlInclude entries are exactly the four subclasses in
    ''' this namespace, and xsi:type on the element selects among them when reading. Shared fields
    ''' cover rendition, intent, format, page and transfer mode.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
    System.SerializableAttribute(), _
    System.Diagnostics.DebuggerStepThroughAttribute(), _
    System.ComponentModel.DesignerCategoryAttribute("code"), _
    System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/"), _
    System.Xml.Serialization.XmlIncludeAttribute(GetType(BinaryContent)), _
    System.Xml.Serialization.XmlIncludeAttribute(GetType(DataHandlerContent)), _
    System.Xml.Serialization.XmlIncludeAttribute(GetType(UrlContent)), _
    System.Xml.Serialization.XmlIncludeAttribute(GetType(UcfContent))> _
    Public MustInherit Class Content
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Nullable and paired with renditionTypeSpecified, so it has three XML states: omitted,
        ''' present as nil, or present with an enum name.
        ''' </summary>
        Private renditionTypeField As System.Nullable(Of RenditionType)

        Private renditionTypeFieldSpecified As Boolean

        Private intentModifierField As System.Nullable(Of ContentIntentModifier)

        Private intentModifierFieldSpecified As Boolean

        Private formatField As String

        ''' <summary>
        ''' An Integer attribute with no Specified flag, so it is always written, as 0 when unset.
        ''' </summary>
        Private pageNumberField As Integer

        Private pageModifierField As String

        Private contentTransferModeField As ContentTransferMode

        Private contentTransferModeFieldSpecified As Boolean

        ''' <summary>
        ''' Written only when renditionTypeSpecified is True. With the flag True and the value
        ''' Nothing, IsNullable yields an element marked xsi:nil. With the flag False, nothing is
        ''' written whatever the value. Reading a present element sets the flag True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=0)> _
        Public Property renditionType() As System.Nullable(Of RenditionType)
            Get
                Return Me.renditionTypeField
            End Get
            Set(ByVal value As System.Nullable(Of RenditionType))
                Me.renditionTypeField = value
                Me.RaisePropertyChanged("renditionType")
            End Set
        End Property

        ''' <summary>
        ''' The serializer matches this flag to renditionType by its name. Renaming either property
        ''' breaks the pairing without any error.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property renditionTypeSpecified() As Boolean
            Get
                Return Me.renditionTypeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.renditionTypeFieldSpecified = value
                Me.RaisePropertyChanged("renditionTypeSpecified")
            End Set
        End Property

        ''' <summary>
        ''' Follows the same three-state rule as renditionType, governed by intentModifierSpecified,
        ''' and is written after it because its Order is 1.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=True, Order:=1)> _
        Public Property intentModifier() As System.Nullable(Of ContentIntentModifier)
            Get
                Return Me.intentModifierField
            End Get
            Set(ByVal value As System.Nullable(Of ContentIntentModifier))
                Me.intentModifierField = value
                Me.RaisePropertyChanged("intentModifier")
            End Set
        End Property

        ''' <summary>
        ''' False by default, so a new content object omits intentModifier until this flag is set
        ''' True alongside the value.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property intentModifierSpecified() As Boolean
            Get
                Return Me.intentModifierFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.intentModifierFieldSpecified = value
                Me.RaisePropertyChanged("intentModifierSpecified")
            End Set
        End Property

        ''' <summary>
        ''' Written as an attribute and omitted when Nothing. Its name matches RichText.format, but
        ''' the two are separate values.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property format() As String
            Get
                Return Me.formatField
            End Get
            Set(ByVal value As String)
                Me.formatField = value
                Me.RaisePropertyChanged("format")
            End Set
        End Property

        ''' <summary>
        ''' Always present in the XML, even on content that was never given a page. An unset object
        ''' writes 0.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property pageNumber() As Integer
            Get
                Return Me.pageNumberField
            End Get
            Set(ByVal value As Integer)
                Me.pageNumberField = value
                Me.RaisePropertyChanged("pageNumber")
            End Set
        End Property

        ''' <summary>
        ''' A free-form string attribute next to pageNumber. Written only when not Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property pageModifier() As String
            Get
                Return Me.pageModifierField
            End Get
            Set(ByVal value As String)
                Me.pageModifierField = value
                Me.RaisePropertyChanged("pageModifier")
            End Set
        End Property

        ''' <summary>
        ''' A non-nullable enum attribute. Its output is controlled only by
        ''' contentTransferModeSpecified, not by its value.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property contentTransferMode() As ContentTransferMode
            Get
                Return Me.contentTransferModeField
            End Get
            Set(ByVal value As ContentTransferMode)
                Me.contentTransferModeField = value
                Me.RaisePropertyChanged("contentTransferMode")
            End Set
        End Property

        ''' <summary>
        ''' False by default, so the transfer mode is omitted from the XML until this flag is set
        ''' True. Assigning contentTransferMode alone does not set it.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property contentTransferModeSpecified() As Boolean
            Get
                Return Me.contentTransferModeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.contentTransferModeFieldSpecified = value
                Me.RaisePropertyChanged("contentTransferModeSpecified")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Content given by reference: adds only a url attribute to the inherited content members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")> _
    Public Class UrlContent
        Inherits Content

        ''' <summary>
        ''' Written only when not Nothing. A UrlContent with no url carries only the shared content
        ''' fields.
        ''' </summary>
        Private urlField As String

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property url() As String
            Get
                Return Me.urlField
            End Get
            Set(ByVal value As String)
                Me.urlField = value
                Me.RaisePropertyChanged("url")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Content tied to a local file path and transfer activity details: adds the LocalFilePath and
    ''' ActivityInfo elements, in that order, after the base Content's elements.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
      System.SerializableAttribute(), _
      System.Diagnostics.DebuggerStepThroughAttribute(), _
      System.ComponentModel.DesignerCategoryAttribute("code"), _
      System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")> _
    Public Class UcfContent
        Inherits Content

        Private localFilePathField As String

        ''' <summary>
        ''' Holds an ActivityInfo object, whose data is written entirely as attributes of the
        ''' ActivityInfo element.
        ''' </summary>
        Private activityInfoField As ActivityInfo

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)> _
        Public Property LocalFilePath() As String
            Get
                Return Me.localFilePathField
            End Get
            Set(ByVal value As String)
                Me.localFilePathField = value
                Me.RaisePropertyChanged("LocalFilePath")
            End Set
        End Property

        ''' <summary>
        ''' Omitted when Nothing, so LocalFilePath can be sent alone.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)> _
        Public Property ActivityInfo() As ActivityInfo
            Get
                Return Me.activityInfoField
            End Get
            Set(ByVal value As ActivityInfo)
                Me.activityInfoField = value
                Me.RaisePropertyChanged("ActivityInfo")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds session, activity and deployment identifiers plus two Boolean flags, all written as
    ''' attributes of one element. The string attributes are omitted when Nothing. The two Boolean
    ''' attributes have no Specified companion, so they are always written, as false by default.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")> _
    Public Class ActivityInfo
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' One of several identifier strings here. Any of them left Nothing is simply absent from
        ''' the element.
        ''' </summary>
        Private sessionIdField As String

        Private initiatorSessionIdField As String

        Private activityIdField As String

        Private autoCloseConnectionField As Boolean

        Private closedField As Boolean

        Private targetDeploymentIdField As String

        Private initiatorDeploymentIdField As String

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property sessionId() As String
            Get
                Return Me.sessionIdField
            End Get
            Set(ByVal value As String)
                Me.sessionIdField = value
                Me.RaisePropertyChanged("sessionId")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property initiatorSessionId() As String
            Get
                Return Me.initiatorSessionIdField
            End Get
            Set(ByVal value As String)
                Me.initiatorSessionIdField = value
                Me.RaisePropertyChanged("initiatorSessionId")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property activityId() As String
            Get
                Return Me.activityIdField
            End Get
            Set(ByVal value As String)
                Me.activityIdField = value
                Me.RaisePropertyChanged("activityId")
            End Set
        End Property

        ''' <summary>
        ''' Written as "true" or "false" on every serialization, even when never set.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property autoCloseConnection() As Boolean
            Get
                Return Me.autoCloseConnectionField
            End Get
            Set(ByVal value As Boolean)
                Me.autoCloseConnectionField = value
                Me.RaisePropertyChanged("autoCloseConnection")
            End Set
        End Property

        ''' <summary>
        ''' Like autoCloseConnection, always emitted. A reader cannot tell an explicit false from an
        ''' unset one.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property closed() As Boolean
            Get
                Return Me.closedField
            End Get
            Set(ByVal value As Boolean)
                Me.closedField = value
                Me.RaisePropertyChanged("closed")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property targetDeploymentId() As String
            Get
                Return Me.targetDeploymentIdField
            End Get
            Set(ByVal value As String)
                Me.targetDeploymentIdField = value
                Me.RaisePropertyChanged("targetDeploymentId")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property initiatorDeploymentId() As String
            Get
                Return Me.initiatorDeploymentIdField
            End Get
            Set(ByVal value As String)
                Me.initiatorDeploymentIdField = value
                Me.RaisePropertyChanged("initiatorDeploymentId")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Content carried inline as bytes inside the XML.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")> _
    Public Class DataHandlerContent
        Inherits Content

        ''' <summary>
        ''' Byte() after the name and () after the field name declare the same type, a byte array,
        ''' so this field and BinaryContent's have the same shape.
        ''' </summary>
        Private valueField As Byte()

        ''' <summary>
        ''' DataType base64Binary writes the bytes as base64 text, so three bytes 1, 2, 3 become
        ''' "AQID", four characters for every three bytes. Nothing writes no element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary", Order:=0)> _
        Public Property Value() As Byte()
            Get
                Return Me.valueField
            End Get
            Set(ByVal value As Byte())
                Me.valueField = value
                Me.RaisePropertyChanged("Value")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Same bytes-as-base64 shape as DataHandlerContent. The serializer tells the two apart only by
    ''' the xsi:type it writes, which decides the subclass that is created on read.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
      System.SerializableAttribute(), _
      System.Diagnostics.DebuggerStepThroughAttribute(), _
      System.ComponentModel.DesignerCategoryAttribute("code"), _
      System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")> _
    Public Class BinaryContent
        Inherits Content

        Private valueField() As Byte

        ''' <summary>
        ''' Encoded as base64 text like DataHandlerContent.Value. The returned array is the stored
        ''' one, so changing its bytes afterwards raises no PropertyChanged.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary", Order:=0)> _
        Public Property Value() As Byte()
            Get
                Return Me.valueField
            End Get
            Set(ByVal value As Byte())
                Me.valueField = value
                Me.RaisePropertyChanged("Value")
            End Set
        End Property
    End Class

End Namespace
