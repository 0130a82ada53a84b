' Defines the XML-serializable message and data types for a virtual document service: two profiles
' that set content and transfer options, the request and response for creating and removing
' snapshots and for updating a parent's children, the node and policy types those children carry,
' and a holder for stack trace details. Each class keeps every value in a private field behind a
' public property whose setter stores the value and then raises PropertyChanged with a fixed name
' string. Data nests downward: update holds VdmChildrenActionInfo entries, each holding a
' VirtualDocumentNode, which holds an ObjectIdentity and a VirtualDocumentInfo. Several attributes
' come in pairs with a Boolean Specified property, and XmlSerializer writes such an attribute only
' when its flag is True. So a caller must set both the value and its flag, in either order, before
' serializing.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace VirtualDocument
    
    ''' <summary>
    ''' Carries content selection settings (format, page, page modifier, rendition, return type,
    ''' transfer action and URL policy) as attributes of one XML element in the profiles namespace
    ''' set by XmlType. It declares no RaisePropertyChanged of its own, so every setter here calls
    ''' the one it inherits from Profile.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ContentProfile
        Inherits Profile
        
        ''' <summary>
        ''' Because XmlSerializer writes this as an attribute, its type must map to a simple XML
        ''' value; whether it is written at all is decided by the flag exposed through
        ''' formatFilterSpecified.
        ''' </summary>
        Private formatFilterField As FormatFilter
        
        ''' <summary>
        ''' Backing flag read and written through formatFilterSpecified. It, not formatFilterField,
        ''' decides whether the formatFilter attribute appears in the output.
        ''' </summary>
        Private formatFieldSpecified As Boolean
        
        ''' <summary>
        ''' Has no Specified partner: a null string leaves the format attribute out, and any other
        ''' string, including an empty one, is written as is.
        ''' </summary>
        Private formatField As String
        
        Private pageFilterField As PageFilter
        
        Private pageFilterFieldSpecified As Boolean
        
        ''' <summary>
        ''' Integer with no Specified partner, so XmlSerializer writes it every time; a profile
        ''' whose pageNumber was never set still sends pageNumber="0", which a reader cannot tell
        ''' from an explicit page 0.
        ''' </summary>
        Private pageNumberField As Integer
        
        Private pageModifierFilterField As PageModifierFilter
        
        Private pageModifierFilterFieldSpecified As Boolean
        
        Private pageModifierField As String
        
        Private renditionTypeFilterField As RenditionTypeFilter
        
        Private renditionTypeFilterFieldSpecified As Boolean
        
        Private renditionOptionField As RenditionOption
        
        Private renditionOptionFieldSpecified As Boolean
        
        Private contentReturnTypeField As String
        
        Private postTransferActionField As String
        
        Private urlReturnPolicyField As UrlReturnPolicy
        
        Private urlReturnPolicyFieldSpecified As Boolean
        
        ''' <summary>
        ''' The setter stores the value and then raises PropertyChanged("formatFilter"), and it
        ''' raises on every assignment, even one that does not change the value. Assigning here
        ''' alone does not put the attribute on the wire: formatFilterSpecified must also be True.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property formatFilter() As FormatFilter
            Get
                Return Me.formatFilterField
            End Get
            Set
                Me.formatFilterField = value
                Me.RaisePropertyChanged("formatFilter")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. XmlSerializer finds it by the name
        ''' pattern member plus "Specified", consults it when writing formatFilter, and sets it True
        ''' when the attribute is present on reading, so after deserializing, False means the
        ''' attribute was absent.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property formatFilterSpecified() As Boolean
            Get
                Return Me.formatFieldSpecified
            End Get
            Set
                Me.formatFieldSpecified = value
                Me.RaisePropertyChanged("formatFilterSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property format() As String
            Get
                Return Me.formatField
            End Get
            Set
                Me.formatField = value
                Me.RaisePropertyChanged("format")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property pageFilter() As PageFilter
            Get
                Return Me.pageFilterField
            End Get
            Set
                Me.pageFilterField = value
                Me.RaisePropertyChanged("pageFilter")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pageFilterSpecified() As Boolean
            Get
                Return Me.pageFilterFieldSpecified
            End Get
            Set
                Me.pageFilterFieldSpecified = value
                Me.RaisePropertyChanged("pageFilterSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property pageNumber() As Integer
            Get
                Return Me.pageNumberField
            End Get
            Set
                Me.pageNumberField = value
                Me.RaisePropertyChanged("pageNumber")
            End Set
        End Property
        
        ''' <summary>
        ''' Paired with pageModifierFilterSpecified in the same way as formatFilter. For example,
        ''' setting pageModifierFilter while leaving the flag False sends no pageModifierFilter
        ''' attribute at all.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property pageModifierFilter() As PageModifierFilter
            Get
                Return Me.pageModifierFilterField
            End Get
            Set
                Me.pageModifierFilterField = value
                Me.RaisePropertyChanged("pageModifierFilter")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pageModifierFilterSpecified() As Boolean
            Get
                Return Me.pageModifierFilterFieldSpecified
            End Get
            Set
                Me.pageModifierFilterFieldSpecified = value
                Me.RaisePropertyChanged("pageModifierFilterSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property pageModifier() As String
            Get
                Return Me.pageModifierField
            End Get
            Set
                Me.pageModifierField = value
                Me.RaisePropertyChanged("pageModifier")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property renditionTypeFilter() As RenditionTypeFilter
            Get
                Return Me.renditionTypeFilterField
            End Get
            Set
                Me.renditionTypeFilterField = value
                Me.RaisePropertyChanged("renditionTypeFilter")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property renditionTypeFilterSpecified() As Boolean
            Get
                Return Me.renditionTypeFilterFieldSpecified
            End Get
            Set
                Me.renditionTypeFilterFieldSpecified = value
                Me.RaisePropertyChanged("renditionTypeFilterSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Same value-plus-flag pairing: a renditionOption assigned while renditionOptionSpecified
        ''' is still False is kept in memory but never serialized.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property renditionOption() As RenditionOption
            Get
                Return Me.renditionOptionField
            End Get
            Set
                Me.renditionOptionField = value
                Me.RaisePropertyChanged("renditionOption")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property renditionOptionSpecified() As Boolean
            Get
                Return Me.renditionOptionFieldSpecified
            End Get
            Set
                Me.renditionOptionFieldSpecified = value
                Me.RaisePropertyChanged("renditionOptionSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' contentReturnType and postTransferAction are plain strings, so nothing here checks their
        ''' text; whatever is assigned is written verbatim, and null omits the attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property contentReturnType() As String
            Get
                Return Me.contentReturnTypeField
            End Get
            Set
                Me.contentReturnTypeField = value
                Me.RaisePropertyChanged("contentReturnType")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property postTransferAction() As String
            Get
                Return Me.postTransferActionField
            End Get
            Set
                Me.postTransferActionField = value
                Me.RaisePropertyChanged("postTransferAction")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property urlReturnPolicy() As UrlReturnPolicy
            Get
                Return Me.urlReturnPolicyField
            End Get
            Set
                Me.urlReturnPolicyField = value
                Me.RaisePropertyChanged("urlReturnPolicy")
            End Set
        End Property
        
        ''' <summary>
        ''' The value and this flag raise two separate notifications, so a listener reacting to
        ''' urlReturnPolicy can still see the flag as False if the caller sets the flag second.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property urlReturnPolicySpecified() As Boolean
            Get
                Return Me.urlReturnPolicyFieldSpecified
            End Get
            Set
                Me.urlReturnPolicyFieldSpecified = value
                Me.RaisePropertyChanged("urlReturnPolicySpecified")
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Carries transfer settings for the same profiles namespace: one child element, ActivityInfo,
    ''' followed by attributes for mode, location, caching, async, OLE link processing, XML
    ''' application, registry option and destination directory. Like ContentProfile, it relies on
    ''' RaisePropertyChanged inherited from Profile.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ContentTransferProfile
        Inherits Profile
        
        ''' <summary>
        ''' The only member here serialized as a child element rather than an attribute; when it is
        ''' null, XmlSerializer leaves the element out.
        ''' </summary>
        Private activityInfoField As ActivityInfo
        
        Private transferModeField As ContentTransferMode
        
        ''' <summary>
        ''' Flag for transferMode; only when it is True does XmlSerializer write the transferMode
        ''' attribute.
        ''' </summary>
        Private transferModeFieldSpecified As Boolean
        
        Private geolocationField As String
        
        ''' <summary>
        ''' allowCachedContentTransfer, allowAsyncContentTransfer and isProcessOLELinks are Booleans
        ''' without Specified partners. Each is therefore always written, as "false" when never set,
        ''' and none of them can express "not stated".
        ''' </summary>
        Private allowCachedContentTransferField As Boolean
        
        Private allowAsyncContentTransferField As Boolean
        
        Private isProcessOLELinksField As Boolean
        
        Private xmlApplicationNameField As String
        
        Private contentRegistryOptionField As ContentRegistryOption
        
        ''' <summary>
        ''' Flag for contentRegistryOption; it is set True on reading only when that attribute was
        ''' present.
        ''' </summary>
        Private contentRegistryOptionFieldSpecified As Boolean
        
        Private destinationDirectoryField As String
        
        ''' <summary>
        ''' Order applies only to elements, and this is the sole element member of this class, so
        ''' Order:=0 places it first among its elements while the attributes go on the opening tag.
        ''' The notification name raised here keeps the capital A of the property name.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property ActivityInfo() As ActivityInfo
            Get
                Return Me.activityInfoField
            End Get
            Set
                Me.activityInfoField = value
                Me.RaisePropertyChanged("ActivityInfo")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property transferMode() As ContentTransferMode
            Get
                Return Me.transferModeField
            End Get
            Set
                Me.transferModeField = value
                Me.RaisePropertyChanged("transferMode")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property transferModeSpecified() As Boolean
            Get
                Return Me.transferModeFieldSpecified
            End Get
            Set
                Me.transferModeFieldSpecified = value
                Me.RaisePropertyChanged("transferModeSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property geolocation() As String
            Get
                Return Me.geolocationField
            End Get
            Set
                Me.geolocationField = value
                Me.RaisePropertyChanged("geolocation")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property allowCachedContentTransfer() As Boolean
            Get
                Return Me.allowCachedContentTransferField
            End Get
            Set
                Me.allowCachedContentTransferField = value
                Me.RaisePropertyChanged("allowCachedContentTransfer")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property allowAsyncContentTransfer() As Boolean
            Get
                Return Me.allowAsyncContentTransferField
            End Get
            Set
                Me.allowAsyncContentTransferField = value
                Me.RaisePropertyChanged("allowAsyncContentTransfer")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isProcessOLELinks() As Boolean
            Get
                Return Me.isProcessOLELinksField
            End Get
            Set
                Me.isProcessOLELinksField = value
                Me.RaisePropertyChanged("isProcessOLELinks")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property xmlApplicationName() As String
            Get
                Return Me.xmlApplicationNameField
            End Get
            Set
                Me.xmlApplicationNameField = value
                Me.RaisePropertyChanged("xmlApplicationName")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property contentRegistryOption() As ContentRegistryOption
            Get
                Return Me.contentRegistryOptionField
            End Get
            Set
                Me.contentRegistryOptionField = value
                Me.RaisePropertyChanged("contentRegistryOption")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property contentRegistryOptionSpecified() As Boolean
            Get
                Return Me.contentRegistryOptionFieldSpecified
            End Get
            Set
                Me.contentRegistryOptionFieldSpecified = value
                Me.RaisePropertyChanged("contentRegistryOptionSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property destinationDirectory() As String
            Get
                Return Me.destinationDirectoryField
            End Get
            Set
                Me.destinationDirectoryField = value
                Me.RaisePropertyChanged("destinationDirectory")
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Declares no properties, so an instance serializes as an empty element in the services
    ''' namespace, and a received instance carries no data beyond its presence.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://vdm.core.services.fs.documentum.emc.com/")>  _
    Public Class removeSnapshotResponse
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' These message classes inherit Object rather than Profile, so each declares its own
        ''' PropertyChanged event and its own raiser.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached, so no null check is needed.
        ''' Handlers run synchronously on the caller's thread, so an exception in a handler
        ''' propagates out of the setter that raised it.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Request that names the snapshot association to remove by ObjectIdentity only, together with
    ''' operation options, as two unqualified child elements in a fixed order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://vdm.core.services.fs.documentum.emc.com/")>  _
    Public Class removeSnapshot
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private associateField As ObjectIdentity
        
        Private optionsField As OperationOptions
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Form Unqualified writes associate in no namespace even though the enclosing type has an
        ''' XmlType namespace. Order 0 puts it before options, and a reader enforcing that sequence
        ''' expects them in this order.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property associate() As ObjectIdentity
            Get
                Return Me.associateField
            End Get
            Set
                Me.associateField = value
                Me.RaisePropertyChanged("associate")
            End Set
        End Property
        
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
    
    ''' <summary>
    ''' Response wrapping a single DataObject; a null value leaves the element out.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://vdm.core.services.fs.documentum.emc.com/")>  _
    Public Class updateResponse
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private returnField As DataObject
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Brackets let the keyword Return serve as the property name. PropertyChanged is raised as
        ''' "return" in lower case, so a listener that compares names case-sensitively must match
        ''' that spelling rather than the property name.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property [Return]() As DataObject
            Get
                Return Me.returnField
            End Get
            Set
                Me.returnField = value
                Me.RaisePropertyChanged("return")
            End Set
        End Property
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Request to change the children of a parent: the parent DataObject comes first, then each
    ''' child action in sequence, then operation options, all as unqualified elements.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://vdm.core.services.fs.documentum.emc.com/")>  _
    Public Class update
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private parentField As DataObject
        
        ''' <summary>
        ''' Arrays are reference types, and the getter returns this same array. Writing into its
        ''' slots therefore changes the request without any notification; only assigning a whole
        ''' array through children raises PropertyChanged.
        ''' </summary>
        Private childrenField() As VdmChildrenActionInfo
        
        Private optionsField As OperationOptions
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property parent() As DataObject
            Get
                Return Me.parentField
            End Get
            Set
                Me.parentField = value
                Me.RaisePropertyChanged("parent")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlElement on an array writes no wrapper element: each entry becomes its own children
        ''' element between parent and options. With two entries the output order is parent,
        ''' children, children, options, and a null array writes no children element at all.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("children", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property children() As VdmChildrenActionInfo()
            Get
                Return Me.childrenField
            End Get
            Set
                Me.childrenField = value
                Me.RaisePropertyChanged("children")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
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
    
    ''' <summary>
    ''' One entry in update.children: the node to act on as a child element, plus the action and
    ''' index as attributes, all in the datamodel namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://vdm.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class VdmChildrenActionInfo
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private nodeField As VirtualDocumentNode
        
        Private actionField As VdmChildrenAction
        
        ''' <summary>
        ''' Flag for action; while it is False, XmlSerializer writes the entry without an action
        ''' attribute.
        ''' </summary>
        Private actionFieldSpecified As Boolean
        
        ''' <summary>
        ''' Has no Specified partner, so every entry is written with an index. An entry whose index
        ''' was never assigned goes out as index="0", which a reader cannot tell from an explicit
        ''' first position.
        ''' </summary>
        Private indexField As Integer
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' No Form is given, so Node is written in the datamodel namespace of this type, unlike the
        ''' unqualified members of update and the snapshot requests. A null node omits the element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Node() As VirtualDocumentNode
            Get
                Return Me.nodeField
            End Get
            Set
                Me.nodeField = value
                Me.RaisePropertyChanged("Node")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property action() As VdmChildrenAction
            Get
                Return Me.actionField
            End Get
            Set
                Me.actionField = value
                Me.RaisePropertyChanged("action")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps this flag out of the XML; it is the switch that XmlSerializer consults
        ''' for the action attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property actionSpecified() As Boolean
            Get
                Return Me.actionFieldSpecified
            End Get
            Set
                Me.actionFieldSpecified = value
                Me.RaisePropertyChanged("actionSpecified")
            End Set
        End Property
        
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
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs an object's identity with its policy as two ordered child elements, Identity before
    ''' Policy; either may be null, in which case that element is left out.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://vdm.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class VirtualDocumentNode
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private identityField As ObjectIdentity
        
        Private policyField As VirtualDocumentInfo
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Order 0 here and Order 1 on Policy fix the element sequence; adding another element
        ''' member would need its own Order, because XmlSerializer rejects a type that mixes ordered
        ''' and unordered elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Identity() As ObjectIdentity
            Get
                Return Me.identityField
            End Get
            Set
                Me.identityField = value
                Me.RaisePropertyChanged("Identity")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property Policy() As VirtualDocumentInfo
            Get
                Return Me.policyField
            End Get
            Set
                Me.policyField = value
                Me.RaisePropertyChanged("Policy")
            End Set
        End Property
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Policy values for a node, all written as attributes: binding as free text, copyBehavior
    ''' guarded by its Specified flag, and overrideLateBinding as a Boolean.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://vdm.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class VirtualDocumentInfo
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private bindingField As String
        
        Private copyBehaviorField As CopyBehaviorMode
        
        ''' <summary>
        ''' Flag for copyBehavior; left False, the policy is sent without a copyBehavior attribute
        ''' even if copyBehavior holds a value.
        ''' </summary>
        Private copyBehaviorFieldSpecified As Boolean
        
        ''' <summary>
        ''' Boolean with no Specified partner, so each serialized policy carries
        ''' overrideLateBinding, as "false" when never set.
        ''' </summary>
        Private overrideLateBindingField As Boolean
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' A null binding omits the attribute; any non-null string, empty included, is written as
        ''' given.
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
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property copyBehavior() As CopyBehaviorMode
            Get
                Return Me.copyBehaviorField
            End Get
            Set
                Me.copyBehaviorField = value
                Me.RaisePropertyChanged("copyBehavior")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property copyBehaviorSpecified() As Boolean
            Get
                Return Me.copyBehaviorFieldSpecified
            End Get
            Set
                Me.copyBehaviorFieldSpecified = value
                Me.RaisePropertyChanged("copyBehaviorSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property overrideLateBinding() As Boolean
            Get
                Return Me.overrideLateBindingField
            End Get
            Set
                Me.overrideLateBindingField = value
                Me.RaisePropertyChanged("overrideLateBinding")
            End Set
        End Property
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Same shape as updateResponse: one DataObject in a single element, with the lower-case
    ''' "return" notification name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://vdm.core.services.fs.documentum.emc.com/")>  _
    Public Class createSnapshotResponse
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private returnField As DataObject
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Brackets allow the keyword Return as the property name, and the notification string
        ''' differs from it only in case.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property [Return]() As DataObject
            Get
                Return Me.returnField
            End Get
            Set
                Me.returnField = value
                Me.RaisePropertyChanged("return")
            End Set
        End Property
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Request to create a snapshot association. Here the parent is passed as an ObjectIdentity and
    ''' the associate as a full DataObject, the reverse of removeSnapshot, where the associate is
    ''' only an identity. They are followed by options.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://vdm.core.services.fs.documentum.emc.com/")>  _
    Public Class createSnapshot
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private parentField As ObjectIdentity
        
        Private associateField As DataObject
        
        Private optionsField As OperationOptions
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Unqualified, and Order 0, 1 and 2 across parent, associate and options: XmlSerializer
        ''' writes them in that sequence, in no namespace.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property parent() As ObjectIdentity
            Get
                Return Me.parentField
            End Get
            Set
                Me.parentField = value
                Me.RaisePropertyChanged("parent")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property associate() As DataObject
            Get
                Return Me.associateField
            End Get
            Set
                Me.associateField = value
                Me.RaisePropertyChanged("associate")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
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
    
    ''' <summary>
    ''' Holds one stack frame as four unqualified elements in a fixed order: class name, file name,
    ''' line number and method name, in the runtime namespace given by XmlType.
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
        ''' Integer with no Specified partner, so every serialized frame includes lineNumber, as 0
        ''' when the value was never set.
        ''' </summary>
        Private lineNumberField As Integer
        
        Private methodNameField As String
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' A null className or methodName leaves out only that element; the other members of the
        ''' frame are still written in their Order positions.
        ''' </summary>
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
        
        ''' <summary>
        ''' Order 2 places lineNumber between fileName and methodName, so changing an Order value
        ''' here changes the element sequence a reader expects.
        ''' </summary>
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
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
