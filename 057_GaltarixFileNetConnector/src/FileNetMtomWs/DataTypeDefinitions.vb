' Defines the data classes that XmlSerializer maps to and from the service schema's XML. An object
' set holds object values, and each object value holds a list of typed properties. Object-valued
' collections end with a terminator element: an empty end marker, a page end carrying a string to
' continue from, or a traversal error carrying an error stack. The abstract bases list their
' subclasses through XmlInclude so the serializer can read and write xsi:type and choose the
' concrete class for a base-typed member. Each setter stores its value, then raises
' PropertyChanged through a RaisePropertyChanged helper declared in each class that derives
' directly from Object.
Imports System.Xml.Serialization

Namespace FileNetMtomWs

    ''' <summary>
    ''' Top-level set of objects. The XmlType namespace places it in the schema namespace, so an
    ''' element whose namespace differs will not bind to it. DebuggerStepThrough makes the debugger
    ''' step over its accessors, and DesignerCategory("code") keeps it out of the visual designer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
    Public Class ObjectSetType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Stays Nothing until assigned or filled by deserialization. Code that loops over Object
        ''' must check for Nothing first.
        ''' </summary>
        Private objectField() As ObjectValue
        
        ''' <summary>
        ''' Declared as the abstract terminator type, so the serializer needs an xsi:type on the
        ''' incoming element to choose TraversalError, EndOfPage or EndOfCollection.
        ''' </summary>
        Private collectionTerminatorField As CollectionTerminatorType
        
        ''' <summary>
        ''' Naming the element "Object" on an array property writes each item as a repeated Object
        ''' element with no wrapper element. Order 0 puts these before the terminator.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Object", Order:=0)>  _
        Public Property [Object]() As ObjectValue()
            Get
                Return Me.objectField
            End Get
            Set
                ' The event is raised after the field is updated, so handlers that read the
                ' property see the new array. There is no equality check, so assigning the same
                ' reference still raises the event.
                Me.objectField = value
                ' The name is a literal string. Renaming the property without changing this string
                ' would make listeners bound by name miss the change.
                Me.RaisePropertyChanged("Object")
            End Set
        End Property
        
        ''' <summary>
        ''' Order 1 requires the terminator element to come after all Object elements. Once element
        ''' order is set, XML that puts them out of sequence does not map to these members in the
        ''' expected way.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property CollectionTerminator() As CollectionTerminatorType
            Get
                Return Me.collectionTerminatorField
            End Get
            Set
                Me.collectionTerminatorField = value
                Me.RaisePropertyChanged("CollectionTerminator")
            End Set
        End Property
        
        ''' <summary>
        ''' Handlers attached here are called from RaisePropertyChanged, which reads the
        ''' compiler-provided PropertyChangedEvent backing field.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected so that the property setters of derived classes can share one notification
        ''' path instead of each declaring its own event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Copying the delegate into a local means a handler removed on another thread between
            ' the null test and the call cannot turn the call into a null reference.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' With no subscribers the delegate is Nothing and the notification is skipped
            ' silently. Setting a property never fails for lack of listeners.
            If (Not (propertyChanged) Is Nothing) Then
                ' The sender is Me, so a handler shared across several instances can tell which
                ' object changed.
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' A concrete object entry that carries identity attributes from WithObjectIdentityType plus
    ''' its own property list and bookkeeping attributes. Its XmlInclude entries let an element
    ''' declared as ObjectValue arrive as ChangeResponseType or DependentObjectType.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ChangeResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DependentObjectType))>  _
    Public Class ObjectValue
        Inherits WithObjectIdentityType
        
        ''' <summary>
        ''' Elements may be any concrete PropertyType subclass. The xsi:type on each Property
        ''' element decides which one is created.
        ''' </summary>
        Private propertyField() As PropertyType
        
        ''' <summary>
        ''' A value-type attribute cannot be Nothing, so whether it is present is carried separately
        ''' by updateSequenceNumberFieldSpecified.
        ''' </summary>
        Private updateSequenceNumberField As Integer
        
        ''' <summary>
        ''' Stays False unless set by the caller or by the serializer finding the attribute, so a
        ''' default 0 and a received 0 can be told apart.
        ''' </summary>
        Private updateSequenceNumberFieldSpecified As Boolean
        
        Private accessAllowedField As Integer
        
        Private accessAllowedFieldSpecified As Boolean
        
        ''' <summary>
        ''' Serialized as a single attribute, so entries cannot carry their own markup.
        ''' </summary>
        Private superClassesField() As String
        
        <System.Xml.Serialization.XmlElementAttribute("Property", Order:=0)>  _
        Public Property [Property]() As PropertyType()
            Get
                Return Me.propertyField
            End Get
            Set
                Me.propertyField = value
                Me.RaisePropertyChanged("Property")
            End Set
        End Property
        
        ''' <summary>
        ''' Written only when updateSequenceNumberSpecified is True. For example, setting
        ''' updateSequenceNumber = 5 alone produces no attribute until the Specified flag is also
        ''' set.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property updateSequenceNumber() As Integer
            Get
                Return Me.updateSequenceNumberField
            End Get
            Set
                Me.updateSequenceNumberField = value
                Me.RaisePropertyChanged("updateSequenceNumber")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps this flag out of the XML. XmlSerializer pairs it with
        ''' updateSequenceNumber by the Specified suffix, reading it when writing and setting it to
        ''' True when the attribute is read.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property updateSequenceNumberSpecified() As Boolean
            Get
                Return Me.updateSequenceNumberFieldSpecified
            End Get
            Set
                Me.updateSequenceNumberFieldSpecified = value
                Me.RaisePropertyChanged("updateSequenceNumberSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Follows the same rule as updateSequenceNumber: the attribute appears only when
        ''' accessAllowedSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property accessAllowed() As Integer
            Get
                Return Me.accessAllowedField
            End Get
            Set
                Me.accessAllowedField = value
                Me.RaisePropertyChanged("accessAllowed")
            End Set
        End Property
        
        ''' <summary>
        ''' Renaming this property would break its pairing with accessAllowed, and the attribute
        ''' would then always be written.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property accessAllowedSpecified() As Boolean
            Get
                Return Me.accessAllowedFieldSpecified
            End Get
            Set
                Me.accessAllowedFieldSpecified = value
                Me.RaisePropertyChanged("accessAllowedSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' An array bound to an attribute is written as one whitespace-separated list. For example,
        ''' {"A", "B"} becomes superClasses="A B", so a name containing a space would be split into
        ''' two entries when read back.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property superClasses() As String()
            Get
                Return Me.superClassesField
            End Get
            Set
                Me.superClassesField = value
                Me.RaisePropertyChanged("superClasses")
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Abstract base for every property value. Each concrete subclass must appear in the XmlInclude
    ''' list, or the serializer rejects an xsi:type naming it. Leaf types are also listed here and
    ''' on ModifiablePropertyType, so a member declared as either base can resolve them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(EnumOfObject)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ModifiablePropertyType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ContentData)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ListOfString)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ListOfObject)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ListOfInteger32)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ListOfId)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ListOfFloat64)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ListOfDateTime)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ListOfBinary)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ListOfBoolean)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SingletonString)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SingletonObject)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SingletonInteger32)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SingletonId)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SingletonFloat64)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SingletonDateTime)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SingletonBinary)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SingletonBoolean)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UnevaluatedCollection))>  _
    Public MustInherit Class PropertyType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Sent as an attribute on each property element. This is the only identifier within the
        ''' abstract base that tells the properties of one ObjectValue apart.
        ''' </summary>
        Private propertyIdField As String
        
        Private settableField As Boolean
        
        ''' <summary>
        ''' Lets settable be left out of the XML. When False, a settable value of False is not
        ''' written, so readers cannot tell a missing attribute from False.
        ''' </summary>
        Private settableFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property propertyId() As String
            Get
                Return Me.propertyIdField
            End Get
            Set
                Me.propertyIdField = value
                Me.RaisePropertyChanged("propertyId")
            End Set
        End Property
        
        ''' <summary>
        ''' The Boolean is written in XML schema form (true/false), and only when settableSpecified
        ''' is True.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property settable() As Boolean
            Get
                Return Me.settableField
            End Get
            Set
                Me.settableField = value
                Me.RaisePropertyChanged("settable")
            End Set
        End Property
        
        ''' <summary>
        ''' Set by the serializer when the settable attribute is present on input, so it can be used
        ''' to tell whether the other side actually sent the flag.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property settableSpecified() As Boolean
            Get
                Return Me.settableFieldSpecified
            End Get
            Set
                Me.settableFieldSpecified = value
                Me.RaisePropertyChanged("settableSpecified")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Derived property types such as EnumOfObject and ContentData raise their notifications
        ''' through this method, because a derived class cannot raise the base class's event
        ''' directly.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Object-valued property holding a run of object values. Like ObjectSetType, the run may end
    ''' in a terminator, and this type can also carry a parent reference.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
    Public Class EnumOfObject
        Inherits PropertyType
        
        ''' <summary>
        ''' Items are written as repeated Value elements, and Nothing means no Value elements are
        ''' written.
        ''' </summary>
        Private valueField() As ObjectValue
        
        Private collectionTerminatorField As CollectionTerminatorType
        
        ''' <summary>
        ''' Typed as ObjectReference. With XmlInclude on that class, an ObjectSpecification can be
        ''' placed here and written with its xsi:type.
        ''' </summary>
        Private parentReferenceField As ObjectReference
        
        ''' <summary>
        ''' Order 0 keeps the Value elements ahead of CollectionTerminator (1) and ParentReference
        ''' (2), matching the sequence the schema expects.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Value", Order:=0)>  _
        Public Property Value() As ObjectValue()
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
                Me.RaisePropertyChanged("Value")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property CollectionTerminator() As CollectionTerminatorType
            Get
                Return Me.collectionTerminatorField
            End Get
            Set
                Me.collectionTerminatorField = value
                Me.RaisePropertyChanged("CollectionTerminator")
            End Set
        End Property
        
        ''' <summary>
        ''' Comes after the terminator in element order, so a parent reference placed before the
        ''' Value elements in incoming XML does not bind to this member in sequence.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property ParentReference() As ObjectReference
            Get
                Return Me.parentReferenceField
            End Get
            Set
                Me.parentReferenceField = value
                Me.RaisePropertyChanged("ParentReference")
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Abstract marker base for the end of an object collection. It has no data of its own, and the
    ''' concrete element type is chosen by xsi:type from the three included subclasses.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TraversalError)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(EndOfPage)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(EndOfCollection))>  _
    Public MustInherit Class CollectionTerminatorType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Declared here even though this class has no properties, so that the three subclasses can
        ''' notify through the inherited RaisePropertyChanged.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Terminator that carries an ErrorStack element in place of further objects.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
    Public Class TraversalError
        Inherits CollectionTerminatorType
        
        ''' <summary>
        ''' Nothing when no ErrorStack element was received or assigned.
        ''' </summary>
        Private errorStackField As ErrorStackType
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property ErrorStack() As ErrorStackType
            Get
                Return Me.errorStackField
            End Get
            Set
                Me.errorStackField = value
                Me.RaisePropertyChanged("ErrorStack")
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Error payload shared by TraversalError and RetrievalError. It is a name element followed by
    ''' a sequence of error records.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
    Public Class ErrorStackType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private errorNameField As ErrorNameType
        
        ''' <summary>
        ''' Written as repeated ErrorRecord elements after ErrorName, with no wrapper. Nothing
        ''' writes no records.
        ''' </summary>
        Private errorRecordField() As ErrorRecordType
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property ErrorName() As ErrorNameType
            Get
                Return Me.errorNameField
            End Get
            Set
                Me.errorNameField = value
                Me.RaisePropertyChanged("ErrorName")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("ErrorRecord", Order:=1)>  _
        Public Property ErrorRecord() As ErrorRecordType()
            Get
                Return Me.errorRecordField
            End Get
            Set
                Me.errorRecordField = value
                Me.RaisePropertyChanged("ErrorRecord")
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
    ''' Terminator that carries one continueFrom attribute and no elements.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
    Public Class EndOfPage
        Inherits CollectionTerminatorType
        
        ''' <summary>
        ''' Kept as an opaque string. This class neither parses nor checks it, and Nothing omits the
        ''' attribute.
        ''' </summary>
        Private continueFromField As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property continueFrom() As String
            Get
                Return Me.continueFromField
            End Get
            Set
                Me.continueFromField = value
                Me.RaisePropertyChanged("continueFrom")
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Terminator with no members. Its xsi:type alone distinguishes it from the other two.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
    Public Class EndOfCollection
        Inherits CollectionTerminatorType
    End Class
    
    ''' <summary>
    ''' Concrete identity-only entry. Its XmlInclude of ObjectSpecification lets a member declared
    ''' as ObjectReference also carry the extra path and index attributes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ObjectSpecification))>  _
    Public Class ObjectReference
        Inherits WithObjectIdentityType
    End Class
    
    ''' <summary>
    ''' Abstract layer adding identity attributes shared by references, specifications, values and
    ''' retrieval errors. Its string attributes are omitted when Nothing, and no Specified flag is
    ''' needed for them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RetrievalError)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ObjectReference)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ObjectSpecification)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ObjectValue)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ChangeResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DependentObjectType))>  _
    Public MustInherit Class WithObjectIdentityType
        Inherits ObjectEntryType
        
        Private classIdField As String
        
        Private objectIdField As String
        
        Private objectStoreField As String
        
        ''' <summary>
        ''' Value-type attribute, so its presence in the XML is controlled by
        ''' serializationDuplicateFieldSpecified.
        ''' </summary>
        Private serializationDuplicateField As Boolean
        
        Private serializationDuplicateFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property classId() As String
            Get
                Return Me.classIdField
            End Get
            Set
                Me.classIdField = value
                Me.RaisePropertyChanged("classId")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property objectId() As String
            Get
                Return Me.objectIdField
            End Get
            Set
                Me.objectIdField = value
                Me.RaisePropertyChanged("objectId")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property objectStore() As String
            Get
                Return Me.objectStoreField
            End Get
            Set
                Me.objectStoreField = value
                Me.RaisePropertyChanged("objectStore")
            End Set
        End Property
        
        ''' <summary>
        ''' For example, setting serializationDuplicate = True without
        ''' serializationDuplicateSpecified = True leaves the attribute out of the output entirely.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property serializationDuplicate() As Boolean
            Get
                Return Me.serializationDuplicateField
            End Get
            Set
                Me.serializationDuplicateField = value
                Me.RaisePropertyChanged("serializationDuplicate")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property serializationDuplicateSpecified() As Boolean
            Get
                Return Me.serializationDuplicateFieldSpecified
            End Get
            Set
                Me.serializationDuplicateFieldSpecified = value
                Me.RaisePropertyChanged("serializationDuplicateSpecified")
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Root of the object-entry hierarchy. It lists its direct and indirect subclasses so that a
    ''' member typed as ObjectEntryType can take any of them through xsi:type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(Unevaluated)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(WithObjectIdentityType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RetrievalError)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ObjectReference)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ObjectSpecification)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ObjectValue)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ChangeResponseType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DependentObjectType))>  _
    Public MustInherit Class ObjectEntryType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Shared by every class below ObjectEntryType, so setters in WithObjectIdentityType,
        ''' ObjectValue, ObjectSpecification, Unevaluated and RetrievalError all reach this one
        ''' event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    ''' <summary>
    ''' Object entry that carries no identity attributes, only an optional ParentReference element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
    Public Class Unevaluated
        Inherits ObjectEntryType
        
        Private parentReferenceField As ObjectReference
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property ParentReference() As ObjectReference
            Get
                Return Me.parentReferenceField
            End Get
            Set
                Me.parentReferenceField = value
                Me.RaisePropertyChanged("ParentReference")
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Identity-bearing entry that holds an ErrorStack element and no property list.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
    Public Class RetrievalError
        Inherits WithObjectIdentityType
        
        Private errorStackField As ErrorStackType
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property ErrorStack() As ErrorStackType
            Get
                Return Me.errorStackField
            End Get
            Set
                Me.errorStackField = value
                Me.RaisePropertyChanged("ErrorStack")
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Object reference extended with locating attributes. Because it inherits ObjectReference, it
    ''' can appear anywhere an ObjectReference is declared.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
    Public Class ObjectSpecification
        Inherits ObjectReference
        
        Private pathField As String
        
        Private propertyIdField As String
        
        ''' <summary>
        ''' Paired with itemIndexFieldSpecified, because index 0 could not otherwise be told apart
        ''' from "no index given".
        ''' </summary>
        Private itemIndexField As Integer
        
        Private itemIndexFieldSpecified As Boolean
        
        Private batchRefField As String
        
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
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property propertyId() As String
            Get
                Return Me.propertyIdField
            End Get
            Set
                Me.propertyIdField = value
                Me.RaisePropertyChanged("propertyId")
            End Set
        End Property
        
        ''' <summary>
        ''' Written only when itemIndexSpecified is True. For example, itemIndex = 0 with
        ''' itemIndexSpecified = True writes itemIndex="0", while the same value with the flag False
        ''' writes nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property itemIndex() As Integer
            Get
                Return Me.itemIndexField
            End Get
            Set
                Me.itemIndexField = value
                Me.RaisePropertyChanged("itemIndex")
            End Set
        End Property
        
        ''' <summary>
        ''' Setting itemIndex does not turn this flag on by itself, so callers must set both.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property itemIndexSpecified() As Boolean
            Get
                Return Me.itemIndexFieldSpecified
            End Get
            Set
                Me.itemIndexFieldSpecified = value
                Me.RaisePropertyChanged("itemIndexSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Typed as an XML IDREF, so the value is meant to match an ID attribute elsewhere in the
        ''' same document rather than hold arbitrary text.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="IDREF")>  _
        Public Property batchRef() As String
            Get
                Return Me.batchRefField
            End Get
            Set
                Me.batchRefField = value
                Me.RaisePropertyChanged("batchRef")
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Abstract middle layer for the property types it lists. EnumOfObject derives from
    ''' PropertyType directly and is not included here, so it cannot be selected through a member
    ''' typed as ModifiablePropertyType.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ContentData)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ListOfString)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ListOfObject)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ListOfInteger32)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ListOfId)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ListOfFloat64)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ListOfDateTime)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ListOfBinary)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ListOfBoolean)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SingletonString)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SingletonObject)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SingletonInteger32)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SingletonId)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SingletonFloat64)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SingletonDateTime)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SingletonBinary)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SingletonBoolean))>  _
    Public MustInherit Class ModifiablePropertyType
        Inherits PropertyType
    End Class
    
    ''' <summary>
    ''' Property type whose single Value element holds a ContentType.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")>  _
    Public Class ContentData
        Inherits ModifiablePropertyType
        
        ''' <summary>
        ''' Nothing omits the Value element. A value received from XML is created by the serializer
        ''' from the Value element's content.
        ''' </summary>
        Private valueField As ContentType
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Value() As ContentType
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
                Me.RaisePropertyChanged("Value")
            End Set
        End Property
    End Class
    
End Namespace
