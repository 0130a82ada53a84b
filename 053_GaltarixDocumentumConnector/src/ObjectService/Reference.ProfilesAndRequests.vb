' Defines the XML-serializable data classes and wrapped service messages used for object
' operations. The profile classes tune what an operation returns or how content moves,
' OperationOptions carries a property set and any mix of those profiles, and ObjectIdentitySet and
' ObjectLocation name the objects involved. The copy, delete and create request messages combine
' these with DataPackage payloads, and the get and create responses hand a DataPackage back in
' their [return] field. Every property setter stores the value and then raises a property-change
' notification, with no validation or equality check. Most optional enum attributes are paired
' with an XmlIgnore'd ...Specified flag that XmlSerializer reads, so both the value and the flag
' must be set for the attribute to be sent.
Imports System.ComponentModel
Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace ObjectService

    ''' <summary>
    ''' Selects which related objects come back with an object and how deep to follow relationships.
    ''' Each filter attribute has a companion value: nameFilter with relationName, targetRoleFilter
    ''' with targetRole, and depthFilter with depth. Its only child element is an optional nested
    ''' PropertyProfile. Setters call RaisePropertyChanged, which is inherited from Profile.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class RelationshipProfile
        Inherits Profile

        ''' <summary>
        ''' Holds the nested profile that is written as a child element rather than an attribute.
        ''' When it is Nothing, XmlSerializer writes no element.
        ''' </summary>
        Private propertyProfileField As PropertyProfile

        Private resultDataModeField As ResultDataMode

        ''' <summary>
        ''' XmlSerializer reads this flag, through the resultDataModeSpecified property, to decide
        ''' whether resultDataMode is written; it stays False until a caller or the deserializer
        ''' sets it.
        ''' </summary>
        Private resultDataModeFieldSpecified As Boolean

        Private nameFilterField As RelationshipNameFilter

        Private nameFilterFieldSpecified As Boolean

        ''' <summary>
        ''' This string attribute has no Specified flag, so a Nothing value is simply left out of
        ''' the XML.
        ''' </summary>
        Private relationNameField As String

        Private targetRoleFilterField As TargetRoleFilter

        Private targetRoleFilterFieldSpecified As Boolean

        Private targetRoleField As String

        Private depthFilterField As DepthFilter

        Private depthFilterFieldSpecified As Boolean

        ''' <summary>
        ''' An Integer attribute with no Specified flag in this class, so nothing here stops it
        ''' being written; a never-set depth goes out as 0.
        ''' </summary>
        Private depthField As Integer

        ''' <summary>
        ''' Order:=0 fixes this element's position among child elements. Once Order is used,
        ''' XmlSerializer requires it on every element member of the type, so any new element here
        ''' needs its own Order.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property PropertyProfile() As PropertyProfile
            Get
                Return Me.propertyProfileField
            End Get
            Set
                Me.propertyProfileField = value
                ' The event is raised after the field is assigned, so a handler that reads the
                ' property sees the new value. It fires even when the new value equals the old
                ' one.
                Me.RaisePropertyChanged("PropertyProfile")
            End Set
        End Property

        ''' <summary>
        ''' Setting only this value does not put it on the wire. For example, resultDataMode = X
        ''' with resultDataModeSpecified = False produces no resultDataMode attribute, and the
        ''' receiver sees the default.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property resultDataMode() As ResultDataMode
            Get
                Return Me.resultDataModeField
            End Get
            Set
                Me.resultDataModeField = value
                Me.RaisePropertyChanged("resultDataMode")
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. XmlSerializer matches it to
        ''' resultDataMode by the "Specified" name suffix, and when reading it sets the flag to True
        ''' whenever the attribute was present.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property resultDataModeSpecified() As Boolean
            Get
                Return Me.resultDataModeFieldSpecified
            End Get
            Set
                Me.resultDataModeFieldSpecified = value
                Me.RaisePropertyChanged("resultDataModeSpecified")
            End Set
        End Property

        ''' <summary>
        ''' This is gated by nameFilterSpecified, as with resultDataMode. The name it filters on is
        ''' carried separately in relationName.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property nameFilter() As RelationshipNameFilter
            Get
                Return Me.nameFilterField
            End Get
            Set
                Me.nameFilterField = value
                Me.RaisePropertyChanged("nameFilter")
            End Set
        End Property

        ''' <summary>
        ''' If this is False, nameFilter is omitted even when it holds a non-default value. If the
        ''' property is renamed, the serializer no longer pairs it with nameFilter.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property nameFilterSpecified() As Boolean
            Get
                Return Me.nameFilterFieldSpecified
            End Get
            Set
                Me.nameFilterFieldSpecified = value
                Me.RaisePropertyChanged("nameFilterSpecified")
            End Set
        End Property

        ''' <summary>
        ''' This is written as an attribute only when it is not Nothing. It is independent of
        ''' nameFilterSpecified, so it can be sent while the filter kind is not.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property relationName() As String
            Get
                Return Me.relationNameField
            End Get
            Set
                Me.relationNameField = value
                Me.RaisePropertyChanged("relationName")
            End Set
        End Property

        ''' <summary>
        ''' This is gated by targetRoleFilterSpecified. The role it filters on travels in
        ''' targetRole.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property targetRoleFilter() As TargetRoleFilter
            Get
                Return Me.targetRoleFilterField
            End Get
            Set
                Me.targetRoleFilterField = value
                Me.RaisePropertyChanged("targetRoleFilter")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property targetRoleFilterSpecified() As Boolean
            Get
                Return Me.targetRoleFilterFieldSpecified
            End Get
            Set
                Me.targetRoleFilterFieldSpecified = value
                Me.RaisePropertyChanged("targetRoleFilterSpecified")
            End Set
        End Property

        ''' <summary>
        ''' This is omitted when Nothing and has no Specified flag of its own.
        ''' </summary>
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
        ''' This is gated by depthFilterSpecified, while its companion depth is not gated. As a
        ''' result, depth can reach the XML even when no depthFilter is sent.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property depthFilter() As DepthFilter
            Get
                Return Me.depthFilterField
            End Get
            Set
                Me.depthFilterField = value
                Me.RaisePropertyChanged("depthFilter")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property depthFilterSpecified() As Boolean
            Get
                Return Me.depthFilterFieldSpecified
            End Get
            Set
                Me.depthFilterFieldSpecified = value
                Me.RaisePropertyChanged("depthFilterSpecified")
            End Set
        End Property

        ''' <summary>
        ''' The value is stored as given, so negative or very large numbers pass through unchecked.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property depth() As Integer
            Get
                Return Me.depthField
            End Get
            Set
                Me.depthField = value
                Me.RaisePropertyChanged("depth")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Controls which properties are returned for an object. It carries two name lists plus a
    ''' filter mode, and is also used nested inside RelationshipProfile.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class PropertyProfile
        Inherits Profile

        ''' <summary>
        ''' The array is kept as assigned, not copied here, so later edits to the caller's array
        ''' show up when the object is serialized.
        ''' </summary>
        Private includePropertiesField() As String

        Private excludePropertiesField() As String

        Private filterModeField As PropertyFilterMode

        Private filterModeFieldSpecified As Boolean

        Private isProcessIncludedUnknownField As Boolean

        ''' <summary>
        ''' Each array entry becomes its own IncludeProperties element with no wrapper element; for
        ''' example, {"a","b"} produces two sibling IncludeProperties elements. A Nothing array
        ''' produces none.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("IncludeProperties", Order:=0)>  _
        Public Property IncludeProperties() As String()
            Get
                Return Me.includePropertiesField
            End Get
            Set
                Me.includePropertiesField = value
                Me.RaisePropertyChanged("IncludeProperties")
            End Set
        End Property

        ''' <summary>
        ''' Order:=1 places all ExcludeProperties elements after the IncludeProperties ones.
        ''' Swapping the Order values would change the element sequence on the wire.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ExcludeProperties", Order:=1)>  _
        Public Property ExcludeProperties() As String()
            Get
                Return Me.excludePropertiesField
            End Get
            Set
                Me.excludePropertiesField = value
                Me.RaisePropertyChanged("ExcludeProperties")
            End Set
        End Property

        ''' <summary>
        ''' This is gated by filterModeSpecified. Without the flag, the include and exclude lists
        ''' are sent with no filterMode attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property filterMode() As PropertyFilterMode
            Get
                Return Me.filterModeField
            End Get
            Set
                Me.filterModeField = value
                Me.RaisePropertyChanged("filterMode")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property filterModeSpecified() As Boolean
            Get
                Return Me.filterModeFieldSpecified
            End Get
            Set
                Me.filterModeFieldSpecified = value
                Me.RaisePropertyChanged("filterModeSpecified")
            End Set
        End Property

        ''' <summary>
        ''' A Boolean attribute with no Specified flag, so nothing here keeps it off the wire; an
        ''' unset value goes out as false.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isProcessIncludedUnknown() As Boolean
            Get
                Return Me.isProcessIncludedUnknownField
            End Get
            Set
                Me.isProcessIncludedUnknownField = value
                Me.RaisePropertyChanged("isProcessIncludedUnknown")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Carries a list of clustering strategies as repeated ClusteringStrategies elements. It is the
    ''' only data this profile adds to Profile.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ClusteringProfile
        Inherits Profile

        Private clusteringStrategiesField() As ClusteringStrategy

        ''' <summary>
        ''' Each strategy in the array becomes one ClusteringStrategies element. An empty or Nothing
        ''' array adds no elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ClusteringStrategies", Order:=0)>  _
        Public Property ClusteringStrategies() As ClusteringStrategy()
            Get
                Return Me.clusteringStrategiesField
            End Get
            Set
                Me.clusteringStrategiesField = value
                Me.RaisePropertyChanged("ClusteringStrategies")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Describes which content to return and in what form, covering format, page, page modifier,
    ''' rendition, return type, post-transfer action and URL policy. Every member is an XML
    ''' attribute, so the profile serializes as a single element with no children.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ContentProfile
        Inherits Profile

        ''' <summary>
        ''' Filters pair with plain value fields in the same way as in RelationshipProfile:
        ''' formatFilter with format, pageFilter with pageNumber, and pageModifierFilter with
        ''' pageModifier.
        ''' </summary>
        Private formatFilterField As FormatFilter

        Private formatFilterFieldSpecified As Boolean

        Private formatField As String

        Private pageFilterField As PageFilter

        Private pageFilterFieldSpecified As Boolean

        Private pageNumberField As Integer

        Private pageModifierFilterField As PageModifierFilter

        Private pageModifierFilterFieldSpecified As Boolean

        Private pageModifierField As String

        Private renditionTypeFilterField As RenditionTypeFilter

        Private renditionTypeFilterFieldSpecified As Boolean

        ''' <summary>
        ''' renditionOption has its own Specified flag and no string companion. It is gated
        ''' independently of renditionTypeFilter.
        ''' </summary>
        Private renditionOptionField As RenditionOption

        Private renditionOptionFieldSpecified As Boolean

        ''' <summary>
        ''' These two strings are free text with no accompanying enum or flag. They are sent
        ''' whenever they are not Nothing.
        ''' </summary>
        Private contentReturnTypeField As String

        Private postTransferActionField As String

        Private urlReturnPolicyField As UrlReturnPolicy

        Private urlReturnPolicyFieldSpecified As Boolean

        ''' <summary>
        ''' This is gated by formatFilterSpecified. The format name itself goes in the separate
        ''' format attribute.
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

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property formatFilterSpecified() As Boolean
            Get
                Return Me.formatFilterFieldSpecified
            End Get
            Set
                Me.formatFilterFieldSpecified = value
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

        ''' <summary>
        ''' This is gated by pageFilterSpecified. The companion pageNumber is an ungated Integer, so
        ''' it is written as 0 when never set.
        ''' </summary>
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

        ''' <summary>
        ''' No range check is made, so any Integer, including a negative one, is stored and sent.
        ''' </summary>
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
        ''' This is gated by pageModifierFilterSpecified, and its text companion is pageModifier.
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
        ''' The value is sent only when renditionOptionSpecified is True.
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
        ''' This is stored as an arbitrary string and not checked against any list here.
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

        ''' <summary>
        ''' This is gated by urlReturnPolicySpecified. It is the last optional enum in this profile.
        ''' </summary>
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
    ''' Sets how content is moved between client and service, through a transfer mode, location,
    ''' caching and async switches, an OLE link switch, a registry option and a destination
    ''' directory. ActivityInfo is its only child element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ContentTransferProfile
        Inherits Profile

        Private activityInfoField As ActivityInfo

        Private transferModeField As ContentTransferMode

        Private transferModeFieldSpecified As Boolean

        Private geolocationField As String

        Private allowCachedContentTransferField As Boolean

        Private allowAsyncContentTransferField As Boolean

        Private isProcessOLELinksField As Boolean

        Private xmlApplicationNameField As String

        Private contentRegistryOptionField As ContentRegistryOption

        Private contentRegistryOptionFieldSpecified As Boolean

        Private destinationDirectoryField As String

        ''' <summary>
        ''' This is the sole element member of the type, so it carries Order:=0. All other members
        ''' are attributes and take no Order.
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

        ''' <summary>
        ''' This is gated by transferModeSpecified. Without the flag, no transfer mode is sent.
        ''' </summary>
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

        ''' <summary>
        ''' The three Boolean switches have no Specified flags, so nothing here keeps them off the
        ''' wire. Each goes out as false when untouched.
        ''' </summary>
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

        ''' <summary>
        ''' This is gated by contentRegistryOptionSpecified.
        ''' </summary>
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

        ''' <summary>
        ''' The path string is passed through as given, and no check is made that it exists or is
        ''' well-formed.
        ''' </summary>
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
    ''' Container passed with each request, holding a PropertySet and any number of profiles. It
    ''' derives directly from Object and implements INotifyPropertyChanged itself rather than
    ''' through Profile.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Class OperationOptions
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private propertiesField As PropertySet

        ''' <summary>
        ''' The array is typed as the base Profile, so it can hold any mix of the profile classes
        ''' above.
        ''' </summary>
        Private profilesField() As Profile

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

        ''' <summary>
        ''' Each profile becomes one Profiles element written after Properties, following the Order
        ''' values 0 and 1.
        ''' </summary>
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

        ''' <summary>
        ''' Listeners attach here to hear about setter calls. No handler is required.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' In Visual Basic, RaiseEvent does nothing when no handler is attached, so this is
        ''' harmless with no listeners. A new event-args object is created on every call.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' A list of object identities plus an isInternal attribute, used by the copy and delete
    ''' requests to name the objects they act on.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ObjectIdentitySet
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' The identities are written as repeated Identities elements. A Nothing array sends an
        ''' empty set.
        ''' </summary>
        Private identitiesField() As ObjectIdentity

        Private isInternalField As Boolean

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

        ''' <summary>
        ''' A Boolean attribute with no Specified flag; nothing here keeps it from being written, so
        ''' it goes out as false when unset.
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
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Response message for a get operation. It is a wrapped WCF message contract, so its body is a
    ''' getResponse element in the service namespace containing the returned DataPackage.
    ''' EditorBrowsable Advanced hides it from default IntelliSense listings.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="getResponse", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Public Class getResponse

        ''' <summary>
        ''' A public field rather than a property, so assigning it raises no change notification.
        ''' The brackets are needed because return is a keyword.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return] As DataPackage

        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Convenience constructor that fills the single body member in one step.
        ''' </summary>
        Public Sub New(ByVal [return] As DataPackage)
            MyBase.New
            Me.[return] = [return]
        End Sub
    End Class

    ''' <summary>
    ''' Wraps a single ObjectIdentity that names a location. The copy request uses it as the
    ''' destination.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ObjectLocation
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        Private identityField As ObjectIdentity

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

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Wrapped request for a copy operation. Its four body members are serialized in Order 0 to 3
    ''' inside a copy element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="copy", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Public Class copyRequest

        ''' <summary>
        ''' Names the objects being copied. Unqualified form writes the element without a namespace
        ''' qualification.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public fromObjects As ObjectIdentitySet

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public targetLocation As ObjectLocation

        ''' <summary>
        ''' A DataPackage carried along with the copy, placed third in the message body.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=2),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public modifyObjects As DataPackage

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=3),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public options As OperationOptions

        ''' <summary>
        ''' An empty constructor lets the type be created first and then filled field by field, as a
        ''' serializer does.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' The parameters follow the same order as the body members' Order values. Each is assigned
        ''' as given, and Nothing is accepted for any of them.
        ''' </summary>
        Public Sub New(ByVal fromObjects As ObjectIdentitySet, ByVal targetLocation As ObjectLocation, ByVal modifyObjects As DataPackage, ByVal options As OperationOptions)
            MyBase.New
            Me.fromObjects = fromObjects
            Me.targetLocation = targetLocation
            Me.modifyObjects = modifyObjects
            Me.options = options
        End Sub
    End Class

    ''' <summary>
    ''' Wrapped request for a delete operation, carrying the identities to remove followed by the
    ''' options.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="delete", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Public Class deleteRequest

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public objectsToDelete As ObjectIdentitySet

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public options As OperationOptions

        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Assigns both body members directly, with no null checks.
        ''' </summary>
        Public Sub New(ByVal objectsToDelete As ObjectIdentitySet, ByVal options As OperationOptions)
            MyBase.New
            Me.objectsToDelete = objectsToDelete
            Me.options = options
        End Sub
    End Class

    ''' <summary>
    ''' Response message for delete. Having no body members, it serializes as an empty
    ''' deleteResponse wrapper element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="deleteResponse", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Public Class deleteResponse

        Public Sub New()
            MyBase.New
        End Sub
    End Class

    ''' <summary>
    ''' Wrapped request for a create operation. The payload DataPackage comes first and the
    ''' OperationOptions second.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="create", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Public Class createRequest

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public dataPackage As DataPackage

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public options As OperationOptions

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal dataPackage As DataPackage, ByVal options As OperationOptions)
            MyBase.New
            Me.dataPackage = dataPackage
            Me.options = options
        End Sub
    End Class

    ''' <summary>
    ''' Response message for create. Like getResponse, it returns a DataPackage in the [return]
    ''' field.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="createResponse", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Public Class createResponse

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return] As DataPackage

        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Sets the returned package in a single step, without copying it.
        ''' </summary>
        Public Sub New(ByVal [return] As DataPackage)
            MyBase.New
            Me.[return] = [return]
        End Sub
    End Class
End Namespace
