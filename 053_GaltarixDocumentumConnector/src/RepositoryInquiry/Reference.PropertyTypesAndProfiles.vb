' Defines the XML data contracts for typed property values and operation profiles, with
' System.Xml.Serialization attributes telling XmlSerializer which element or attribute each public
' property maps to. The property classes each hold one value slot, scalar or array, and derive
' from the [Property] and ArrayProperty bases. The profile classes derive from the abstract
' Profile, whose include list lets a Profile-typed member carry any listed subclass. Every setter
' stores the incoming value and then raises PropertyChanged under the property's own name.
' Value-type members that may be absent are paired with an XxxSpecified flag, which the caller
' must set to True for the member to be sent.
Option Strict On
Option Explicit On

Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.ServiceModel
Imports System.Xml.Serialization


Namespace RepositoryInquiry
    
    ''' <summary>
    ''' Multi-valued string property. XmlElement is applied to the array without XmlArray, so each
    ''' entry is written as its own sibling Values element with no wrapping container.
    ''' DebuggerStepThrough makes the debugger step over these trivial accessors instead of stopping
    ''' in them.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
     System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class StringArrayProperty
        Inherits ArrayProperty
        
        ''' <summary>
        ''' Holds the caller's array reference itself, since the setter assigns rather than copies.
        ''' Later edits to that array change what is serialized, and they raise no PropertyChanged.
        ''' </summary>
        Private valuesField() As String
        
        ''' <summary>
        ''' IsNullable:=true writes a Nothing entry as an empty Values element carrying
        ''' xsi:nil="true", and such an element reads back as Nothing, so positions survive a round
        ''' trip. For example, {"a", Nothing, "b"} yields three Values elements, and the middle one
        ''' is nil.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Values", IsNullable:=true, Order:=0)>  _
        Public Property Values() As String()
            Get
                Return Me.valuesField
            End Get
            Set
                Me.valuesField = value
                ' Raised on every assignment, including reassigning the same array, because the
                ' setter makes no comparison. RaisePropertyChanged is not declared in this class,
                ' so the call reaches the ArrayProperty base.
                Me.RaisePropertyChanged("Values")
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Multi-valued numeric property whose entries may mix widths. Each entry of Items is written
    ''' as an Integer, Long, Double or Short element chosen from that entry's runtime type. All four
    ''' share Order 0 because together they form one repeated choice, not four separate fields.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class NumberArrayProperty
        Inherits ArrayProperty
        
        ''' <summary>
        ''' Typed As Object so one array can hold entries of different numeric types. An entry of
        ''' any type outside the four listed, such as Decimal, has no element name to map to, and
        ''' serialization fails.
        ''' </summary>
        Private itemsField() As Object
        
        ''' <summary>
        ''' On reading, the element name decides which boxed type lands in each slot. A consumer
        ''' must therefore test each entry's type: an Integer element arrives as a boxed Integer
        ''' even when every other entry is Long, and DirectCast(entry, Long) on it throws
        ''' InvalidCastException.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Integer", GetType(System.Nullable(Of Integer)), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("Long", GetType(System.Nullable(Of Long)), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("Double", GetType(System.Nullable(Of Double)), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("Short", GetType(System.Nullable(Of Short)), Order:=0)>  _
        Public Property Items() As Object()
            Get
                Return Me.itemsField
            End Get
            Set
                Me.itemsField = value
                ' Replacing individual entries inside the array does not pass through this setter,
                ' so only whole-array assignment is reported.
                Me.RaisePropertyChanged("Items")
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Multi-valued date property. Entries are Nullable(Of Date), so a missing value can sit at any
    ''' position and is sent as a nil Values element instead of a default date.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DateArrayProperty
        Inherits ArrayProperty
        
        Private valuesField() As System.Nullable(Of Date)
        
        ''' <summary>
        ''' Non-null entries are written in the serializer's xs:dateTime text form, and Nothing
        ''' entries become xsi:nil elements, so {d1, Nothing} produces two Values elements.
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
    ''' Multi-valued Boolean property. Nullable(Of Boolean) entries give each position three states,
    ''' True, False or Nothing, and Nothing is sent as a nil Values element rather than as false.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class BooleanArrayProperty
        Inherits ArrayProperty
        
        Private valuesField() As System.Nullable(Of Boolean)
        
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
    ''' Multi-valued reference property. Each ObjectId entry becomes a Values element with its id as
    ''' an attribute, and a Nothing entry is sent as a nil element.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
     System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ObjectIdArrayProperty
        Inherits ArrayProperty
        
        ''' <summary>
        ''' Entries are ObjectId objects, so changing an entry's id raises PropertyChanged on that
        ''' ObjectId, not on this array property.
        ''' </summary>
        Private valuesField() As ObjectId
        
        <System.Xml.Serialization.XmlElementAttribute("Values", IsNullable:=true, Order:=0)>  _
        Public Property Values() As ObjectId()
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
    ''' Identifier wrapper in the core data-model namespace, unlike the property classes around it.
    ''' It carries a single id string and is used both alone, as ObjectIdProperty.Value, and in
    ''' arrays, as ObjectIdArrayProperty.Values.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/"),  _
     System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ObjectId
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' When this is Nothing, the id attribute is left out of the XML entirely, because
        ''' XmlSerializer omits string attributes whose value is Nothing.
        ''' </summary>
        Private idField As String
        
        ''' <summary>
        ''' Written as an attribute of the enclosing element, e.g. id="abc", not as a child element.
        ''' The attribute name comes from the property name, so renaming the property changes the
        ''' XML.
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
        
        ''' <summary>
        ''' ObjectId has no base class, so it declares its own change event and raiser, following
        ''' the same pattern as Profile.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent does nothing when no handler is attached, so no null check is needed. The
            ' sender is this instance and the argument names the member that changed.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Single-valued reference property, where Value is written as one nested element holding an
    ''' ObjectId.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
     System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ObjectIdProperty
        Inherits [Property]
        
        ''' <summary>
        ''' This element is not marked nullable, so when the value is Nothing the Value element is
        ''' omitted. On reading, an absent element leaves Value as Nothing.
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
    
    ''' <summary>
    ''' Single-valued date property. Date is a value type and cannot be Nothing, so whether a value
    ''' is present is carried by ValueSpecified instead.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
     System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DateProperty
        Inherits [Property]
        
        ''' <summary>
        ''' Holds Date.MinValue until assigned. That default is never sent by itself, because
        ''' ValueSpecified starts False.
        ''' </summary>
        Private valueField As Date
        
        Private valueFieldSpecified As Boolean
        
        ''' <summary>
        ''' Written only when ValueSpecified is True, because XmlSerializer pairs a member X with a
        ''' public Boolean XSpecified and skips X while the flag is False. Setting Value alone
        ''' therefore sends nothing, so callers must also set ValueSpecified = True.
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
        ''' XmlIgnore keeps the flag itself out of the XML. On reading, the serializer sets it True
        ''' when a Value element is present. If the element is absent, the flag stays False and
        ''' Value holds Date.MinValue.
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
    ''' Single-valued Boolean property with no Specified flag, so Value is always written. A fresh
    ''' instance sends False rather than leaving the value out.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
     System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class BooleanProperty
        Inherits [Property]
        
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
    
    ''' <summary>
    ''' Single-valued numeric property. Its one Item is written under the element name that matches
    ''' its runtime type: Double, Integer, Long or Short.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
     System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class NumberProperty
        Inherits [Property]
        
        ''' <summary>
        ''' Example: assigning 5, an Integer literal in Visual Basic, writes an Integer element,
        ''' while 5L writes Long, 5.0 writes Double and 5S writes Short. A Decimal such as 5D has no
        ''' listed element, and serialization fails.
        ''' </summary>
        Private itemField As Object
        
        ''' <summary>
        ''' All four alternatives share Order 0 because they fill the same slot. When read back,
        ''' Item holds a boxed value of the type named by the element, so callers should convert
        ''' with CType or Convert rather than unbox to one fixed type.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Double", GetType(Double), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("Integer", GetType(Integer), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("Long", GetType(Long), Order:=0),  _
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
    ''' Single-valued string property. Value is a plain element that is omitted when Nothing, and an
    ''' absent element reads back as Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
     System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class StringProperty
        Inherits [Property]
        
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
    
    ''' <summary>
    ''' Abstract base for the operation profiles. The XmlInclude list tells XmlSerializer which
    ''' subclasses may appear where a Profile is expected, so it can write and accept an xsi:type
    ''' naming the concrete class. A new subclass must be added to this list, or serializing it
    ''' through a Profile-typed member fails.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"),  _
     System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ContentTransferProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CheckinProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CheckoutProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CopyProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeleteProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(LifecycleExecutionProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MoveProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PropertyProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ContentProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RelationshipProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RichTextProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SchemaProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SearchProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ClusteringProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PermissionProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(VdmUpdateProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(VdmRetrieveProfile))>  _
    Public MustInherit Class Profile
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Shared by every subclass. Their setters reach it through the protected
        ''' RaisePropertyChanged below, because Visual Basic does not let a derived class raise a
        ''' base class event directly.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Setters call this only after assigning the backing field, so a handler that reads
            ' the property back already sees the new value.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Creation options: a list of labels sent as repeated DocumentLabels elements and a
    ''' documentCheckout flag sent as an attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"),  _
     System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreateProfile
        Inherits Profile
        
        Private documentLabelsField() As String
        
        Private documentCheckoutField As Boolean
        
        ''' <summary>
        ''' Written as one DocumentLabels element per entry with no wrapper. Unlike the Values
        ''' members of the array property classes, this element is not marked nullable.
        ''' </summary>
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
        
        ''' <summary>
        ''' A Boolean attribute with no Specified partner, so it is always sent, as
        ''' documentCheckout="false" unless set.
        ''' </summary>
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
    
    ''' <summary>
    ''' Retrieval options carried entirely as attributes: a Boolean shouldFollowAssembly and a
    ''' binding string.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"),  _
     System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class VdmRetrieveProfile
        Inherits Profile
        
        Private shouldFollowAssemblyField As Boolean
        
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
        
        ''' <summary>
        ''' A Nothing binding leaves the attribute out, while shouldFollowAssembly, being Boolean,
        ''' is always written.
        ''' </summary>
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
    
    ''' <summary>
    ''' Update options that mix one element list with attributes. The two enum-typed attributes each
    ''' need their Specified flag set to be sent, while the Boolean attributes are always sent.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"),  _
     System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class VdmUpdateProfile
        Inherits Profile
        
        Private labelsField() As String
        
        ''' <summary>
        ''' An enum field starts at the enum's zero value. That default reaches the XML only if
        ''' versionStrategySpecified is set True.
        ''' </summary>
        Private versionStrategyField As VersionStrategy
        
        Private versionStrategyFieldSpecified As Boolean
        
        Private retainLockField As Boolean
        
        Private updateMethodField As ListUpdateMethod
        
        Private updateMethodFieldSpecified As Boolean
        
        Private convertToSimpleField As Boolean
        
        ''' <summary>
        ''' One Labels element per entry, with no wrapper. Nothing sends no Labels elements at all.
        ''' </summary>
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
        
        ''' <summary>
        ''' Written as an attribute holding the enum member's serialized name, and only while
        ''' versionStrategySpecified is True. Setting versionStrategy alone produces no attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property versionStrategy() As VersionStrategy
            Get
                Return Me.versionStrategyField
            End Get
            Set
                Me.versionStrategyField = value
                Me.RaisePropertyChanged("versionStrategy")
            End Set
        End Property
        
        ''' <summary>
        ''' Must be set True together with versionStrategy for the attribute to be written. On
        ''' reading, it becomes True only when the attribute was present.
        ''' </summary>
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
        
        ''' <summary>
        ''' retainLock and convertToSimple are plain Boolean attributes with no Specified flag, so
        ''' both are always written, false unless set.
        ''' </summary>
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
        
        ''' <summary>
        ''' Follows the same rule as versionStrategy: it is written only when updateMethodSpecified
        ''' is True, and otherwise the receiver gets no updateMethod attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property updateMethod() As ListUpdateMethod
            Get
                Return Me.updateMethodField
            End Get
            Set
                Me.updateMethodField = value
                Me.RaisePropertyChanged("updateMethod")
            End Set
        End Property
        
        ''' <summary>
        ''' Set this True to send updateMethod. The serializer sets it True on reading when the
        ''' attribute is present.
        ''' </summary>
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
    
    ''' <summary>
    ''' Lifecycle operation options as three independent Boolean attributes. None has a Specified
    ''' flag, so all three are always sent, false unless set.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"),  _
     System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LifecycleExecutionProfile
        Inherits Profile
        
        Private testOnlyField As Boolean
        
        Private bypassEntryCriteriaField As Boolean
        
        Private resetToBaseField As Boolean
        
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
    
    ''' <summary>
    ''' Search options with a single Boolean attribute, isAsyncCall, which is always written.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"),  _
     System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SearchProfile
        Inherits Profile
        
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
    
    ''' <summary>
    ''' Rich-text options made of two string elements and one Boolean attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"),  _
     System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RichTextProfile
        Inherits Profile
        
        ''' <summary>
        ''' A Nothing template omits its element. This class stores and sends the template text as
        ''' given and never parses it.
        ''' </summary>
        Private imageUrlTemplateField As String
        
        Private anchorUrlTemplateField As String
        
        Private transferContentField As Boolean
        
        ''' <summary>
        ''' Order values 0 and 1 fix the element sequence as ImageUrlTemplate, then
        ''' AnchorUrlTemplate. Because Order is used, any element member added to this class also
        ''' needs an Order, or XmlSerializer rejects the class as inconsistently sequenced.
        ''' </summary>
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
        
        ''' <summary>
        ''' An attribute rather than an element, so its position is not governed by the Order values
        ''' above. It is always written, false unless set.
        ''' </summary>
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
    
    ''' <summary>
    ''' Move options with one Boolean attribute, isNonCurrentObjectAllowed, which is always written.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"),  _
     System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class MoveProfile
        Inherits Profile
        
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
    
    ''' <summary>
    ''' Copy options as six independent Boolean attributes, each always written. This class enforces
    ''' no rule between them, so any combination is accepted here and passed on as set.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"),  _
     System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CopyProfile
        Inherits Profile
        
        Private nonCurrentObjectAllowedField As Boolean
        
        Private deepCopyFoldersField As Boolean
        
        Private copyOnlyVDMRootField As Boolean
        
        Private leaveAssembliesField As Boolean
        
        Private leaveRelationshipsField As Boolean
        
        Private copyChildrenAsReferencesField As Boolean
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property nonCurrentObjectAllowed() As Boolean
            Get
                Return Me.nonCurrentObjectAllowedField
            End Get
            Set
                Me.nonCurrentObjectAllowedField = value
                Me.RaisePropertyChanged("nonCurrentObjectAllowed")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property deepCopyFolders() As Boolean
            Get
                Return Me.deepCopyFoldersField
            End Get
            Set
                Me.deepCopyFoldersField = value
                Me.RaisePropertyChanged("deepCopyFolders")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property copyOnlyVDMRoot() As Boolean
            Get
                Return Me.copyOnlyVDMRootField
            End Get
            Set
                Me.copyOnlyVDMRootField = value
                Me.RaisePropertyChanged("copyOnlyVDMRoot")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property leaveAssemblies() As Boolean
            Get
                Return Me.leaveAssembliesField
            End Get
            Set
                Me.leaveAssembliesField = value
                Me.RaisePropertyChanged("leaveAssemblies")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property leaveRelationships() As Boolean
            Get
                Return Me.leaveRelationshipsField
            End Get
            Set
                Me.leaveRelationshipsField = value
                Me.RaisePropertyChanged("leaveRelationships")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property copyChildrenAsReferences() As Boolean
            Get
                Return Me.copyChildrenAsReferencesField
            End Get
            Set
                Me.copyChildrenAsReferencesField = value
                Me.RaisePropertyChanged("copyChildrenAsReferences")
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Checkout options with one Boolean attribute, checkoutOnlyVDMRoot, which is always written.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"),  _
     System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CheckoutProfile
        Inherits Profile
        
        Private checkoutOnlyVDMRootField As Boolean
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property checkoutOnlyVDMRoot() As Boolean
            Get
                Return Me.checkoutOnlyVDMRootField
            End Get
            Set
                Me.checkoutOnlyVDMRootField = value
                Me.RaisePropertyChanged("checkoutOnlyVDMRoot")
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Check-in options as three Boolean attributes with no Specified flags, so each is always
    ''' sent, false unless set.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"),  _
     System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CheckinProfile
        Inherits Profile
        
        Private deleteLocalFileHintField As Boolean
        
        Private makeCurrentField As Boolean
        
        Private checkinOnlyVDMRootField As Boolean
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property deleteLocalFileHint() As Boolean
            Get
                Return Me.deleteLocalFileHintField
            End Get
            Set
                Me.deleteLocalFileHintField = value
                Me.RaisePropertyChanged("deleteLocalFileHint")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property makeCurrent() As Boolean
            Get
                Return Me.makeCurrentField
            End Get
            Set
                Me.makeCurrentField = value
                Me.RaisePropertyChanged("makeCurrent")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property checkinOnlyVDMRoot() As Boolean
            Get
                Return Me.checkinOnlyVDMRootField
            End Get
            Set
                Me.checkinOnlyVDMRootField = value
                Me.RaisePropertyChanged("checkinOnlyVDMRoot")
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Deletion options: five Boolean attributes that are always written, plus a
    ''' DeleteVersionStrategy attribute written only when versionStrategySpecified is True.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"),  _
     System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteProfile
        Inherits Profile
        
        Private isDeepDeleteFoldersField As Boolean
        
        Private isDeepDeleteVdmInFoldersField As Boolean
        
        Private isPopulateWithReferencesField As Boolean
        
        Private isDeepDeleteChildrenInFoldersField As Boolean
        
        Private isDeleteVdmField As Boolean
        
        ''' <summary>
        ''' Uses a different enum type from VdmUpdateProfile.versionStrategy, although both
        ''' serialize under the attribute name versionStrategy. Values are not interchangeable
        ''' between the two classes.
        ''' </summary>
        Private versionStrategyField As DeleteVersionStrategy
        
        Private versionStrategyFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isDeepDeleteFolders() As Boolean
            Get
                Return Me.isDeepDeleteFoldersField
            End Get
            Set
                Me.isDeepDeleteFoldersField = value
                Me.RaisePropertyChanged("isDeepDeleteFolders")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isDeepDeleteVdmInFolders() As Boolean
            Get
                Return Me.isDeepDeleteVdmInFoldersField
            End Get
            Set
                Me.isDeepDeleteVdmInFoldersField = value
                Me.RaisePropertyChanged("isDeepDeleteVdmInFolders")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isPopulateWithReferences() As Boolean
            Get
                Return Me.isPopulateWithReferencesField
            End Get
            Set
                Me.isPopulateWithReferencesField = value
                Me.RaisePropertyChanged("isPopulateWithReferences")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isDeepDeleteChildrenInFolders() As Boolean
            Get
                Return Me.isDeepDeleteChildrenInFoldersField
            End Get
            Set
                Me.isDeepDeleteChildrenInFoldersField = value
                Me.RaisePropertyChanged("isDeepDeleteChildrenInFolders")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isDeleteVdm() As Boolean
            Get
                Return Me.isDeleteVdmField
            End Get
            Set
                Me.isDeleteVdmField = value
                Me.RaisePropertyChanged("isDeleteVdm")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property versionStrategy() As DeleteVersionStrategy
            Get
                Return Me.versionStrategyField
            End Get
            Set
                Me.versionStrategyField = value
                Me.RaisePropertyChanged("versionStrategy")
            End Set
        End Property
        
        ''' <summary>
        ''' Set True alongside versionStrategy for the attribute to be sent. Left False, the enum's
        ''' zero value stays local and no attribute is written.
        ''' </summary>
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
    End Class
    
    ''' <summary>
    ''' Schema retrieval options: four include flags sent as Boolean attributes, an optional
    ''' propertyFilter enum and a scope string.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"),  _
     System.SerializableAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SchemaProfile
        Inherits Profile
        
        Private includeTypesField As Boolean
        
        Private includePropertiesField As Boolean
        
        ''' <summary>
        ''' Starts at the PropertyInfoFilter zero value and is sent only when
        ''' propertyFilterSpecified is True.
        ''' </summary>
        Private propertyFilterField As PropertyInfoFilter
        
        Private propertyFilterFieldSpecified As Boolean
        
        Private includeValuesField As Boolean
        
        Private includeRelationshipsField As Boolean
        
        Private scopeField As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property includeTypes() As Boolean
            Get
                Return Me.includeTypesField
            End Get
            Set
                Me.includeTypesField = value
                Me.RaisePropertyChanged("includeTypes")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property includeProperties() As Boolean
            Get
                Return Me.includePropertiesField
            End Get
            Set
                Me.includePropertiesField = value
                Me.RaisePropertyChanged("includeProperties")
            End Set
        End Property
        
        ''' <summary>
        ''' Written as an attribute only while propertyFilterSpecified is True. Assigning a filter
        ''' without setting that flag sends nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property propertyFilter() As PropertyInfoFilter
            Get
                Return Me.propertyFilterField
            End Get
            Set
                Me.propertyFilterField = value
                Me.RaisePropertyChanged("propertyFilter")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps this flag out of the XML. On reading, it becomes True only if a
        ''' propertyFilter attribute was present.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property propertyFilterSpecified() As Boolean
            Get
                Return Me.propertyFilterFieldSpecified
            End Get
            Set
                Me.propertyFilterFieldSpecified = value
                Me.RaisePropertyChanged("propertyFilterSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property includeValues() As Boolean
            Get
                Return Me.includeValuesField
            End Get
            Set
                Me.includeValuesField = value
                Me.RaisePropertyChanged("includeValues")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property includeRelationships() As Boolean
            Get
                Return Me.includeRelationshipsField
            End Get
            Set
                Me.includeRelationshipsField = value
                Me.RaisePropertyChanged("includeRelationships")
            End Set
        End Property
        
        ''' <summary>
        ''' A Nothing scope omits the attribute, and the four include flags are always written
        ''' regardless of scope.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property scope() As String
            Get
                Return Me.scopeField
            End Get
            Set
                Me.scopeField = value
                Me.RaisePropertyChanged("scope")
            End Set
        End Property
    End Class
    
End Namespace
