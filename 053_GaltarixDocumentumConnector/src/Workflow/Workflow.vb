' Defines the XML shapes exchanged with a SOAP workflow service. These are data classes that
' XmlSerializer maps onto elements and attributes, plus a wrapped request and response for
' fetching process templates. A response carries a DataPackage of DataObjects, and each DataObject
' reaches one of several identifier forms through ObjectIdentity, where the element name on the
' wire picks the form. Every property setter stores its value and then raises PropertyChanged with
' a hard-coded name, so listeners also see assignments made by XmlSerializer while reading a
' message. Option Strict Off permits implicit narrowing and late binding here, while Option
' Explicit On still forces every variable to be declared.
Option Strict Off
Option Explicit On

Imports System
Imports System.ServiceModel
Imports System.Xml.Serialization
Namespace Workflow

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Partial Public Class DataObject
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Serialized as repeated Aspects elements with no wrapping element, placed first because
        ''' of Order 0. Nothing writes no element, and a message without any leaves it Nothing, so
        ''' an empty array and Nothing look the same on the wire.
        ''' </summary>
        Private aspectsField() As Aspect

        ''' <summary>
        ''' A single child element; which concrete identifier form appears inside it is decided by
        ''' ObjectIdentity.Item.
        ''' </summary>
        Private identityField As ObjectIdentity

        Private propertiesField As PropertySet

        ''' <summary>
        ''' Typed as the Relationship base class, so it can also hold instances of the
        ''' ReferenceRelationship subclass declared further down.
        ''' </summary>
        Private relationshipsField() As Relationship

        Private contentsField() As Content

        Private permissionsField() As Permission

        ''' <summary>
        ''' Written as an XML attribute on the DataObject element rather than as a child element,
        ''' and omitted entirely when Nothing.
        ''' </summary>
        Private typeField As String

        Private transientIdField As String

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Aspects", Order:=0)>  _
        Public Property Aspects() As Aspect()
            Get
                ' Returns the stored array reference itself, so a caller that changes elements in
                ' place alters this object without any PropertyChanged being raised.
                Return Me.aspectsField
            End Get
            Set
                ' The field is assigned before the event below, so a handler that reads Aspects
                ' already sees the new array.
                Me.aspectsField = value
                ' No comparison with the old value is made, so assigning the same array again
                ' still raises the event. The string must be kept in step with the property name
                ' if the property is ever renamed.
                Me.RaisePropertyChanged("Aspects")
            End Set
        End Property

        '''<remarks/>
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

        '''<remarks/>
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

        '''<remarks/>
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

        '''<remarks/>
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

        '''<remarks/>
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

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property type() As String
            Get
                ' The lowercase property name serves as both the XML attribute name and the event
                ' name, so renaming it changes the wire format as well.
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
                Me.RaisePropertyChanged("type")
            End Set
        End Property

        '''<remarks/>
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
        ''' Handlers attach here. RaiseEvent does nothing when no handler is attached, so instances
        ''' built by XmlSerializer need no subscriber.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Every setter publishes through this method. The event is raised synchronously on the
        ''' caller's thread, so an exception thrown by a handler surfaces out of the property setter
        ''' that triggered it.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Partial Public Class Aspect
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Attribute on the Aspect element, omitted when Nothing.
        ''' </summary>
        Private nameField As String

        ''' <summary>
        ''' An enum is a value type, so this always holds a value (zero by default). XmlSerializer
        ''' writes it only when intentModifierSpecified is True.
        ''' </summary>
        Private intentModifierField As AspectIntentModifier

        ''' <summary>
        ''' Companion flag found by the xxxSpecified naming convention. XmlSerializer skips the
        ''' intentModifier attribute while this is False and sets it to True when the attribute is
        ''' present in incoming XML.
        ''' </summary>
        Private intentModifierFieldSpecified As Boolean

        '''<remarks/>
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

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property intentModifier() As AspectIntentModifier
            Get
                Return Me.intentModifierField
            End Get
            Set
                ' Leaves intentModifierSpecified untouched. To send the attribute, a caller must
                ' set both properties; setting only this one leaves the attribute out of the
                ' message.
                Me.intentModifierField = value
                Me.RaisePropertyChanged("intentModifier")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property intentModifierSpecified() As Boolean
            Get
                Return Me.intentModifierFieldSpecified
            End Get
            Set
                ' Raises its own event, so updating the modifier and its flag together produces
                ' two separate notifications.
                Me.intentModifierFieldSpecified = value
                Me.RaisePropertyChanged("intentModifierSpecified")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Partial Public Class ObjectIdentity
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Holds exactly one identifier form. When writing, the runtime type selects the element
        ''' name: CompositeObjectId, ObjectId, ObjectKey, ObjectPath, Qualification, or StringUri
        ''' for a String. When reading, the element name selects the type. A value of any unlisted
        ''' type makes serialization fail.
        ''' </summary>
        Private itemField As Object

        ''' <summary>
        ''' Enum attribute that is emitted only while valueTypeSpecified is True; otherwise it is
        ''' dropped from the message even if set.
        ''' </summary>
        Private valueTypeField As ObjectIdentityType

        ''' <summary>
        ''' XmlIgnore keeps this flag off the wire itself. It only gates whether valueType is
        ''' written, and it is set to True when incoming XML carries the attribute.
        ''' </summary>
        Private valueTypeFieldSpecified As Boolean

        ''' <summary>
        ''' Attribute on the identity element, omitted when Nothing.
        ''' </summary>
        Private repositoryNameField As String

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("CompositeObjectId", GetType(CompositeObjectId), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ObjectId", GetType(ObjectId), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ObjectKey", GetType(ObjectKey), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("ObjectPath", GetType(ObjectPath), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("Qualification", GetType(Qualification), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("StringUri", GetType(String), Order:=0)>  _
        Public Property Item() As Object
            Get
                ' Typed Object, so callers must test the runtime type, for example TypeOf Item Is
                ' ObjectPath, before using the value.
                Return Me.itemField
            End Get
            Set
                ' Nothing here checks that valueType agrees with the form stored in Item; keeping
                ' the two consistent is left to whoever fills the object.
                Me.itemField = value
                Me.RaisePropertyChanged("Item")
            End Set
        End Property

        '''<remarks/>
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

        '''<remarks/>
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

        '''<remarks/>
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

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Partial Public Class CompositeObjectId
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Serialized as a PropertySet child element, with objectType carried as an attribute on
        ''' the same CompositeObjectId element.
        ''' </summary>
        Private propertySetField As PropertySet

        Private objectTypeField As String

        '''<remarks/>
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

        '''<remarks/>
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

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Partial Public Class ObjectKey
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Has the same XML shape as CompositeObjectId. Which of the two was received is known only
        ''' from the element name picked through ObjectIdentity.Item.
        ''' </summary>
        Private propertySetField As PropertySet

        Private objectTypeField As String

        '''<remarks/>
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

        '''<remarks/>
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

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Partial Public Class ObjectPath
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' The only member, and it is written as an attribute, so an ObjectPath element carries no
        ''' child content.
        ''' </summary>
        Private pathField As String

        '''<remarks/>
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

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Partial Public Class Qualification
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Backs the [String] property. The brackets are needed because String is a Visual Basic
        ''' keyword; the XML element and the change-event name are both plain String.
        ''' </summary>
        Private stringField As String

        ''' <summary>
        ''' Enum attribute, written only while qualificationValueTypeSpecified is True.
        ''' </summary>
        Private qualificationValueTypeField As QualificationValueType

        ''' <summary>
        ''' Specified companion for qualificationValueType. It is ignored as XML itself but decides
        ''' whether that attribute is sent, and it becomes True when the attribute arrives.
        ''' </summary>
        Private qualificationValueTypeFieldSpecified As Boolean

        Private objectTypeField As String

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property [String]() As String
            Get
                Return Me.stringField
            End Get
            Set
                Me.stringField = value
                ' The event name has no brackets, which matches the property name as bindings and
                ' reflection see it.
                Me.RaisePropertyChanged("String")
            End Set
        End Property

        '''<remarks/>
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

        '''<remarks/>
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

        '''<remarks/>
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

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Partial Public Class ReferenceRelationship
        Inherits Relationship

        ''' <summary>
        ''' The only member added to Relationship. XmlSerializer writes base-class members first, so
        ''' the Target child element follows whatever the base type emits.
        ''' </summary>
        Private targetField As ObjectIdentity

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Target() As ObjectIdentity
            Get
                Return Me.targetField
            End Get
            Set
                Me.targetField = value
                ' Calls the RaisePropertyChanged inherited from Relationship, so the notification
                ' reaches handlers attached to the base class's event.
                Me.RaisePropertyChanged("Target")
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Partial Public Class DataPackage
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Repeated DataObjects elements with no wrapper element, each one a complete DataObject
        ''' with its own identity, properties and contents.
        ''' </summary>
        Private dataObjectsField() As DataObject

        ''' <summary>
        ''' Attribute on the package element, separate from any repositoryName carried by identities
        ''' inside the DataObjects.
        ''' </summary>
        Private repositoryNameField As String

        '''<remarks/>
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

        '''<remarks/>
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

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=True, WrapperName:="getProcessTemplates", WrapperNamespace:="http://bpm.services.fs.documentum.emc.com/")>  _
    Partial Public Class getProcessTemplatesRequest

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://bpm.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public repositoryName As String

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://bpm.services.fs.documentum.emc.com/", Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public folderPath As String

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://bpm.services.fs.documentum.emc.com/", Order:=2),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public additionalAttrs As String

        '''<remarks/>
        Public Sub New()
            ' Leaves repositoryName, folderPath and additionalAttrs as Nothing; callers assign
            ' them directly, since they are public fields. On the wire they become unqualified
            ' child elements, in Order 0, 1, 2, inside a getProcessTemplates wrapper element.
            MyBase.New()
        End Sub

        '''<remarks/>
        Public Sub New(ByVal repositoryName As String, ByVal folderPath As String, ByVal additionalAttrs As String)
            MyBase.New()
            ' Me. is required because each parameter shadows the field of the same name; without
            ' it, the parameter would be assigned to itself and the field would stay Nothing.
            Me.repositoryName = repositoryName
            Me.folderPath = folderPath
            ' additionalAttrs travels as one string element, and this class does no parsing or
            ' validation of it.
            Me.additionalAttrs = additionalAttrs
        End Sub
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=True, WrapperName:="getProcessTemplatesResponse", WrapperNamespace:="http://bpm.services.fs.documentum.emc.com/")>  _
    Partial Public Class getProcessTemplatesResponse

        '''<remarks/>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="http://bpm.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return] As DataPackage

        '''<remarks/>
        Public Sub New()
            ' The body is wrapped in a getProcessTemplatesResponse element whose single
            ' unqualified child, named return, carries the DataPackage. The brackets on [return]
            ' are needed because Return is a keyword.
            MyBase.New()
        End Sub

        '''<remarks/>
        Public Sub New(ByVal [return] As DataPackage)
            MyBase.New()
            ' As in the request constructor, Me. separates the field from the parameter with the
            ' same name.
            Me.[return] = [return]
        End Sub
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://bpm.core.datamodel.fs.documentum.emc.com/")>  _
    Partial Public Class ProcessInfo
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' ProcessInfo and ProcessPackageInfo are typed in a different XML namespace from the
        ''' data-model classes above, so their child elements are qualified with that namespace on
        ''' the wire.
        ''' </summary>
        Private processIdField As ObjectId

        ''' <summary>
        ''' StartActivityIdentities and StartActivityNames are independent flat arrays. Nothing here
        ''' ties their lengths or indexes together, so any pairing between them depends on the code
        ''' that fills them.
        ''' </summary>
        Private startActivityIdentitiesField() As ObjectId

        Private startActivityNamesField() As String

        ''' <summary>
        ''' Repeated Packages elements, each a ProcessPackageInfo; Nothing sends none.
        ''' </summary>
        Private packagesField() As ProcessPackageInfo

        Private performerAssignmentsField() As ProcessPerformerAssignmentInfo

        Private aliasAssignmentsField() As ProcessAliasAssignmentInfo

        ''' <summary>
        ''' Pairs with WorkflowAttachmentTypeNames the same loose way as the start-activity arrays,
        ''' with no length or index check between them.
        ''' </summary>
        Private workflowAttachmentIdentitiesField() As ObjectId

        Private workflowAttachmentTypeNamesField() As String

        ''' <summary>
        ''' processInstanceName, supervisor and repository are attributes on the ProcessInfo
        ''' element, and each is omitted when Nothing.
        ''' </summary>
        Private processInstanceNameField As String

        Private supervisorField As String

        Private repositoryField As String

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property ProcessId() As ObjectId
            Get
                Return Me.processIdField
            End Get
            Set
                Me.processIdField = value
                ' Like every setter here, this assigns a reference and notifies; it does not clone
                ' or validate the ObjectId it receives.
                Me.RaisePropertyChanged("ProcessId")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("StartActivityIdentities", Order:=1)>  _
        Public Property StartActivityIdentities() As ObjectId()
            Get
                Return Me.startActivityIdentitiesField
            End Get
            Set
                Me.startActivityIdentitiesField = value
                Me.RaisePropertyChanged("StartActivityIdentities")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("StartActivityNames", Order:=2)>  _
        Public Property StartActivityNames() As String()
            Get
                Return Me.startActivityNamesField
            End Get
            Set
                Me.startActivityNamesField = value
                Me.RaisePropertyChanged("StartActivityNames")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Packages", Order:=3)>  _
        Public Property Packages() As ProcessPackageInfo()
            Get
                Return Me.packagesField
            End Get
            Set
                Me.packagesField = value
                Me.RaisePropertyChanged("Packages")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("PerformerAssignments", Order:=4)>  _
        Public Property PerformerAssignments() As ProcessPerformerAssignmentInfo()
            Get
                Return Me.performerAssignmentsField
            End Get
            Set
                Me.performerAssignmentsField = value
                Me.RaisePropertyChanged("PerformerAssignments")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("AliasAssignments", Order:=5)>  _
        Public Property AliasAssignments() As ProcessAliasAssignmentInfo()
            Get
                Return Me.aliasAssignmentsField
            End Get
            Set
                Me.aliasAssignmentsField = value
                Me.RaisePropertyChanged("AliasAssignments")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("WorkflowAttachmentIdentities", Order:=6)>  _
        Public Property WorkflowAttachmentIdentities() As ObjectId()
            Get
                Return Me.workflowAttachmentIdentitiesField
            End Get
            Set
                Me.workflowAttachmentIdentitiesField = value
                Me.RaisePropertyChanged("WorkflowAttachmentIdentities")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("WorkflowAttachmentTypeNames", Order:=7)>  _
        Public Property WorkflowAttachmentTypeNames() As String()
            Get
                Return Me.workflowAttachmentTypeNamesField
            End Get
            Set
                Me.workflowAttachmentTypeNamesField = value
                Me.RaisePropertyChanged("WorkflowAttachmentTypeNames")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property processInstanceName() As String
            Get
                Return Me.processInstanceNameField
            End Get
            Set
                Me.processInstanceNameField = value
                Me.RaisePropertyChanged("processInstanceName")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property supervisor() As String
            Get
                Return Me.supervisorField
            End Get
            Set
                Me.supervisorField = value
                Me.RaisePropertyChanged("supervisor")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property repository() As String
            Get
                Return Me.repositoryField
            End Get
            Set
                Me.repositoryField = value
                Me.RaisePropertyChanged("repository")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://bpm.core.datamodel.fs.documentum.emc.com/")>  _
    Partial Public Class ProcessPackageInfo
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Repeated RequiredLabels string elements, written first because of Order 0, ahead of
        ''' Documents, Notes and FormTemplateId.
        ''' </summary>
        Private requiredLabelsField() As String

        Private documentsField() As ObjectId

        Private notesField() As ProcessNoteInfo

        ''' <summary>
        ''' A single ObjectId element at Order 3, so it follows the Notes elements in the serialized
        ''' package.
        ''' </summary>
        Private formTemplateIdField As ObjectId

        Private packageNameField As String

        Private requiredTypeField As String

        Private formTemplateNameField As String

        ''' <summary>
        ''' isFormForProperties, isOptional and isVisible are plain Boolean attributes with no
        ''' Specified companion. XmlSerializer always writes them, as false when unset, so a
        ''' receiver cannot tell an unset flag from an explicit false.
        ''' </summary>
        Private isFormForPropertiesField As Boolean

        Private isOptionalField As Boolean

        Private isVisibleField As Boolean

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("RequiredLabels", Order:=0)>  _
        Public Property RequiredLabels() As String()
            Get
                Return Me.requiredLabelsField
            End Get
            Set
                Me.requiredLabelsField = value
                Me.RaisePropertyChanged("RequiredLabels")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Documents", Order:=1)>  _
        Public Property Documents() As ObjectId()
            Get
                Return Me.documentsField
            End Get
            Set
                Me.documentsField = value
                Me.RaisePropertyChanged("Documents")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Notes", Order:=2)>  _
        Public Property Notes() As ProcessNoteInfo()
            Get
                Return Me.notesField
            End Get
            Set
                Me.notesField = value
                Me.RaisePropertyChanged("Notes")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property FormTemplateId() As ObjectId
            Get
                Return Me.formTemplateIdField
            End Get
            Set
                Me.formTemplateIdField = value
                Me.RaisePropertyChanged("FormTemplateId")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property packageName() As String
            Get
                Return Me.packageNameField
            End Get
            Set
                Me.packageNameField = value
                Me.RaisePropertyChanged("packageName")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property requiredType() As String
            Get
                Return Me.requiredTypeField
            End Get
            Set
                Me.requiredTypeField = value
                Me.RaisePropertyChanged("requiredType")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property formTemplateName() As String
            Get
                Return Me.formTemplateNameField
            End Get
            Set
                Me.formTemplateNameField = value
                Me.RaisePropertyChanged("formTemplateName")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isFormForProperties() As Boolean
            Get
                Return Me.isFormForPropertiesField
            End Get
            Set
                Me.isFormForPropertiesField = value
                Me.RaisePropertyChanged("isFormForProperties")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isOptional() As Boolean
            Get
                Return Me.isOptionalField
            End Get
            Set
                ' Raises even when nothing changes: setting isOptional to False on a new instance,
                ' whose field already holds False, still fires a PropertyChanged for isOptional.
                Me.isOptionalField = value
                Me.RaisePropertyChanged("isOptional")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isVisible() As Boolean
            Get
                Return Me.isVisibleField
            End Get
            Set
                Me.isVisibleField = value
                Me.RaisePropertyChanged("isVisible")
            End Set
        End Property

        ''' <summary>
        ''' Each data class declares its own event and raiser rather than sharing a base type, so a
        ''' listener must subscribe to every nested object it wants to watch.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

End Namespace
