' Defines the XML-serializable data shapes for two families of web-service request objects:
' actions applied to repository objects (locking, check-in and check-out, creation, class or state
' changes, content moves, raised events) and search requests. Each concrete action inherits
' ActionType, and StoredSearch inherits SearchRequestType. Each of these two bases owns the
' PropertyChanged event and a protected raiser that every property setter calls after storing its
' value. Optional value-type attributes are paired with an XmlIgnore'd "Specified" flag that
' XmlSerializer reads to decide whether to write the attribute, so callers must set both the value
' and its flag. Reference-typed attributes are simply left out when Nothing.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

Namespace FileNetMtomWs
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CheckoutAction)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CheckinAction)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(LockAction)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UnlockAction)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateAction)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ChangeStateAction)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ApplySecurityTemplateAction)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FreezeAction)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(InstallAddOnAction)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ChangeClassAction)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MoveContentAction)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TakeFederatedOwnershipAction)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeleteAction)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PromoteVersionAction)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DemoteVersionAction)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UpdateAction)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RaiseEventAction)),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"),  _
     System.SerializableAttribute()>  _
    Partial Public MustInherit Class ActionType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Every setter in the derived action classes reaches this event through
        ''' RaisePropertyChanged, so one subscription on an ActionType-typed reference sees changes
        ''' made through any concrete action.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Kept Protected so only subclasses can raise the event, passing the exact property name
        ''' string that data-binding clients match against.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' VB's RaiseEvent does nothing when no handler is attached, so setters work without
            ' subscribers; a handler that throws propagates out of the setter after the new value
            ' is already stored.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"),  _
     System.SerializableAttribute()>  _
    Partial Public Class InstallAddOnAction
        Inherits ActionType
        
        ''' <summary>
        ''' Reference-typed, so XmlSerializer omits the addOnId attribute entirely while this is
        ''' Nothing; no Specified flag is needed.
        ''' </summary>
        Private addOnIdField As String
        
        ''' <summary>
        ''' Serialized as an XML attribute on the action element, not as a child element.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property addOnId() As String
            Get
                Return Me.addOnIdField
            End Get
            Set
                Me.addOnIdField = value
                ' Fires on every assignment, even when the new value equals the old one.
                Me.RaisePropertyChanged("addOnId")
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"),  _
     System.SerializableAttribute()>  _
    Partial Public Class RaiseEventAction
        Inherits ActionType
        
        ''' <summary>
        ''' The array is written as an EventProperties wrapper element holding one "Property" child
        ''' per entry; when the array is Nothing the wrapper is left out.
        ''' </summary>
        Private eventPropertiesField() As ModifiablePropertyType
        
        Private classIdField As String
        
        ''' <summary>
        ''' Order:=0 fixes this element's position among the class's child elements; with IsNullable
        ''' false, Nothing entries are not written as nil elements.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Order:=0),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Property", IsNullable:=false)>  _
        Public Property EventProperties() As ModifiablePropertyType()
            Get
                Return Me.eventPropertiesField
            End Get
            Set
                Me.eventPropertiesField = value
                Me.RaisePropertyChanged("EventProperties")
            End Set
        End Property
        
        ''' <summary>
        ''' Omitted from the XML while Nothing, like every String attribute in this document.
        ''' </summary>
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
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"),  _
     System.SerializableAttribute()>  _
    Partial Public Class ApplySecurityTemplateAction
        Inherits ActionType
        
        ''' <summary>
        ''' Sent as an attribute only when non-Nothing; this class adds nothing beyond that single
        ''' value.
        ''' </summary>
        Private applyStateIdField As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property applyStateId() As String
            Get
                Return Me.applyStateIdField
            End Get
            Set
                Me.applyStateIdField = value
                Me.RaisePropertyChanged("applyStateId")
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"),  _
     System.SerializableAttribute()>  _
    Partial Public Class LockAction
        Inherits ActionType
        
        ''' <summary>
        ''' UInteger has no Specified flag, so the attribute is always written: a default instance
        ''' sends timeout="0", and values run from 0 to 4294967295 with no negative case.
        ''' </summary>
        Private timeoutField As UInteger
        
        Private ownerField As String
        
        ''' <summary>
        ''' Because this attribute is unconditional, a caller cannot leave timeout out of the
        ''' request; it can only choose the number.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property timeout() As UInteger
            Get
                Return Me.timeoutField
            End Get
            Set
                Me.timeoutField = value
                Me.RaisePropertyChanged("timeout")
            End Set
        End Property
        
        ''' <summary>
        ''' Unlike timeout, owner disappears from the XML when left Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property owner() As String
            Get
                Return Me.ownerField
            End Get
            Set
                Me.ownerField = value
                Me.RaisePropertyChanged("owner")
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"),  _
     System.SerializableAttribute()>  _
    Partial Public Class MoveContentAction
        Inherits ActionType
        
        ''' <summary>
        ''' Omitted from the XML while Nothing.
        ''' </summary>
        Private targetPolicyIdField As String
        
        ''' <summary>
        ''' Only half of an optional attribute; on its own it never decides whether moveAllVersions
        ''' is written.
        ''' </summary>
        Private moveAllVersionsField As Boolean
        
        ''' <summary>
        ''' Backing store for the flag XmlSerializer checks before writing moveAllVersions; it
        ''' starts False.
        ''' </summary>
        Private moveAllVersionsFieldSpecified As Boolean
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property targetPolicyId() As String
            Get
                Return Me.targetPolicyIdField
            End Get
            Set
                Me.targetPolicyIdField = value
                Me.RaisePropertyChanged("targetPolicyId")
            End Set
        End Property
        
        ''' <summary>
        ''' Setting this to True alone sends nothing: with moveAllVersionsSpecified still False the
        ''' attribute is omitted, so both properties must be set.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property moveAllVersions() As Boolean
            Get
                Return Me.moveAllVersionsField
            End Get
            Set
                Me.moveAllVersionsField = value
                Me.RaisePropertyChanged("moveAllVersions")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML; XmlSerializer matches it by the name
        ''' pattern member plus "Specified" and sets it to True when reading input that contains the
        ''' attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property moveAllVersionsSpecified() As Boolean
            Get
                Return Me.moveAllVersionsFieldSpecified
            End Get
            Set
                ' Raises its own change notification, separate from the one raised for
                ' moveAllVersions.
                Me.moveAllVersionsFieldSpecified = value
                Me.RaisePropertyChanged("moveAllVersionsSpecified")
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"),  _
     System.SerializableAttribute()>  _
    Partial Public Class ChangeClassAction
        Inherits ActionType
        
        Private newClassField As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property newClass() As String
            Get
                Return Me.newClassField
            End Get
            Set
                Me.newClassField = value
                Me.RaisePropertyChanged("newClass")
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"),  _
     System.SerializableAttribute()>  _
    Partial Public Class ChangeStateAction
        Inherits ActionType
        
        ''' <summary>
        ''' The enum type has no matching Specified flag, so this attribute is always written,
        ''' carrying the enum's default value when never assigned.
        ''' </summary>
        Private lifecycleActionField As ChangeStateActionLifecycleAction
        
        ''' <summary>
        ''' Serialized using the enum member's XML name.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property lifecycleAction() As ChangeStateActionLifecycleAction
            Get
                Return Me.lifecycleActionField
            End Get
            Set
                Me.lifecycleActionField = value
                Me.RaisePropertyChanged("lifecycleAction")
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"),  _
     System.SerializableAttribute()>  _
    Partial Public Class CheckinAction
        Inherits ActionType
        
        ''' <summary>
        ''' A default of False is never sent by itself; whether autoClassify appears depends only on
        ''' autoClassifySpecified.
        ''' </summary>
        Private autoClassifyField As Boolean
        
        ''' <summary>
        ''' Starts False, so a fresh CheckinAction writes no autoClassify attribute at all.
        ''' </summary>
        Private autoClassifyFieldSpecified As Boolean
        
        Private checkinMinorVersionField As Boolean
        
        Private checkinMinorVersionFieldSpecified As Boolean
        
        ''' <summary>
        ''' Example: autoClassify = True with autoClassifySpecified = False yields no attribute;
        ''' after setting the flag True the element carries autoClassify="true".
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property autoClassify() As Boolean
            Get
                Return Me.autoClassifyField
            End Get
            Set
                Me.autoClassifyField = value
                Me.RaisePropertyChanged("autoClassify")
            End Set
        End Property
        
        ''' <summary>
        ''' Hidden from serialization by XmlIgnore and read by XmlSerializer as the include-or-omit
        ''' switch for autoClassify.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property autoClassifySpecified() As Boolean
            Get
                Return Me.autoClassifyFieldSpecified
            End Get
            Set
                Me.autoClassifyFieldSpecified = value
                Me.RaisePropertyChanged("autoClassifySpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Needs checkinMinorVersionSpecified = True to reach the XML; False is sent only when the
        ''' flag is set and the value is False.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property checkinMinorVersion() As Boolean
            Get
                Return Me.checkinMinorVersionField
            End Get
            Set
                Me.checkinMinorVersionField = value
                Me.RaisePropertyChanged("checkinMinorVersion")
            End Set
        End Property
        
        ''' <summary>
        ''' Independent of autoClassifySpecified: each optional Boolean on this class is switched on
        ''' or off separately.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property checkinMinorVersionSpecified() As Boolean
            Get
                Return Me.checkinMinorVersionFieldSpecified
            End Get
            Set
                Me.checkinMinorVersionFieldSpecified = value
                Me.RaisePropertyChanged("checkinMinorVersionSpecified")
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"),  _
     System.SerializableAttribute()>  _
    Partial Public Class CheckoutAction
        Inherits ActionType
        
        ''' <summary>
        ''' Written as a ReservationProperties wrapper containing "Property" children; the wrapper
        ''' is absent while the array is Nothing.
        ''' </summary>
        Private reservationPropertiesField() As ModifiablePropertyType
        
        Private reservationIdField As String
        
        ''' <summary>
        ''' Value-type enum paired with reservationTypeFieldSpecified; its stored value is ignored
        ''' for output unless that flag is True.
        ''' </summary>
        Private reservationTypeField As ReservationType
        
        ''' <summary>
        ''' Starts False, so reservationType is not sent until the caller also sets
        ''' reservationTypeSpecified.
        ''' </summary>
        Private reservationTypeFieldSpecified As Boolean
        
        Private reservationClassField As String
        
        ''' <summary>
        ''' Order:=0 makes this the first child element of the checkout element; the String
        ''' properties below are attributes and take no part in that ordering.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Order:=0),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Property", IsNullable:=false)>  _
        Public Property ReservationProperties() As ModifiablePropertyType()
            Get
                Return Me.reservationPropertiesField
            End Get
            Set
                Me.reservationPropertiesField = value
                Me.RaisePropertyChanged("ReservationProperties")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property reservationId() As String
            Get
                Return Me.reservationIdField
            End Get
            Set
                Me.reservationIdField = value
                Me.RaisePropertyChanged("reservationId")
            End Set
        End Property
        
        ''' <summary>
        ''' Writing the enum value alone leaves the attribute out of the XML; pair it with
        ''' reservationTypeSpecified = True.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property reservationType() As ReservationType
            Get
                Return Me.reservationTypeField
            End Get
            Set
                Me.reservationTypeField = value
                Me.RaisePropertyChanged("reservationType")
            End Set
        End Property
        
        ''' <summary>
        ''' Set to True by XmlSerializer when a reservationType attribute is present in incoming
        ''' XML, letting readers tell a sent value from the enum default.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property reservationTypeSpecified() As Boolean
            Get
                Return Me.reservationTypeFieldSpecified
            End Get
            Set
                Me.reservationTypeFieldSpecified = value
                Me.RaisePropertyChanged("reservationTypeSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property reservationClass() As String
            Get
                Return Me.reservationClassField
            End Get
            Set
                Me.reservationClassField = value
                Me.RaisePropertyChanged("reservationClass")
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"),  _
     System.SerializableAttribute()>  _
    Partial Public Class CreateAction
        Inherits ActionType
        
        ''' <summary>
        ''' Same attribute name as RaiseEventAction.classId, but the two are separate fields on
        ''' unrelated subclasses.
        ''' </summary>
        Private classIdField As String
        
        Private objectIdField As String
        
        ''' <summary>
        ''' Meaningful on the wire only when autoUniqueContainmentNameFieldSpecified is True.
        ''' </summary>
        Private autoUniqueContainmentNameField As Boolean
        
        ''' <summary>
        ''' Starts False, so by default the create request says nothing about this setting.
        ''' </summary>
        Private autoUniqueContainmentNameFieldSpecified As Boolean
        
        ''' <summary>
        ''' Meaningful on the wire only when defineSecurityParentageFieldSpecified is True.
        ''' </summary>
        Private defineSecurityParentageField As Boolean
        
        Private defineSecurityParentageFieldSpecified As Boolean
        
        ''' <summary>
        ''' String attribute, omitted while Nothing; CreateAction has three String attributes and
        ''' three optional value-type attributes.
        ''' </summary>
        Private versionSeriesIdField As String
        
        ''' <summary>
        ''' Follows the same pattern as CheckoutAction.reservationType: the value needs its
        ''' Specified companion to be sent.
        ''' </summary>
        Private reservationTypeField As ReservationType
        
        Private reservationTypeFieldSpecified As Boolean
        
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
        
        ''' <summary>
        ''' Example: assigning True here and True to autoUniqueContainmentNameSpecified produces
        ''' autoUniqueContainmentName="true"; assigning only the value produces no attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property autoUniqueContainmentName() As Boolean
            Get
                Return Me.autoUniqueContainmentNameField
            End Get
            Set
                Me.autoUniqueContainmentNameField = value
                Me.RaisePropertyChanged("autoUniqueContainmentName")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property autoUniqueContainmentNameSpecified() As Boolean
            Get
                Return Me.autoUniqueContainmentNameFieldSpecified
            End Get
            Set
                Me.autoUniqueContainmentNameFieldSpecified = value
                Me.RaisePropertyChanged("autoUniqueContainmentNameSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Assigning False with defineSecurityParentageSpecified = True explicitly sends "false",
        ''' which differs from leaving the attribute out.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property defineSecurityParentage() As Boolean
            Get
                Return Me.defineSecurityParentageField
            End Get
            Set
                Me.defineSecurityParentageField = value
                Me.RaisePropertyChanged("defineSecurityParentage")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property defineSecurityParentageSpecified() As Boolean
            Get
                Return Me.defineSecurityParentageFieldSpecified
            End Get
            Set
                Me.defineSecurityParentageFieldSpecified = value
                Me.RaisePropertyChanged("defineSecurityParentageSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property versionSeriesId() As String
            Get
                Return Me.versionSeriesIdField
            End Get
            Set
                Me.versionSeriesIdField = value
                Me.RaisePropertyChanged("versionSeriesId")
            End Set
        End Property
        
        ''' <summary>
        ''' Not sent unless reservationTypeSpecified is also True.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property reservationType() As ReservationType
            Get
                Return Me.reservationTypeField
            End Get
            Set
                Me.reservationTypeField = value
                Me.RaisePropertyChanged("reservationType")
            End Set
        End Property
        
        ''' <summary>
        ''' Separate from CheckoutAction's flag of the same name; each class keeps its own state.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property reservationTypeSpecified() As Boolean
            Get
                Return Me.reservationTypeFieldSpecified
            End Get
            Set
                Me.reservationTypeFieldSpecified = value
                Me.RaisePropertyChanged("reservationTypeSpecified")
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RepositorySearch)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StoredSearch)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PrincipalSearch))>  _
    Partial Public MustInherit Class SearchRequestType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' The only child element declared on the base, so it appears in every search subtype's XML
        ''' when set and is omitted while Nothing.
        ''' </summary>
        Private selectionFilterField As PropertyFilterType
        
        ''' <summary>
        ''' Integer with no range check here: any value from negative through Integer.MaxValue is
        ''' passed as written once maxElementsSpecified is True.
        ''' </summary>
        Private maxElementsField As Integer
        
        ''' <summary>
        ''' Starts False, so maxElements is omitted from a new request even though the field holds
        ''' 0.
        ''' </summary>
        Private maxElementsFieldSpecified As Boolean
        
        ''' <summary>
        ''' String attribute sent only while non-Nothing; this class sets up no link between it and
        ''' the continuable flag.
        ''' </summary>
        Private continueFromField As String
        
        ''' <summary>
        ''' Needs continuableFieldSpecified to be sent; its own default of False is otherwise never
        ''' written.
        ''' </summary>
        Private continuableField As Boolean
        
        ''' <summary>
        ''' Starts False, so continuable is omitted until the flag is set.
        ''' </summary>
        Private continuableFieldSpecified As Boolean
        
        ''' <summary>
        ''' Declared separately from ActionType's event, so search objects and action objects notify
        ''' through unrelated events.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Order:=0 within this class; XmlSerializer writes base-class elements before those of a
        ''' subclass, so StoredSearch's own Order:=0 element comes after this one.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property SelectionFilter() As PropertyFilterType
            Get
                Return Me.selectionFilterField
            End Get
            Set
                Me.selectionFilterField = value
                Me.RaisePropertyChanged("SelectionFilter")
            End Set
        End Property
        
        ''' <summary>
        ''' Example: maxElements = 50 with maxElementsSpecified = True emits maxElements="50";
        ''' leaving the flag False emits nothing, whatever the value.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property maxElements() As Integer
            Get
                Return Me.maxElementsField
            End Get
            Set
                Me.maxElementsField = value
                Me.RaisePropertyChanged("maxElements")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore'd switch that decides whether maxElements appears; set by XmlSerializer when
        ''' the attribute is found on input.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property maxElementsSpecified() As Boolean
            Get
                Return Me.maxElementsFieldSpecified
            End Get
            Set
                Me.maxElementsFieldSpecified = value
                Me.RaisePropertyChanged("maxElementsSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Leaving this Nothing drops the attribute; an empty string is still written as an
        ''' attribute with no value.
        ''' </summary>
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
        
        ''' <summary>
        ''' Must be paired with continuableSpecified = True to reach the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property continuable() As Boolean
            Get
                Return Me.continuableField
            End Get
            Set
                Me.continuableField = value
                Me.RaisePropertyChanged("continuable")
            End Set
        End Property
        
        ''' <summary>
        ''' Distinct from the value so "not stated" can be told apart from "false".
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property continuableSpecified() As Boolean
            Get
                Return Me.continuableFieldSpecified
            End Get
            Set
                Me.continuableFieldSpecified = value
                Me.RaisePropertyChanged("continuableSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Protected so the subclasses in this hierarchy call it from their setters; it mirrors
        ''' ActionType's raiser but belongs to this class's own event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Runs after the backing field is assigned, so handlers that read the property see the
            ' new value.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"),  _
     System.SerializableAttribute()>  _
    Partial Public Class StoredSearch
        Inherits SearchRequestType
        
        ''' <summary>
        ''' Reference-typed element, omitted while Nothing; with Order:=0 it is the first element
        ''' StoredSearch adds after the inherited SelectionFilter.
        ''' </summary>
        Private searchObjectField As ObjectReference
        
        ''' <summary>
        ''' Typed as a raw XmlElement, so the serializer passes the fragment through without
        ''' checking it against any schema type.
        ''' </summary>
        Private executeXMLField As System.Xml.XmlElement
        
        ''' <summary>
        ''' Enum attribute that is sent only when repositorySearchModeFieldSpecified is True.
        ''' </summary>
        Private repositorySearchModeField As RepositorySearchModeType
        
        ''' <summary>
        ''' Starts False, so a new StoredSearch does not state a search mode.
        ''' </summary>
        Private repositorySearchModeFieldSpecified As Boolean
        
        ''' <summary>
        ''' Together with ExecuteXML at Order:=1, this fixes the child order as SelectionFilter,
        ''' SearchObject, then ExecuteXML.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property SearchObject() As ObjectReference
            Get
                Return Me.searchObjectField
            End Get
            Set
                Me.searchObjectField = value
                Me.RaisePropertyChanged("SearchObject")
            End Set
        End Property
        
        ''' <summary>
        ''' Order:=1 places this after SearchObject; an Order value must not be repeated among this
        ''' class's elements, so a new element needs a different number.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property ExecuteXML() As System.Xml.XmlElement
            Get
                Return Me.executeXMLField
            End Get
            Set
                Me.executeXMLField = value
                Me.RaisePropertyChanged("ExecuteXML")
            End Set
        End Property
        
        ''' <summary>
        ''' Assigning the enum alone does not send it; set repositorySearchModeSpecified as well.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property repositorySearchMode() As RepositorySearchModeType
            Get
                Return Me.repositorySearchModeField
            End Get
            Set
                Me.repositorySearchModeField = value
                Me.RaisePropertyChanged("repositorySearchMode")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore'd switch for repositorySearchMode, set to True by XmlSerializer when the
        ''' attribute is present on deserialization.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property repositorySearchModeSpecified() As Boolean
            Get
                Return Me.repositorySearchModeFieldSpecified
            End Get
            Set
                Me.repositorySearchModeFieldSpecified = value
                Me.RaisePropertyChanged("repositorySearchModeSpecified")
            End Set
        End Property
    End Class
    
End Namespace
