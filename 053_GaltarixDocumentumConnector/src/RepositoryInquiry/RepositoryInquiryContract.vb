' XML-serializable data classes that describe repository request options: profiles for
' permissions, relationships, properties, content, content transfer and clustering, plus the
' object identity shapes CompositeObjectId, Qualification, ObjectPath and ObjectKey. Each class
' keeps its values in private fields and exposes them through properties whose attributes tell
' XmlSerializer whether a value is written as an XML attribute or as an ordered child element, and
' which XML namespace the type belongs to. Every setter stores the value first and then raises
' PropertyChanged with the property's name, so a listener reading the property inside its handler
' sees the new value. Several attribute values are paired with an XmlIgnore'd Boolean ...Specified
' property, which XmlSerializer checks before writing that attribute and sets when it reads the
' attribute back. Option Strict Off allows late binding and implicit narrowing conversions
' anywhere in this file.
Option Strict Off
Option Explicit On

Namespace RepositoryInquiry

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
Partial Public Class PermissionProfile
    Inherits Galtarix.Documentum.Connector.RepositoryInquiry.Profile
    
    ''' <summary>
    ''' Holds the permission type filter. It reaches the XML only while
    ''' permissionTypeFilterFieldSpecified is True, because the serializer skips the attribute
    ''' otherwise.
    ''' </summary>
    Private permissionTypeFilterField As PermissionTypeFilter
    
    ''' <summary>
    ''' Starts False, so a new profile writes no permissionTypeFilter attribute until a caller sets
    ''' the flag or deserialization finds the attribute in the input.
    ''' </summary>
    Private permissionTypeFilterFieldSpecified As Boolean
    
    Private permissionTypeField As PermissionType
    
    Private permissionTypeFieldSpecified As Boolean
    
    Private isUseCompoundPermissionsField As Boolean
    
    ''' <summary>
    ''' Written as an XML attribute rather than a child element. Assigning this alone does not
    ''' change the output: a caller who sets permissionTypeFilter but leaves
    ''' permissionTypeFilterSpecified False gets XML without the attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property permissionTypeFilter() As PermissionTypeFilter
        Get
            Return Me.permissionTypeFilterField
        End Get
        Set
            Me.permissionTypeFilterField = value
            ' Raised even when the new value equals the old one, because no comparison is made.
            ' Listeners must tolerate repeated notifications for an unchanged value.
            Me.RaisePropertyChanged("permissionTypeFilter")
        End Set
    End Property
    
    ''' <summary>
    ''' XmlIgnore keeps the flag itself out of the XML. XmlSerializer pairs it with
    ''' permissionTypeFilter by the name-plus-Specified convention: it reads the flag when writing
    ''' and sets it True when the attribute is present on reading.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property permissionTypeFilterSpecified() As Boolean
        Get
            Return Me.permissionTypeFilterFieldSpecified
        End Get
        Set
            Me.permissionTypeFilterFieldSpecified = value
            ' The flag has its own notification, so enabling a value takes two property sets and
            ' produces two PropertyChanged events, one for the value and one for its Specified
            ' flag.
            Me.RaisePropertyChanged("permissionTypeFilterSpecified")
        End Set
    End Property
    
    ''' <summary>
    ''' Follows the same Specified rule as permissionTypeFilter. The two values are stored
    ''' independently, and no code here checks that they agree.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property permissionType() As PermissionType
        Get
            Return Me.permissionTypeField
        End Get
        Set
            Me.permissionTypeField = value
            Me.RaisePropertyChanged("permissionType")
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property permissionTypeSpecified() As Boolean
        Get
            Return Me.permissionTypeFieldSpecified
        End Get
        Set
            Me.permissionTypeFieldSpecified = value
            Me.RaisePropertyChanged("permissionTypeSpecified")
        End Set
    End Property
    
    ''' <summary>
    ''' There is no Specified companion, so this Boolean attribute is always written. An untouched
    ''' profile serializes isUseCompoundPermissions="false".
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property isUseCompoundPermissions() As Boolean
        Get
            Return Me.isUseCompoundPermissionsField
        End Get
        Set
            Me.isUseCompoundPermissionsField = value
            Me.RaisePropertyChanged("isUseCompoundPermissions")
        End Set
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
Partial Public Class RelationshipProfile
    Inherits Galtarix.Documentum.Connector.RepositoryInquiry.Profile
    
    ''' <summary>
    ''' Nested PropertyProfile. While it is Nothing, XmlSerializer writes no PropertyProfile child
    ''' element, and the relationship profile carries attributes only.
    ''' </summary>
    Private propertyProfileField As PropertyProfile
    
    Private resultDataModeField As ResultDataMode
    
    Private resultDataModeFieldSpecified As Boolean
    
    Private nameFilterField As RelationshipNameFilter
    
    Private nameFilterFieldSpecified As Boolean
    
    ''' <summary>
    ''' Plain string attribute with no Specified flag. Nothing omits the attribute, and any other
    ''' value is written as it stands.
    ''' </summary>
    Private relationNameField As String
    
    Private targetRoleFilterField As TargetRoleFilter
    
    Private targetRoleFilterFieldSpecified As Boolean
    
    Private targetRoleField As String
    
    ''' <summary>
    ''' The depth filter and depth are stored separately. Setting one never changes the other or
    ''' depthFilterFieldSpecified.
    ''' </summary>
    Private depthFilterField As DepthFilter
    
    Private depthFilterFieldSpecified As Boolean
    
    ''' <summary>
    ''' Integer with no Specified flag, so it is always written. The default 0 appears as depth="0"
    ''' even while depthFilterSpecified is False and no depthFilter attribute is emitted.
    ''' </summary>
    Private depthField As Integer
    
    ''' <summary>
    ''' Order:=0 makes this the first child element. Once one member of a type carries Order,
    ''' XmlSerializer requires Order on all its element members, so any element added here needs one
    ''' too.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property PropertyProfile() As PropertyProfile
        Get
            Return Me.propertyProfileField
        End Get
        Set
            Me.propertyProfileField = value
            Me.RaisePropertyChanged("PropertyProfile")
        End Set
    End Property
    
    ''' <summary>
    ''' resultDataMode, nameFilter, targetRoleFilter and depthFilter each reach the XML only when
    ''' the matching ...Specified property is True.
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
    ''' The relationship name filter is paired with nameFilterSpecified, while relationName beside
    ''' it is a plain string that is written whenever it is not Nothing.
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
    ''' Written whenever it is not Nothing, whatever nameFilterSpecified says. Omitting both
    ''' attributes requires leaving this Nothing and the flag False.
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
    ''' Same rule as relationName: a non-Nothing targetRole is emitted even if
    ''' targetRoleFilterSpecified is False.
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
    ''' Negative values are accepted as they stand. The setter stores whatever Integer it receives
    ''' and only raises the notification.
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

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
Partial Public Class PropertyProfile
    Inherits Galtarix.Documentum.Connector.RepositoryInquiry.Profile
    
    ''' <summary>
    ''' Array of property names. XmlElement on an array with no XmlArray wrapper writes each entry
    ''' as its own sibling element. For {"a","b"} the output has two IncludeProperties elements, and
    ''' they come before any ExcludeProperties because of Order 0 versus 1.
    ''' </summary>
    Private includePropertiesField() As String
    
    ''' <summary>
    ''' A Nothing array writes no ExcludeProperties elements. An empty array also writes none, since
    ''' there are no items to emit.
    ''' </summary>
    Private excludePropertiesField() As String
    
    Private filterModeField As PropertyFilterMode
    
    Private filterModeFieldSpecified As Boolean
    
    ''' <summary>
    ''' There is no Specified flag, so this Boolean attribute is always written, as "false" on a new
    ''' profile.
    ''' </summary>
    Private isProcessIncludedUnknownField As Boolean
    
    ''' <summary>
    ''' The getter returns the stored array reference. Changing an element in place bypasses the
    ''' setter and raises no PropertyChanged, so assign a new array when listeners must be told.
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
    ''' The filter mode is written only when filterModeSpecified is True. IncludeProperties and
    ''' ExcludeProperties are serialized regardless of it.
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

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
Partial Public Class ClusteringProfile
    Inherits Profile
    
    ''' <summary>
    ''' Each strategy becomes one ClusteringStrategies element, with no wrapper. A Nothing array
    ''' writes no element.
    ''' </summary>
    Private clusteringStrategiesField() As ClusteringStrategy
    
    <System.Xml.Serialization.XmlElementAttribute("ClusteringStrategies", Order:=0)>  _
    Public Property ClusteringStrategies() As ClusteringStrategy()
        Get
            Return Me.clusteringStrategiesField
        End Get
        Set
            Me.clusteringStrategiesField = value
            ' Replacing the whole array is the only way to trigger this notification. Edits to
            ' individual array slots go unreported.
            Me.RaisePropertyChanged("ClusteringStrategies")
        End Set
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
Partial Public Class ClusteringStrategy
    Inherits GroupingStrategy
    
    ''' <summary>
    ''' The attribute names are written as repeated attributes elements at Order 0, each before the
    ''' tokenizers element at Order 1.
    ''' </summary>
    Private attributesField() As String
    
    ''' <summary>
    ''' Nested PropertySet written as the tokenizers child element. Nothing omits it.
    ''' </summary>
    Private tokenizersField As PropertySet
    
    Private clusteringRangeField As ClusteringRange
    
    ''' <summary>
    ''' Gate for clusteringRange. Without it set True, the range attribute is dropped on output
    ''' whatever clusteringRangeField holds.
    ''' </summary>
    Private clusteringRangeFieldSpecified As Boolean
    
    ''' <summary>
    ''' Integer attribute with no Specified flag, so it is always written. A strategy that never
    ''' sets it serializes clusteringThreshold="0".
    ''' </summary>
    Private clusteringThresholdField As Integer
    
    Private strategyNameField As String
    
    ''' <summary>
    ''' Always written as a Boolean attribute, "false" by default.
    ''' </summary>
    Private returnIdentitySetField As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute("attributes", Order:=0)>  _
    Public Property attributes() As String()
        Get
            Return Me.attributesField
        End Get
        Set
            Me.attributesField = value
            ' Me.RaisePropertyChanged resolves to GroupingStrategy's protected helper. A derived
            ' class cannot use RaiseEvent on an event declared in its base class, so this call is
            ' its only way to notify.
            Me.RaisePropertyChanged("attributes")
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
    Public Property tokenizers() As PropertySet
        Get
            Return Me.tokenizersField
        End Get
        Set
            Me.tokenizersField = value
            Me.RaisePropertyChanged("tokenizers")
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property clusteringRange() As ClusteringRange
        Get
            Return Me.clusteringRangeField
        End Get
        Set
            Me.clusteringRangeField = value
            Me.RaisePropertyChanged("clusteringRange")
        End Set
    End Property
    
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property clusteringRangeSpecified() As Boolean
        Get
            Return Me.clusteringRangeFieldSpecified
        End Get
        Set
            Me.clusteringRangeFieldSpecified = value
            Me.RaisePropertyChanged("clusteringRangeSpecified")
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property clusteringThreshold() As Integer
        Get
            Return Me.clusteringThresholdField
        End Get
        Set
            Me.clusteringThresholdField = value
            Me.RaisePropertyChanged("clusteringThreshold")
        End Set
    End Property
    
    ''' <summary>
    ''' String attribute that is omitted while Nothing. No uniqueness or format check is made here.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property strategyName() As String
        Get
            Return Me.strategyNameField
        End Get
        Set
            Me.strategyNameField = value
            Me.RaisePropertyChanged("strategyName")
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property returnIdentitySet() As Boolean
        Get
            Return Me.returnIdentitySetField
        End Get
        Set
            Me.returnIdentitySetField = value
            Me.RaisePropertyChanged("returnIdentitySet")
        End Set
    End Property
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://query.core.datamodel.fs.documentum.emc.com/"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(ClusteringStrategy))>  _
Partial Public MustInherit Class GroupingStrategy
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Declared once on the abstract base so that all grouping strategies share one event.
    ''' XmlInclude on this class lets XmlSerializer write and read a ClusteringStrategy, marked with
    ''' xsi:type, wherever a GroupingStrategy is the declared type.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Protected entry point for subclasses, because VB allows RaiseEvent only inside the class
    ''' that declares the event.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        ' The sender is the instance itself. With no handler attached, RaiseEvent does nothing, so
        ' setters run normally without subscribers.
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
Partial Public Class ContentProfile
    Inherits Profile
    
    ''' <summary>
    ''' formatFilter has a Specified flag, but format beside it is a plain string. Setting format
    ''' alone still writes the format attribute while formatFilterSpecified stays False.
    ''' </summary>
    Private formatFilterField As FormatFilter
    
    Private formatFilterFieldSpecified As Boolean
    
    Private formatField As String
    
    ''' <summary>
    ''' Gated by pageFilterFieldSpecified, while pageNumber is an Integer with no gate and is
    ''' written as pageNumber="0" even when no page filter is emitted.
    ''' </summary>
    Private pageFilterField As PageFilter
    
    Private pageFilterFieldSpecified As Boolean
    
    Private pageNumberField As Integer
    
    Private pageModifierFilterField As PageModifierFilter
    
    Private pageModifierFilterFieldSpecified As Boolean
    
    ''' <summary>
    ''' String attribute that is written whenever it is not Nothing, independent of
    ''' pageModifierFilterSpecified.
    ''' </summary>
    Private pageModifierField As String
    
    ''' <summary>
    ''' The rendition type filter and rendition option each need their own Specified flag. Setting
    ''' one flag does not emit the other attribute.
    ''' </summary>
    Private renditionTypeFilterField As RenditionTypeFilter
    
    Private renditionTypeFilterFieldSpecified As Boolean
    
    Private renditionOptionField As RenditionOption
    
    Private renditionOptionFieldSpecified As Boolean
    
    ''' <summary>
    ''' contentReturnType and postTransferAction are free strings. The class accepts any text and
    ''' leaves interpretation to whoever reads the XML.
    ''' </summary>
    Private contentReturnTypeField As String
    
    Private postTransferActionField As String
    
    ''' <summary>
    ''' Written only when urlReturnPolicySpecified is True. Otherwise the attribute is absent from
    ''' the output.
    ''' </summary>
    Private urlReturnPolicyField As UrlReturnPolicy
    
    Private urlReturnPolicyFieldSpecified As Boolean
    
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
    ''' No range check is made: zero and negative page numbers are stored and serialized unchanged.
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

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
Partial Public Class ContentTransferProfile
    Inherits Galtarix.Documentum.Connector.RepositoryInquiry.Profile
    
    ''' <summary>
    ''' ActivityInfo is this profile's only child element, at Order 0. Every other member is an XML
    ''' attribute.
    ''' </summary>
    Private activityInfoField As ActivityInfo
    
    ''' <summary>
    ''' The transfer mode reaches the XML only when transferModeSpecified is True.
    ''' </summary>
    Private transferModeField As ContentTransferMode
    
    Private transferModeFieldSpecified As Boolean
    
    Private geolocationField As String
    
    ''' <summary>
    ''' allowCachedContentTransfer, allowAsyncContentTransfer and isProcessOLELinks have no
    ''' Specified flags, so all three are always written, each as "false" on a new profile.
    ''' </summary>
    Private allowCachedContentTransferField As Boolean
    
    Private allowAsyncContentTransferField As Boolean
    
    Private isProcessOLELinksField As Boolean
    
    Private xmlApplicationNameField As String
    
    ''' <summary>
    ''' Gated by contentRegistryOptionFieldSpecified like the other optional attributes.
    ''' Deserialization sets that flag when the attribute is present.
    ''' </summary>
    Private contentRegistryOptionField As ContentRegistryOption
    
    Private contentRegistryOptionFieldSpecified As Boolean
    
    ''' <summary>
    ''' String attribute, omitted while Nothing. The path text is stored as given, with no check.
    ''' </summary>
    Private destinationDirectoryField As String
    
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

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
Partial Public Class CompositeObjectId
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Holds the property set that makes up this identity, written as a PropertySet child element
    ''' at Order 0.
    ''' </summary>
    Private propertySetField As PropertySet
    
    ''' <summary>
    ''' The object type is serialized as an attribute, next to the PropertySet element.
    ''' </summary>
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
    
    ''' <summary>
    ''' This class derives directly from Object, so it declares its own event and helper.
    ''' CompositeObjectId, Qualification, ObjectPath and ObjectKey each repeat the same pair.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        ' Same notification pattern as the profile classes: it fires after the field is assigned,
        ' with the exact property name as given in the setter.
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
Partial Public Class Qualification
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Backing field for the [String] property. It is written as the child element named String.
    ''' </summary>
    Private stringField As String
    
    Private qualificationValueTypeField As QualificationValueType
    
    Private qualificationValueTypeFieldSpecified As Boolean
    
    Private objectTypeField As String
    
    ''' <summary>
    ''' The brackets let the keyword String serve as the property name. The XML element is also
    ''' named String, because XmlElement gives no other name, and the notification passes "String"
    ''' without brackets.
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
    ''' The qualification value type is emitted only when qualificationValueTypeSpecified is True.
    ''' objectType has no flag and appears whenever it is not Nothing.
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

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
Partial Public Class ObjectPath
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' The only member of ObjectPath. A path left as Nothing serializes as an element with no path
    ''' attribute.
    ''' </summary>
    Private pathField As String
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property path() As String
        Get
            Return Me.pathField
        End Get
        Set
            Me.pathField = value
            ' The path text is stored exactly as given. No normalization or validation happens
            ' before the notification.
            Me.RaisePropertyChanged("path")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
Partial Public Class ObjectKey
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Same shape as CompositeObjectId, a PropertySet element plus an objectType attribute in the
    ''' same core namespace. Its XML type name comes from its own class name, so XmlSerializer
    ''' treats the two as distinct types.
    ''' </summary>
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
    
    ''' <summary>
    ''' Each ObjectKey instance keeps its own subscriber list. Handlers attached to one key are not
    ''' notified of changes on another.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

End Namespace
