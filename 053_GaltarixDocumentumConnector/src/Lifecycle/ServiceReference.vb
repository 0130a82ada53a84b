' Defines the XML data classes for a lifecycle request and the objects it carries: typed single
' and array property values, object keys, paths, qualifications, identity sets, operation options
' and a family of profiles. Each property has its own private backing field. Each setter stores
' the value and then calls RaisePropertyChanged with the property's name, so data-binding
' listeners are told about every assignment. XmlSerializer reads the attributes to map each member
' to an element or an attribute, in the listed Order, under the namespace on its class. A request
' is a getLifecycle that holds an ObjectIdentitySet of identities and OperationOptions, and its
' Profiles array may hold any listed Profile subclass.
Namespace Lifecycle

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class DateArrayProperty
        Inherits ArrayProperty

        ''' <summary>
        ''' Holds the dates in order, and each entry is nullable so a missing date can sit between
        ''' present ones. The XmlElement attribute flattens the array, so each entry becomes its own
        ''' Values element with no wrapper. IsNullable makes a Nothing entry appear as an element
        ''' marked xsi:nil instead of being dropped, which keeps the positions of the later entries.
        ''' </summary>
        Private valuesField() As System.Nullable(Of Date)

        <System.Xml.Serialization.XmlElementAttribute("Values", IsNullable:=true, Order:=0)>  _
        Public Property Values() As System.Nullable(Of Date)()
            Get
                Return Me.valuesField
            End Get
            Set
                ' The array is kept by reference. If the caller later changes elements of that
                ' same array, this object sees the changes but raises no notification; only
                ' assigning a new array raises one.
                Me.valuesField = value
                Me.RaisePropertyChanged("Values")
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class BooleanArrayProperty
        Inherits ArrayProperty

        ''' <summary>
        ''' Three-state entries: True, False or Nothing. Because of IsNullable, a Nothing entry
        ''' keeps its slot in the output as a nil Values element, just as in DateArrayProperty.
        ''' </summary>
        Private valuesField() As System.Nullable(Of Boolean)

        <System.Xml.Serialization.XmlElementAttribute("Values", IsNullable:=true, Order:=0)>  _
        Public Property Values() As System.Nullable(Of Boolean)()
            Get
                Return Me.valuesField
            End Get
            Set
                ' Same reference-keeping rule as DateArrayProperty: replacing the array notifies,
                ' but editing its elements in place does not.
                Me.valuesField = value
                Me.RaisePropertyChanged("Values")
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class NumberArrayProperty
        Inherits ArrayProperty

        ''' <summary>
        ''' Held as Object because the entries may mix numeric kinds. The runtime type of each
        ''' entry, not its position, picks the element name it is written under.
        ''' </summary>
        Private itemsField() As Object

        ''' <summary>
        ''' The four XmlElement attributes form a choice keyed by type: a Short entry is written as
        ''' Short, an Integer as Integer, a Long as Long and a Double as Double. For example, Items
        ''' = {CShort(3), 7L, 2.5} serializes as Short 3, then Long 7, then Double 2.5, and reading
        ''' it back gives each value the type of its element. The serializer can't map an entry of
        ''' any other type, such as Decimal, to an element name. All four share Order 0 because they
        ''' are alternatives at one position in the sequence.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Short", GetType(System.Nullable(Of Short)), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("Integer", GetType(System.Nullable(Of Integer)), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("Long", GetType(System.Nullable(Of Long)), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("Double", GetType(System.Nullable(Of Double)), Order:=0)>  _
        Public Property Items() As Object()
            Get
                Return Me.itemsField
            End Get
            Set
                ' The setter accepts any Object array. The restriction to the four mapped numeric
                ' types applies only when the instance is serialized.
                Me.itemsField = value
                Me.RaisePropertyChanged("Items")
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class StringArrayProperty
        Inherits ArrayProperty

        ''' <summary>
        ''' String is a reference type, so it needs no Nullable wrapper. IsNullable still writes a
        ''' Nothing entry as a nil Values element, so its position is kept.
        ''' </summary>
        Private valuesField() As String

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

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ObjectIdProperty
        Inherits [Property]

        ''' <summary>
        ''' Holds a single ObjectId. IsNullable is not set on this element, so a Nothing value
        ''' writes no Value element at all.
        ''' </summary>
        Private valueField As ObjectId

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

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class BooleanProperty
        Inherits [Property]

        ''' <summary>
        ''' A Boolean with no Specified companion, so Value is always written. A value that was
        ''' never set goes out as false, which looks the same as an explicit False.
        ''' </summary>
        Private valueField As Boolean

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

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class DateProperty
        Inherits [Property]

        ''' <summary>
        ''' Date is a value type with no Nothing state. valueFieldSpecified is the only record of
        ''' whether a date was actually supplied.
        ''' </summary>
        Private valueField As Date

        Private valueFieldSpecified As Boolean

        ''' <summary>
        ''' Setting Value does not change ValueSpecified. The caller must also set ValueSpecified to
        ''' True; otherwise the serializer leaves the Value element out and the assigned date is not
        ''' sent.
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
        ''' XmlIgnore keeps this flag out of the XML. The serializer finds it by its name, the
        ''' member name followed by Specified. On writing, the flag decides whether Value is
        ''' emitted. On reading, the serializer sets it to True when a Value element was present, so
        ''' ValueSpecified = False on a received instance means no date came in.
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

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class NumberProperty
        Inherits [Property]

        ''' <summary>
        ''' A single number whose runtime type picks its element name. The mapped types here are
        ''' plain Short, Integer, Double and Long, not the Nullable forms used by
        ''' NumberArrayProperty.
        ''' </summary>
        Private itemField As Object

        ''' <summary>
        ''' Example: Item = 5 stores a boxed Integer, because a plain VB literal 5 is Integer, and
        ''' is written as an Integer element. Item = 5L is written as Long, and Item = 5.0 as
        ''' Double. The declared type of the value decides the element, not its size, so a caller
        ''' who needs a Long element must pass a Long.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Short", GetType(Short), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("Integer", GetType(Integer), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("Double", GetType(Double), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("Long", GetType(Long), Order:=0)>  _
        Public Property Item() As Object
            Get
                Return Me.itemField
            End Get
            Set
                ' Any Object is accepted here. Only serialization requires one of the four mapped
                ' types, so a wrong type is not caught until then.
                Me.itemField = value
                Me.RaisePropertyChanged("Item")
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class StringProperty
        Inherits [Property]

        ''' <summary>
        ''' IsNullable is off, so a Nothing Value writes no element and an absent element reads back
        ''' as Nothing.
        ''' </summary>
        Private valueField As String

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

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ObjectKey
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' ObjectKey and the classes below it inherit directly from Object. Each declares its own
        ''' PropertyChanged event and RaisePropertyChanged instead of sharing a base. PropertySet is
        ''' written as the single child element of the key.
        ''' </summary>
        Private propertySetField As PropertySet

        ''' <summary>
        ''' Written as an attribute on the ObjectKey element. A Nothing value writes no attribute.
        ''' </summary>
        Private objectTypeField As String

        ''' <summary>
        ''' RaiseEvent with no subscribers does nothing. The setters therefore behave the same
        ''' whether or not anything is listening.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Attributes are not part of the element sequence, so only PropertySet carries an Order.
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

        ''' <summary>
        ''' Protected so derived code can notify as well. It creates a new PropertyChangedEventArgs
        ''' on each call and passes Me as the sender, so a handler shared by several instances can
        ''' tell which one changed.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ObjectPath
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' path is the only data member and is written as an attribute, so an ObjectPath element
        ''' has no child content.
        ''' </summary>
        Private pathField As String

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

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

        ''' <summary>
        ''' The setter passes the name "path" in lowercase, matching the property exactly. Listeners
        ''' that filter on the name depend on this match.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Class Qualification
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Backs the bracketed [String] property. The brackets are needed because String is a VB
        ''' keyword, and the element written is named String.
        ''' </summary>
        Private stringField As String

        ''' <summary>
        ''' Holds the enum value, which defaults to its zero member when never set. Only
        ''' qualificationValueTypeFieldSpecified shows whether that value was meant.
        ''' </summary>
        Private qualificationValueTypeField As QualificationValueType

        Private qualificationValueTypeFieldSpecified As Boolean

        Private objectTypeField As String

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property [String]() As String
            Get
                Return Me.stringField
            End Get
            Set
                Me.stringField = value
                ' The notification name is "String" without brackets. That is the property name
                ' seen through reflection and data binding.
                Me.RaisePropertyChanged("String")
            End Set
        End Property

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
        ''' Set this to True together with qualificationValueType, or the attribute is dropped on
        ''' writing. After reading, True means the attribute was present in the input.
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
        ''' A string attribute. Like ObjectKey.objectType, it writes nothing when it is Nothing.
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

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://lifecycle.core.services.fs.documentum.emc.com/")>  _
    Public Class getLifecycle
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' The identities of the objects the request applies to. With options, this is one of the
        ''' two child elements of the request.
        ''' </summary>
        Private objectIdsField As ObjectIdentitySet

        Private optionsField As OperationOptions

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Form Unqualified writes this element and options with no namespace prefix, even though
        ''' the class itself is in the lifecycle services namespace.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property objectIds() As ObjectIdentitySet
            Get
                Return Me.objectIdsField
            End Get
            Set
                Me.objectIdsField = value
                Me.RaisePropertyChanged("objectIds")
            End Set
        End Property

        ''' <summary>
        ''' Order 1 puts options after objectIds. XmlSerializer requires that once one element
        ''' member of a class has an Order, every element member has one, so a new member added here
        ''' needs one too.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property options() As OperationOptions
            Get
                Return Me.optionsField
            End Get
            Set
                Me.optionsField = value
                Me.RaisePropertyChanged("options")
            End Set
        End Property

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ObjectIdentitySet
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Flattened: each ObjectIdentity becomes a repeated Identities element directly under the
        ''' set, with no wrapper. A Nothing array writes none.
        ''' </summary>
        Private identitiesField() As ObjectIdentity

        ''' <summary>
        ''' A Boolean attribute with no Specified flag, so it is always written, as false when it
        ''' was never set.
        ''' </summary>
        Private isInternalField As Boolean

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        <System.Xml.Serialization.XmlElementAttribute("Identities", Order:=0)>  _
        Public Property Identities() As ObjectIdentity()
            Get
                Return Me.identitiesField
            End Get
            Set
                Me.identitiesField = value
                Me.RaisePropertyChanged("Identities")
            End Set
        End Property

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

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Class OperationOptions
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' The PropertySet comes first at Order 0, ahead of all Profiles elements.
        ''' </summary>
        Private propertiesField As PropertySet

        ''' <summary>
        ''' Declared as the abstract Profile type, so every entry is a concrete subclass. The
        ''' serializer writes each entry with an xsi:type that names its actual class. It can do
        ''' that only for the types listed in Profile's XmlInclude attributes. For example, a
        ''' LifecycleExecutionProfile entry with testOnly True is written as a Profiles element
        ''' typed as LifecycleExecutionProfile with testOnly set to true.
        ''' </summary>
        Private profilesField() As Profile

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Properties() As PropertySet
            Get
                Return Me.propertiesField
            End Get
            Set
                Me.propertiesField = value
                Me.RaisePropertyChanged("Properties")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute("Profiles", Order:=1)>  _
        Public Property Profiles() As Profile()
            Get
                Return Me.profilesField
            End Get
            Set
                Me.profilesField = value
                Me.RaisePropertyChanged("Profiles")
            End Set
        End Property

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(VdmRetrieveProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(VdmUpdateProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RichTextProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(LifecycleExecutionProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SearchProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MoveProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CopyProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CheckoutProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CheckinProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PermissionProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RelationshipProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ClusteringProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ContentProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PropertyProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ContentTransferProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SchemaProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeleteProfile))>  _
    Public MustInherit Class Profile
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' MustInherit with no data members: it only supplies the change event and the helper that
        ''' its subclasses' setters call. The XmlInclude list tells the serializer which derived
        ''' types may appear wherever a Profile is declared. A subclass missing from that list can't
        ''' be written through a Profile-typed member such as OperationOptions.Profiles.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' It lives on the base class because VB lets only the declaring class use RaiseEvent on an
        ''' event. Subclasses such as CreateProfile therefore notify by calling this method instead
        ''' of raising the event themselves.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class CreateProfile
        Inherits Profile

        ''' <summary>
        ''' Flattened into repeated DocumentLabels elements with no wrapper. A Nothing array writes
        ''' none, and an empty array also writes none.
        ''' </summary>
        Private documentLabelsField() As String

        ''' <summary>
        ''' A Boolean attribute with no Specified flag, so it is written on every CreateProfile, as
        ''' false when it was never set.
        ''' </summary>
        Private documentCheckoutField As Boolean

        <System.Xml.Serialization.XmlElementAttribute("DocumentLabels", Order:=0)>  _
        Public Property DocumentLabels() As String()
            Get
                Return Me.documentLabelsField
            End Get
            Set
                Me.documentLabelsField = value
                Me.RaisePropertyChanged("DocumentLabels")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property documentCheckout() As Boolean
            Get
                Return Me.documentCheckoutField
            End Get
            Set
                Me.documentCheckoutField = value
                Me.RaisePropertyChanged("documentCheckout")
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class VdmRetrieveProfile
        Inherits Profile

        ''' <summary>
        ''' Always written as an attribute, as false by default, because it has no Specified flag.
        ''' </summary>
        Private shouldFollowAssemblyField As Boolean

        ''' <summary>
        ''' A string attribute, left out entirely when it is Nothing.
        ''' </summary>
        Private bindingField As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property shouldFollowAssembly() As Boolean
            Get
                Return Me.shouldFollowAssemblyField
            End Get
            Set
                Me.shouldFollowAssemblyField = value
                Me.RaisePropertyChanged("shouldFollowAssembly")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property binding() As String
            Get
                Return Me.bindingField
            End Get
            Set
                Me.bindingField = value
                Me.RaisePropertyChanged("binding")
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class VdmUpdateProfile
        Inherits Profile

        ''' <summary>
        ''' Flattened into repeated Labels elements, in array order.
        ''' </summary>
        Private labelsField() As String

        ''' <summary>
        ''' versionStrategy and updateMethod are enums, and each is paired with a Specified flag.
        ''' retainLock and convertToSimple are plain Booleans that are always written.
        ''' </summary>
        Private versionStrategyField As VersionStrategy

        Private versionStrategyFieldSpecified As Boolean

        Private retainLockField As Boolean

        Private updateMethodField As ListUpdateMethod

        Private updateMethodFieldSpecified As Boolean

        Private convertToSimpleField As Boolean

        <System.Xml.Serialization.XmlElementAttribute("Labels", Order:=0)>  _
        Public Property Labels() As String()
            Get
                Return Me.labelsField
            End Get
            Set
                Me.labelsField = value
                Me.RaisePropertyChanged("Labels")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property versionStrategy() As VersionStrategy
            Get
                Return Me.versionStrategyField
            End Get
            Set
                ' Assigning a strategy does not set versionStrategySpecified. That flag must also
                ' be set to True, or the attribute is left out when the profile is written.
                Me.versionStrategyField = value
                Me.RaisePropertyChanged("versionStrategy")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property versionStrategySpecified() As Boolean
            Get
                Return Me.versionStrategyFieldSpecified
            End Get
            Set
                Me.versionStrategyFieldSpecified = value
                Me.RaisePropertyChanged("versionStrategySpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property retainLock() As Boolean
            Get
                Return Me.retainLockField
            End Get
            Set
                Me.retainLockField = value
                Me.RaisePropertyChanged("retainLock")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property updateMethod() As ListUpdateMethod
            Get
                Return Me.updateMethodField
            End Get
            Set
                ' The same rule as versionStrategy applies: updateMethodSpecified must be True for
                ' this attribute to be written.
                Me.updateMethodField = value
                Me.RaisePropertyChanged("updateMethod")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property updateMethodSpecified() As Boolean
            Get
                Return Me.updateMethodFieldSpecified
            End Get
            Set
                Me.updateMethodFieldSpecified = value
                Me.RaisePropertyChanged("updateMethodSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property convertToSimple() As Boolean
            Get
                Return Me.convertToSimpleField
            End Get
            Set
                Me.convertToSimpleField = value
                Me.RaisePropertyChanged("convertToSimple")
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class LifecycleExecutionProfile
        Inherits Profile

        ''' <summary>
        ''' Three Boolean flags with no Specified companions, so all three are written as attributes
        ''' every time the profile is serialized.
        ''' </summary>
        Private testOnlyField As Boolean

        Private bypassEntryCriteriaField As Boolean

        Private resetToBaseField As Boolean

        ''' <summary>
        ''' Example: a LifecycleExecutionProfile with only testOnly set to True still writes
        ''' bypassEntryCriteria and resetToBase as false next to testOnly as true. The receiver
        ''' always gets all three values.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property testOnly() As Boolean
            Get
                Return Me.testOnlyField
            End Get
            Set
                Me.testOnlyField = value
                Me.RaisePropertyChanged("testOnly")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property bypassEntryCriteria() As Boolean
            Get
                Return Me.bypassEntryCriteriaField
            End Get
            Set
                Me.bypassEntryCriteriaField = value
                Me.RaisePropertyChanged("bypassEntryCriteria")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property resetToBase() As Boolean
            Get
                Return Me.resetToBaseField
            End Get
            Set
                Me.resetToBaseField = value
                Me.RaisePropertyChanged("resetToBase")
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class SearchProfile
        Inherits Profile

        ''' <summary>
        ''' The only member of SearchProfile, and it is always written as an attribute.
        ''' </summary>
        Private isAsyncCallField As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isAsyncCall() As Boolean
            Get
                Return Me.isAsyncCallField
            End Get
            Set
                Me.isAsyncCallField = value
                Me.RaisePropertyChanged("isAsyncCall")
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class RichTextProfile
        Inherits Profile

        ''' <summary>
        ''' The two template strings are child elements, ImageUrlTemplate at Order 0 and then
        ''' AnchorUrlTemplate at Order 1. A Nothing template writes no element.
        ''' </summary>
        Private imageUrlTemplateField As String

        Private anchorUrlTemplateField As String

        ''' <summary>
        ''' Written as an attribute, so it is not counted in the element order. It is always
        ''' present, as false when it was never set.
        ''' </summary>
        Private transferContentField As Boolean

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property ImageUrlTemplate() As String
            Get
                Return Me.imageUrlTemplateField
            End Get
            Set
                Me.imageUrlTemplateField = value
                Me.RaisePropertyChanged("ImageUrlTemplate")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property AnchorUrlTemplate() As String
            Get
                Return Me.anchorUrlTemplateField
            End Get
            Set
                Me.anchorUrlTemplateField = value
                Me.RaisePropertyChanged("AnchorUrlTemplate")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property transferContent() As Boolean
            Get
                Return Me.transferContentField
            End Get
            Set
                Me.transferContentField = value
                Me.RaisePropertyChanged("transferContent")
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class MoveProfile
        Inherits Profile

        ''' <summary>
        ''' The only member of MoveProfile, written as an attribute on every instance, as false by
        ''' default.
        ''' </summary>
        Private isNonCurrentObjectAllowedField As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isNonCurrentObjectAllowed() As Boolean
            Get
                Return Me.isNonCurrentObjectAllowedField
            End Get
            Set
                Me.isNonCurrentObjectAllowedField = value
                Me.RaisePropertyChanged("isNonCurrentObjectAllowed")
            End Set
        End Property
    End Class
End Namespace
