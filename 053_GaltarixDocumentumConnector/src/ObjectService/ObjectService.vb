' Defines the data classes that map a repository object model to and from XML through
' XmlSerializer: a DataObject carries its aspects, identity, a property set, relationships,
' contents and permissions, and typed property classes hold single values or arrays of strings,
' numbers, dates, booleans and object ids. Every property follows one pattern: the setter stores
' the value in its backing field, then raises PropertyChanged with the property name, so bound
' listeners see each assignment. Serialization attributes fix element and attribute names, XML
' namespaces and element order, and pick the concrete type of polymorphic members from the element
' name. Optional value-type members use a companion Specified flag that callers must set for the
' value to be written.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace ObjectService

    ''' <summary>
    ''' Common base for the array-valued properties. The XmlInclude list registers the five array
    ''' subclasses so that a member declared as ArrayProperty or [Property] can be written with an
    ''' xsi:type naming the concrete class and read back as that class; a new array subclass must be
    ''' added to this list or XmlSerializer rejects it at run time.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StringArrayProperty)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ObjectIdArrayProperty)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(NumberArrayProperty)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DateArrayProperty)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BooleanArrayProperty)),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     Serializable()>  _
    Public MustInherit Class ArrayProperty
        Inherits [Property]

        ''' <summary>
        ''' Kept as a plain array; each element becomes one ValueActions element, with no wrapper
        ''' element around the group.
        ''' </summary>
        Private valueActionsField() As ValueAction

        ''' <summary>
        ''' Order:=0 puts ValueActions ahead of the Values or number elements declared by each
        ''' subclass, which also carry Order:=0 within their own class. XmlSerializer writes
        ''' base-class members before derived ones, so this element always precedes the subclass
        ''' values.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ValueActions", Order:=0)>  _
        Public Property ValueActions() As ValueAction()
            Get
                Return Me.valueActionsField
            End Get
            Set
                Me.valueActionsField = value
                ' RaisePropertyChanged is not declared here, so it is the one inherited from
                ' [Property]; every array subclass relies on the same inherited call.
                Me.RaisePropertyChanged("ValueActions")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Describes one action on an array property as a type plus an integer index, both written as
    ''' XML attributes on a ValueActions element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     Serializable()>  _
    Public Class ValueAction
        Implements INotifyPropertyChanged

        Private typeField As ValueActionType

        Private indexField As Integer

        ''' <summary>
        ''' Attribute written on every instance, because there is no Specified flag; a new instance
        ''' writes the enum's default member.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property [type]() As ValueActionType
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
                Me.RaisePropertyChanged("type")
            End Set
        End Property

        ''' <summary>
        ''' Always written as an attribute; an instance whose index was never set writes index="0".
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property index() As Integer
            Get
                Return Me.indexField
            End Get
            Set
                Me.indexField = value
                Me.RaisePropertyChanged("index")
            End Set
        End Property

        ''' <summary>
        ''' Raised by each setter in this class; with no handlers attached, RaiseEvent does nothing.
        ''' </summary>
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Shared by both setters; no comparison with the old value is made, so assigning an
        ''' unchanged value still raises the event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Array property whose entries are ObjectId instances from the core data-model namespace,
    ''' while the class itself sits in the properties namespace, so its XML mixes the two
    ''' namespaces.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     Serializable()>  _
    Public Class ObjectIdArrayProperty
        Inherits ArrayProperty

        Private valuesField() As ObjectId

        ''' <summary>
        ''' IsNullable:=true makes a Nothing entry come out as a Values element with xsi:nil="true"
        ''' rather than being dropped, so the entry count and positions survive a round trip.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Values", IsNullable:=true, Order:=0)>  _
        Public Property Values() As ObjectId()
            Get
                Return Me.valuesField
            End Get
            Set
                ' Only the array reference is stored; changing an element inside the array
                ' afterwards raises no PropertyChanged, only assigning a new array does.
                Me.valuesField = value
                Me.RaisePropertyChanged("Values")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Wraps a single identifier string that is written as an id attribute, for example ObjectId
    ''' with id set to "abc" becomes an element carrying id="abc" in the core namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/"),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     Serializable()>  _
    Public Class ObjectId
        Implements INotifyPropertyChanged

        Private idField As String

        ''' <summary>
        ''' Written only when not Nothing, since XmlSerializer omits reference-type attributes that
        ''' are Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = value
                Me.RaisePropertyChanged("id")
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Array property of dates in which each entry may be absent.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     Serializable()>  _
    Public Class DateArrayProperty
        Inherits ArrayProperty

        ''' <summary>
        ''' Nullable(Of Date) lets a single entry be missing without a sentinel date; HasValue False
        ''' marks the gap.
        ''' </summary>
        Private valuesField() As System.Nullable(Of Date)

        ''' <summary>
        ''' A missing entry is written as a nil Values element; a present entry is written in
        ''' xs:dateTime form.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Values", IsNullable:=true, Order:=0)>  _
        Public Property Values() As System.Nullable(Of Date)()
            Get
                Return Me.valuesField
            End Get
            Set
                Me.valuesField = value
                Me.RaisePropertyChanged("Values")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Array property of booleans in which each entry may be absent.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     Serializable()>  _
    Public Class BooleanArrayProperty
        Inherits ArrayProperty

        Private valuesField() As System.Nullable(Of Boolean)

        ''' <summary>
        ''' As with the date array, a Nothing entry becomes a nil element, so three entries of True,
        ''' Nothing, False give three Values elements with the middle one nil.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Values", IsNullable:=true, Order:=0)>  _
        Public Property Values() As System.Nullable(Of Boolean)()
            Get
                Return Me.valuesField
            End Get
            Set
                Me.valuesField = value
                Me.RaisePropertyChanged("Values")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Array property of numbers whose entries can each be an Integer, Short, Long or Double.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     Serializable()>  _
    Public Class NumberArrayProperty
        Inherits ArrayProperty

        ''' <summary>
        ''' Declared as Object so one array can mix numeric kinds; the runtime type of each entry
        ''' chooses the XML element it is written as.
        ''' </summary>
        Private itemsField() As Object

        ''' <summary>
        ''' The four XmlElement mappings choose the element name from each entry's type: a boxed
        ''' Long becomes a Long element, a boxed Double a Double element. On reading, the element
        ''' name sets the type of the entry, so the array returned holds the same mix. An entry of
        ''' any other type, such as Decimal, makes serialization fail.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Integer", GetType(System.Nullable(Of Integer)), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("Short", GetType(System.Nullable(Of Short)), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("Long", GetType(System.Nullable(Of Long)), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("Double", GetType(System.Nullable(Of Double)), Order:=0)>  _
        Public Property Items() As Object()
            Get
                Return Me.itemsField
            End Get
            Set
                Me.itemsField = value
                Me.RaisePropertyChanged("Items")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Array property of strings.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     Serializable()>  _
    Public Class StringArrayProperty
        Inherits ArrayProperty

        Private valuesField() As String

        ''' <summary>
        ''' Nothing entries are kept as nil Values elements instead of being skipped.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Values", IsNullable:=true, Order:=0)>  _
        Public Property Values() As String()
            Get
                Return Me.valuesField
            End Get
            Set
                Me.valuesField = value
                Me.RaisePropertyChanged("Values")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Property holding one ObjectId, written as a nested element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     Serializable()>  _
    Public Class ObjectIdProperty
        Inherits [Property]

        Private valueField As ObjectId

        ''' <summary>
        ''' A Nothing value is left out of the XML, because IsNullable is not set on this element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Value() As ObjectId
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
                Me.RaisePropertyChanged("Value")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Property holding one boolean.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     Serializable()>  _
    Public Class BooleanProperty
        Inherits [Property]

        Private valueField As Boolean

        ''' <summary>
        ''' No ValueSpecified companion exists here, so the element is always written; an unset
        ''' instance writes false.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Value() As Boolean
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
                Me.RaisePropertyChanged("Value")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Property holding one date whose presence in the XML is governed by ValueSpecified.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     Serializable()>  _
    Public Class DateProperty
        Inherits [Property]

        Private valueField As Date

        ''' <summary>
        ''' Backing field for ValueSpecified; it starts False, so a new DateProperty writes no Value
        ''' element until the flag is set.
        ''' </summary>
        Private valueFieldSpecified As Boolean

        ''' <summary>
        ''' Setting Value does not touch ValueSpecified: callers must set both, in either order, or
        ''' the date is silently left out of the output. An unset Value is Date.MinValue.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Value() As Date
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
                Me.RaisePropertyChanged("Value")
            End Set
        End Property

        ''' <summary>
        ''' XmlSerializer reads this flag to decide whether to write Value and sets it to True when
        ''' a Value element is read; XmlIgnore stops the flag itself from appearing in the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property ValueSpecified() As Boolean
            Get
                Return Me.valueFieldSpecified
            End Get
            Set
                Me.valueFieldSpecified = value
                Me.RaisePropertyChanged("ValueSpecified")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Property holding one number of a kind chosen at run time.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     Serializable()>  _
    Public Class NumberProperty
        Inherits [Property]

        Private itemField As Object

        ''' <summary>
        ''' The runtime type of Item picks the element name; assigning CLng(7) writes a Long element
        ''' holding 7, while a Double writes a Double element. Unlike the array version these map
        ''' plain value types, and a value of any other type, or a type mismatch such as a Single,
        ''' fails to serialize.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Long", GetType(Long), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("Double", GetType(Double), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("Integer", GetType(Integer), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("Short", GetType(Short), Order:=0)>  _
        Public Property Item() As Object
            Get
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
                Me.RaisePropertyChanged("Item")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Property holding one string.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     Serializable()>  _
    Public Class StringProperty
        Inherits [Property]

        Private valueField As String

        ''' <summary>
        ''' A Nothing value is omitted from the XML, and reading that XML back leaves Value as
        ''' Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Value() As String
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
                Me.RaisePropertyChanged("Value")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Relationship whose target is a complete DataObject embedded inline, so serializing it writes
    ''' the whole target object, including its own relationships.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/"),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     Serializable()>  _
    Public Class ObjectRelationship
        Inherits Relationship

        Private targetField As DataObject

        ''' <summary>
        ''' Because the target is a full DataObject, a chain of ObjectRelationship targets nests in
        ''' the XML as deep as the chain goes.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Target() As DataObject
            Get
                Return Me.targetField
            End Get
            Set
                Me.targetField = value
                Me.RaisePropertyChanged("Target")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Root object of the model: it ties together aspects, an identity, a property set,
    ''' relationships, contents and permissions, plus type and transientId attributes. Each member
    ''' is set independently; nothing here checks that they agree with one another.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/"),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     Serializable()>  _
    Public Class DataObject
        Implements INotifyPropertyChanged

        Private aspectsField() As Aspect

        Private identityField As ObjectIdentity

        Private propertiesField As PropertySet

        Private relationshipsField() As Relationship

        Private contentsField() As Content

        Private permissionsField() As Permission

        Private typeField As String

        Private transientIdField As String

        ''' <summary>
        ''' Order values 0 to 5 across the elements fix their sequence as Aspects, Identity,
        ''' Properties, Relationships, Contents, Permissions; a new element needs its own Order,
        ''' because XmlSerializer rejects a class that sets Order on some elements and not on
        ''' others.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Aspects", Order:=0)>  _
        Public Property Aspects() As Aspect()
            Get
                Return Me.aspectsField
            End Get
            Set
                Me.aspectsField = value
                Me.RaisePropertyChanged("Aspects")
            End Set
        End Property

        ''' <summary>
        ''' Single identity element; which kind of identity it holds is decided by
        ''' ObjectIdentity.Item.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property Identity() As ObjectIdentity
            Get
                Return Me.identityField
            End Get
            Set
                Me.identityField = value
                Me.RaisePropertyChanged("Identity")
            End Set
        End Property

        ''' <summary>
        ''' The whole property set is one nested element; replacing it raises PropertyChanged here,
        ''' while edits inside the set do not.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property Properties() As PropertySet
            Get
                Return Me.propertiesField
            End Get
            Set
                Me.propertiesField = value
                Me.RaisePropertyChanged("Properties")
            End Set
        End Property

        ''' <summary>
        ''' Declared with the Relationship base type, so ObjectRelationship and
        ''' ReferenceRelationship instances share this one array and are each written as repeated
        ''' Relationships elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Relationships", Order:=3)>  _
        Public Property Relationships() As Relationship()
            Get
                Return Me.relationshipsField
            End Get
            Set
                Me.relationshipsField = value
                Me.RaisePropertyChanged("Relationships")
            End Set
        End Property

        ''' <summary>
        ''' Repeated Contents elements with no wrapper; a Nothing array writes no elements at all.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Contents", Order:=4)>  _
        Public Property Contents() As Content()
            Get
                Return Me.contentsField
            End Get
            Set
                Me.contentsField = value
                Me.RaisePropertyChanged("Contents")
            End Set
        End Property

        ''' <summary>
        ''' Repeated Permissions elements, written last because of Order:=5.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Permissions", Order:=5)>  _
        Public Property Permissions() As Permission()
            Get
                Return Me.permissionsField
            End Get
            Set
                Me.permissionsField = value
                Me.RaisePropertyChanged("Permissions")
            End Set
        End Property

        ''' <summary>
        ''' Written as an XML attribute, so it is a plain string and is omitted when Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property [type]() As String
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
                Me.RaisePropertyChanged("type")
            End Set
        End Property

        ''' <summary>
        ''' Attribute written only when set; nothing in this class fills it in automatically.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property transientId() As String
            Get
                Return Me.transientIdField
            End Get
            Set
                Me.transientIdField = value
                Me.RaisePropertyChanged("transientId")
            End Set
        End Property

        ''' <summary>
        ''' Raised once per assignment to any of the eight properties above.
        ''' </summary>
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Names an aspect attached to a DataObject, with an optional intent modifier.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/"),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     Serializable()>  _
    Public Class Aspect
        Implements INotifyPropertyChanged

        Private nameField As String

        Private intentModifierField As AspectIntentModifier

        ''' <summary>
        ''' Starts False, so intentModifier is not written until a caller sets this flag.
        ''' </summary>
        Private intentModifierFieldSpecified As Boolean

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

        ''' <summary>
        ''' Written only when intentModifierSpecified is True; assigning this property alone leaves
        ''' the attribute out of the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property intentModifier() As AspectIntentModifier
            Get
                Return Me.intentModifierField
            End Get
            Set
                Me.intentModifierField = value
                Me.RaisePropertyChanged("intentModifier")
            End Set
        End Property

        ''' <summary>
        ''' Set by XmlSerializer to True when an intentModifier attribute is read, so reading and
        ''' writing back keeps the attribute.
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

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Identifies an object in one of six ways held in Item, with an optional valueType attribute
    ''' and a repository name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/"),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     Serializable()>  _
    Public Class ObjectIdentity
        Implements INotifyPropertyChanged

        ''' <summary>
        ''' Holds exactly one identity form at a time; its runtime type decides which element is
        ''' written.
        ''' </summary>
        Private itemField As Object

        Private valueTypeField As ObjectIdentityType

        Private valueTypeFieldSpecified As Boolean

        Private repositoryNameField As String

        ''' <summary>
        ''' The element name and the runtime type of Item map one to one: a String is written as
        ''' StringUri, an ObjectId as ObjectId, an ObjectPath as ObjectPath, and so on. On reading,
        ''' the element name decides which class is created. CompositeObjectId and ObjectKey have
        ''' the same shape, so only the element name tells them apart.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("StringUri", GetType(String), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("Qualification", GetType(Qualification), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ObjectKey", GetType(ObjectKey), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ObjectId", GetType(ObjectId), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ObjectPath", GetType(ObjectPath), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("CompositeObjectId", GetType(CompositeObjectId), Order:=0)>  _
        Public Property Item() As Object
            Get
                Return Me.itemField
            End Get
            Set
                Me.itemField = value
                Me.RaisePropertyChanged("Item")
            End Set
        End Property

        ''' <summary>
        ''' Independent of Item: the code does not derive it from the type of Item, so callers set
        ''' the two consistently themselves.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property valueType() As ObjectIdentityType
            Get
                Return Me.valueTypeField
            End Get
            Set
                Me.valueTypeField = value
                Me.RaisePropertyChanged("valueType")
            End Set
        End Property

        ''' <summary>
        ''' Must be True for valueType to be written; XmlSerializer sets it when the attribute is
        ''' present on reading.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property valueTypeSpecified() As Boolean
            Get
                Return Me.valueTypeFieldSpecified
            End Get
            Set
                Me.valueTypeFieldSpecified = value
                Me.RaisePropertyChanged("valueTypeSpecified")
            End Set
        End Property

        ''' <summary>
        ''' Plain string attribute, omitted when Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property repositoryName() As String
            Get
                Return Me.repositoryNameField
            End Get
            Set
                Me.repositoryNameField = value
                Me.RaisePropertyChanged("repositoryName")
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Identity made of a property set plus an object type name; written only as the
    ''' CompositeObjectId choice of ObjectIdentity.Item.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/"),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     Serializable()>  _
    Public Class CompositeObjectId
        Implements INotifyPropertyChanged

        Private propertySetField As PropertySet

        Private objectTypeField As String

        ''' <summary>
        ''' The property set is the identifying content; a Nothing set writes no PropertySet
        ''' element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property PropertySet() As PropertySet
            Get
                Return Me.propertySetField
            End Get
            Set
                Me.propertySetField = value
                Me.RaisePropertyChanged("PropertySet")
            End Set
        End Property

        ''' <summary>
        ''' Type name written as an attribute alongside the nested property set.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property objectType() As String
            Get
                Return Me.objectTypeField
            End Get
            Set
                Me.objectTypeField = value
                Me.RaisePropertyChanged("objectType")
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Same members and XML layout as CompositeObjectId; the element name used by
    ''' ObjectIdentity.Item is the only thing that separates the two in XML.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/"),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     Serializable()>  _
    Public Class ObjectKey
        Implements INotifyPropertyChanged

        Private propertySetField As PropertySet

        Private objectTypeField As String

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property PropertySet() As PropertySet
            Get
                Return Me.propertySetField
            End Get
            Set
                Me.propertySetField = value
                Me.RaisePropertyChanged("PropertySet")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property objectType() As String
            Get
                Return Me.objectTypeField
            End Get
            Set
                Me.objectTypeField = value
                Me.RaisePropertyChanged("objectType")
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Identity given as a single path string, written as a path attribute.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/"),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     Serializable()>  _
    Public Class ObjectPath
        Implements INotifyPropertyChanged

        Private pathField As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property path() As String
            Get
                Return Me.pathField
            End Get
            Set
                Me.pathField = value
                Me.RaisePropertyChanged("path")
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Identity given as a string in an element, qualified by an optional value type and an object
    ''' type name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/"),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     Serializable()>  _
    Public Class Qualification
        Implements INotifyPropertyChanged

        Private stringField As String

        Private qualificationValueTypeField As QualificationValueType

        Private qualificationValueTypeFieldSpecified As Boolean

        Private objectTypeField As String

        ''' <summary>
        ''' Bracketed because String is a keyword; the XML element and the PropertyChanged name are
        ''' both the plain word String.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property [String]() As String
            Get
                Return Me.stringField
            End Get
            Set
                Me.stringField = value
                Me.RaisePropertyChanged("String")
            End Set
        End Property

        ''' <summary>
        ''' Written only while qualificationValueTypeSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property qualificationValueType() As QualificationValueType
            Get
                Return Me.qualificationValueTypeField
            End Get
            Set
                Me.qualificationValueTypeField = value
                Me.RaisePropertyChanged("qualificationValueType")
            End Set
        End Property

        ''' <summary>
        ''' Starts False; set it together with qualificationValueType, or the value type is left out
        ''' of the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property qualificationValueTypeSpecified() As Boolean
            Get
                Return Me.qualificationValueTypeFieldSpecified
            End Get
            Set
                Me.qualificationValueTypeFieldSpecified = value
                Me.RaisePropertyChanged("qualificationValueTypeSpecified")
            End Set
        End Property

        ''' <summary>
        ''' Always-optional attribute: it appears only when not Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property objectType() As String
            Get
                Return Me.objectTypeField
            End Get
            Set
                Me.objectTypeField = value
                Me.RaisePropertyChanged("objectType")
            End Set
        End Property

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Relationship that points to its target through an ObjectIdentity instead of embedding the
    ''' target DataObject as ObjectRelationship does, so the XML holds only the identity.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/"),  _
     DebuggerStepThroughAttribute(),  _
     DesignerCategoryAttribute("code"),  _
     Serializable()>  _
    Public Class ReferenceRelationship
        Inherits Relationship

        Private targetField As ObjectIdentity

        ''' <summary>
        ''' Only the identity is stored; any data of the target object has to be obtained from that
        ''' identity elsewhere.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Target() As ObjectIdentity
            Get
                Return Me.targetField
            End Get
            Set
                Me.targetField = value
                Me.RaisePropertyChanged("Target")
            End Set
        End Property
    End Class
End Namespace
