' Defines the XML-serializable data shapes a query service exchanges. A query result wraps a data
' package of data objects, and each data object carries an identity, a property set, aspects,
' relationships, contents and permissions. An object identity holds one of several identifier
' shapes in a single choice member. The abstract profile base names its derived profile types so
' polymorphic instances can round-trip. Every property setter stores its value and then raises
' PropertyChanged with the property's own name, and optional enum attributes are paired with
' Boolean Specified flags that decide whether the attribute is written at all.
Imports System.ComponentModel

Namespace DQuery
    
    ''' <summary>
    ''' Serialized in the core data model XML namespace. The element members carry Order values 0 to
    ''' 5, so XmlSerializer writes and expects Aspects, Identity, Properties, Relationships,
    ''' Contents and Permissions in that sequence, while type and transientId go out as attributes
    ''' on the same element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Class DataObject
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Backing array for Aspects. The setter stores the caller's array reference, so later
        ''' changes to its elements reach this object without raising PropertyChanged.
        ''' </summary>
        Private aspectsField() As Aspect
        
        Private identityField As ObjectIdentity
        
        Private propertiesField As PropertySet
        
        Private relationshipsField() As Relationship
        
        Private contentsField() As Content
        
        Private permissionsField() As Permission
        
        Private typeField As String
        
        Private transientIdField As String
        
        ''' <summary>
        ''' Because XmlElement names the array member itself, each aspect is written as a sibling
        ''' Aspects element directly under the data object, with no wrapping container element. A
        ''' null array writes no Aspects elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Aspects", Order:=0)>  _
        Public Property Aspects() As Aspect()
            Get
                Return Me.aspectsField
            End Get
            Set
                Me.aspectsField = value
                ' Raised after the field is stored, so handlers reading Aspects see the new array.
                ' It fires on every assignment, even when the same reference is assigned again.
                Me.RaisePropertyChanged("Aspects")
            End Set
        End Property
        
        ''' <summary>
        ''' With no explicit element name, the element takes the property name Identity; Order 1
        ''' places it after any Aspects elements and before Properties.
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
        ''' Properties comes third in the element sequence; a null PropertySet is simply left out of
        ''' the output.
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
        ''' Relationships, Contents and Permissions follow the same flat repeated-element layout as
        ''' Aspects, each named after its property, in Order 3, 4 and 5.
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
        ''' Maps to an XML attribute with the same lowercase name type; a null string omits the
        ''' attribute, and the change notification also uses the lowercase name.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property type() As String
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
                Me.RaisePropertyChanged("type")
            End Set
        End Property
        
        ''' <summary>
        ''' Also an attribute; nothing here checks its format, so whatever string is assigned is
        ''' written as given.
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
        ''' Field-style event; handlers attached here are the only receivers of the notifications
        ''' sent by the setters above.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Shared by all setters of this class. VB's RaiseEvent does nothing when no handler is
        ''' attached, so no null check is needed. The name passed must match the property exactly,
        ''' for example "type" in lowercase, or bindings listening for that property will not
        ''' refresh.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' An aspect reference written as an element carrying only attributes: its name and an optional
    ''' intent modifier.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Class Aspect
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private nameField As String
        
        Private intentModifierField As AspectIntentModifier
        
        ''' <summary>
        ''' Pairs with intentModifierField. XmlSerializer writes the intentModifier attribute only
        ''' while this is True, and sets it to True when reading an element that carries the
        ''' attribute. Without it, an enum left at its default value could not be told apart from an
        ''' absent attribute.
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
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property intentModifier() As AspectIntentModifier
            Get
                Return Me.intentModifierField
            End Get
            Set
                ' Assigning intentModifier does not set intentModifierSpecified. Callers must set
                ' both, otherwise the new value is silently left out of the XML.
                Me.intentModifierField = value
                Me.RaisePropertyChanged("intentModifier")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML; the serializer still finds it through
        ''' the member-name-plus-Specified convention.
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
    ''' Identifies a repository object by one of several identifier forms, plus optional attributes
    ''' for the value type and the repository name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ObjectIdentity
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Typed as Object because it holds whichever identifier form the XML supplied. Callers
        ''' must test its runtime type before casting.
        ''' </summary>
        Private itemField As Object
        
        Private valueTypeField As ObjectIdentityType
        
        ''' <summary>
        ''' Same Specified pairing as in Aspect: valueType appears in the XML only while this flag
        ''' is True.
        ''' </summary>
        Private valueTypeFieldSpecified As Boolean
        
        Private repositoryNameField As String
        
        ''' <summary>
        ''' Choice member. When writing, the serializer picks the element name from Item's runtime
        ''' type; for example, a String is written as StringUri and an ObjectPath as ObjectPath.
        ''' When reading, the element name decides which type is created. A value of any type not
        ''' listed here makes serialization fail, and a null Item writes no identifier element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ObjectId", GetType(ObjectId), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ObjectKey", GetType(ObjectKey), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("StringUri", GetType(String), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("Qualification", GetType(Qualification), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ObjectPath", GetType(ObjectPath), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("CompositeObjectId", GetType(CompositeObjectId), Order:=0)>  _
        Public Property Item() As Object
            Get
                Return Me.itemField
            End Get
            Set
                ' Replacing Item switches the identifier form outright; no other field is cleared
                ' or updated.
                Me.itemField = value
                Me.RaisePropertyChanged("Item")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property valueType() As ObjectIdentityType
            Get
                Return Me.valueTypeField
            End Get
            Set
                ' Nothing here ties valueType to the runtime type of Item or sets
                ' valueTypeSpecified. The caller has to set each of them.
                Me.valueTypeField = value
                Me.RaisePropertyChanged("valueType")
            End Set
        End Property
        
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
        ''' Written as an attribute; when null, no repositoryName attribute appears.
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
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Identifier form made of a property set and an object type name. Its members match ObjectKey
    ''' one for one, but the two are distinct types, so the choice in ObjectIdentity writes them
    ''' under different element names.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Class CompositeObjectId
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private propertySetField As PropertySet
        
        Private objectTypeField As String
        
        ''' <summary>
        ''' The only child element; its name is PropertySet, taken from the property.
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
        ''' Written as an attribute; when null, no objectType attribute appears.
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
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Same members as CompositeObjectId. Which of the two Item holds decides whether the
    ''' identifier is written as ObjectKey or as CompositeObjectId.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ObjectKey
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private propertySetField As PropertySet
        
        Private objectTypeField As String
        
        ''' <summary>
        ''' Child element named PropertySet; a null value writes no child, leaving only the
        ''' objectType attribute.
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
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Identifier form carrying only a path string as an attribute, so its element has no child
    ''' content.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ObjectPath
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private pathField As String
        
        ''' <summary>
        ''' When null, the path attribute is omitted and the ObjectPath element is written empty.
        ''' </summary>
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
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Identifier form holding text in a child element named String, with optional
    ''' qualificationValueType and objectType attributes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Class Qualification
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private stringField As String
        
        Private qualificationValueTypeField As QualificationValueType
        
        ''' <summary>
        ''' Specified flag for qualificationValueType: the attribute is written only while this is
        ''' True, and reading an element that has the attribute sets it True.
        ''' </summary>
        Private qualificationValueTypeFieldSpecified As Boolean
        
        Private objectTypeField As String
        
        ''' <summary>
        ''' Brackets escape the String keyword so the property can be named String. With no explicit
        ''' name, the XML element is String too, and the change notification uses the unbracketed
        ''' name.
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
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property qualificationValueType() As QualificationValueType
            Get
                Return Me.qualificationValueTypeField
            End Get
            Set
                ' Setting qualificationValueType does not set its Specified flag, so both must be
                ' assigned for the value to reach the XML.
                Me.qualificationValueTypeField = value
                Me.RaisePropertyChanged("qualificationValueType")
            End Set
        End Property
        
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
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Relationship subtype that adds a target identity. It relies on the base class for change
    ''' notification instead of declaring its own event.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ReferenceRelationship
        Inherits Relationship
        
        Private targetField As ObjectIdentity
        
        ''' <summary>
        ''' When serialized, the inherited Relationship members are written before Target; Order 0
        ''' only ranks Target among this class's own elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Target() As ObjectIdentity
            Get
                Return Me.targetField
            End Get
            Set
                Me.targetField = value
                ' Calls the inherited RaisePropertyChanged, so that base method must stay
                ' accessible to derived classes for this to compile.
                Me.RaisePropertyChanged("Target")
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Container for an ordered batch of data objects, with a repositoryName attribute on the
    ''' package element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Class DataPackage
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds the objects in array order, which is also the order of the DataObjects elements
        ''' written and read.
        ''' </summary>
        Private dataObjectsField() As DataObject
        
        Private repositoryNameField As String
        
        ''' <summary>
        ''' Each data object becomes its own DataObjects element directly under the package, with no
        ''' wrapper element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("DataObjects", Order:=0)>  _
        Public Property DataObjects() As DataObject()
            Get
                Return Me.dataObjectsField
            End Get
            Set
                Me.dataObjectsField = value
                Me.RaisePropertyChanged("DataObjects")
            End Set
        End Property
        
        ''' <summary>
        ''' Written as an attribute; when null, no repositoryName attribute appears on the package.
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
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Outcome of a query, declared in the query namespace: the returned data package, its status,
    ''' and a queryId attribute.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class QueryResult
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private dataPackageField As DataPackage
        
        Private queryStatusField As QueryStatus
        
        Private queryIdField As String
        
        ''' <summary>
        ''' The element name is lowercase dataPackage, as the property is named, and Order 0 puts it
        ''' before queryStatus.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property dataPackage() As DataPackage
            Get
                Return Me.dataPackageField
            End Get
            Set
                Me.dataPackageField = value
                Me.RaisePropertyChanged("dataPackage")
            End Set
        End Property
        
        ''' <summary>
        ''' Order 1 makes queryStatus the second child element; a null status writes nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property queryStatus() As QueryStatus
            Get
                Return Me.queryStatusField
            End Get
            Set
                Me.queryStatusField = value
                Me.RaisePropertyChanged("queryStatus")
            End Set
        End Property
        
        ''' <summary>
        ''' Kept as an opaque string; nothing here parses or checks it.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property queryId() As String
            Get
                Return Me.queryIdField
            End Get
            Set
                Me.queryIdField = value
                Me.RaisePropertyChanged("queryId")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Abstract base with no data of its own. The XmlInclude list tells XmlSerializer which
    ''' subtypes it may meet where a Profile is declared, so instances are written with an xsi:type
    ''' attribute and read back as the matching subclass. A subclass missing from this list cannot
    ''' be serialized through a Profile-typed member.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SearchProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CheckinProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CheckoutProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(VdmUpdateProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(VdmRetrieveProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PropertyProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ContentProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RelationshipProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PermissionProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CopyProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ContentTransferProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MoveProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SchemaProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ClusteringProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeleteProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RichTextProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(LifecycleExecutionProfile))>  _
    Public MustInherit Class Profile
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Protected so each profile subclass can notify from its own setters; the subclasses shown
        ''' declare no event of their own.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    End Class
    
    ''' <summary>
    ''' Profile carrying labels for the created document and a checkout flag.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class CreateProfile
        Inherits Profile
        
        Private documentLabelsField() As String
        
        Private documentCheckoutField As Boolean
        
        ''' <summary>
        ''' Each label becomes its own DocumentLabels element, in array order, directly inside the
        ''' profile element.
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
        ''' A plain Boolean with no Specified partner, so documentCheckout is always written, as
        ''' false when never set. A receiver cannot tell an unset flag from an explicit false.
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
    ''' Profile with a Boolean shouldFollowAssembly attribute and a string binding attribute.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class VdmRetrieveProfile
        Inherits Profile
        
        Private shouldFollowAssemblyField As Boolean
        
        Private bindingField As String
        
        ''' <summary>
        ''' Always written, as false unless set, because there is no Specified flag.
        ''' </summary>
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
        ''' Omitted from the XML when null; any non-null string is sent unchanged.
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
    ''' Mixes Boolean attributes that are always written with two enum attributes, versionStrategy
    ''' and updateMethod, that are written only while their Specified flags are True.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class VdmUpdateProfile
        Inherits Profile
        
        Private labelsField() As String
        
        Private versionStrategyField As VersionStrategy
        
        Private versionStrategyFieldSpecified As Boolean
        
        Private retainLockField As Boolean
        
        Private updateMethodField As ListUpdateMethod
        
        Private updateMethodFieldSpecified As Boolean
        
        Private convertToSimpleField As Boolean
        
        ''' <summary>
        ''' Each label is written as a separate Labels element inside the profile element.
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
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property versionStrategy() As VersionStrategy
            Get
                Return Me.versionStrategyField
            End Get
            Set
                ' As with the other enum attributes, this setter leaves versionStrategySpecified
                ' untouched, so callers must also set that flag for the value to be sent.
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
        
        ''' <summary>
        ''' Always written, defaulting to false, because there is no Specified partner.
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
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property updateMethod() As ListUpdateMethod
            Get
                Return Me.updateMethodField
            End Get
            Set
                ' Does not set updateMethodSpecified; without that flag the chosen update method
                ' is not serialized.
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
        
        ''' <summary>
        ''' Always written, as false when never assigned.
        ''' </summary>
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
    ''' Profile of three independent Boolean attributes. Each is always written and defaults to
    ''' false.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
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
    ''' Carries only the isAsyncCall attribute, which is written as true or false on every
    ''' serialization.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class SearchProfile
        Inherits Profile
        
        Private isAsyncCallField As Boolean
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isAsyncCall() As Boolean
            Get
                Return Me.isAsyncCallField
            End Get
            Set
                ' Stored before the notification is raised, so handlers reading isAsyncCall see
                ' the new value.
                Me.isAsyncCallField = value
                Me.RaisePropertyChanged("isAsyncCall")
            End Set
        End Property
    End Class
End Namespace
