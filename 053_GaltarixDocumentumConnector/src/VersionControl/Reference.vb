' Defines the XML shapes and SOAP message wrappers that a WCF client exchanges for version-control
' calls. There are four profile classes that extend Profile, three standalone data classes that
' raise their own change notifications, and six message contracts. A caller fills a
' checkinRequest, checkoutRequest or getCheckoutInfoRequest, often with an OperationOptions whose
' Profiles array holds any of the profile subclasses. XmlSerializer then turns scalar properties
' into attributes and object or array properties into ordered child elements. Replies arrive as
' checkinResponse or getCurrentResponse, each carrying one DataPackage under the element name
' return. Enum attributes are written only when their paired Specified flag is True, so a caller
' must set both the value and its flag.
Namespace VersionControl
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class RelationshipProfile
        Inherits Profile
        
        ''' <summary>
        ''' Serialized as a nested child element, not an attribute. When left as Nothing, no
        ''' PropertyProfile element appears in the output.
        ''' </summary>
        Private propertyProfileField As PropertyProfile
        
        ''' <summary>
        ''' Backing store for an enum attribute. Its value has no effect on the wire unless
        ''' resultDataModeFieldSpecified is True.
        ''' </summary>
        Private resultDataModeField As ResultDataMode
        
        ''' <summary>
        ''' Gate flag that XmlSerializer reads through resultDataModeSpecified. Its default of False
        ''' drops the attribute even when resultDataModeField holds a non-default enum member.
        ''' </summary>
        Private resultDataModeFieldSpecified As Boolean
        
        ''' <summary>
        ''' Uses the same value-and-gate pairing as resultDataMode: the enum value lives here and
        ''' the gate in nameFilterFieldSpecified.
        ''' </summary>
        Private nameFilterField As RelationshipNameFilter
        
        Private nameFilterFieldSpecified As Boolean
        
        ''' <summary>
        ''' String attribute with no gate. A Nothing value omits the attribute, so the string
        ''' reference itself decides presence.
        ''' </summary>
        Private relationNameField As String
        
        ''' <summary>
        ''' Enum value whose presence on the wire depends only on targetRoleFilterFieldSpecified,
        ''' not on targetRoleField.
        ''' </summary>
        Private targetRoleFilterField As TargetRoleFilter
        
        Private targetRoleFilterFieldSpecified As Boolean
        
        Private targetRoleField As String
        
        ''' <summary>
        ''' Enum value gated by depthFilterFieldSpecified. It is independent of depthField, which
        ''' has no gate of its own.
        ''' </summary>
        Private depthFilterField As DepthFilter
        
        Private depthFilterFieldSpecified As Boolean
        
        ''' <summary>
        ''' Integer attribute with no Specified partner, so it is always serialized. An unset depth
        ''' goes out as 0, which a receiver cannot tell apart from an explicit 0.
        ''' </summary>
        Private depthField As Integer
        
        ''' <summary>
        ''' Written as the first child element (Order 0). Once any element member of a class carries
        ''' Order, XmlSerializer requires Order on every element member, so a new element here needs
        ''' one too.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property PropertyProfile() As PropertyProfile
            Get
                Return Me.propertyProfileField
            End Get
            Set
                ' Stores the value before notifying, so a PropertyChanged handler that reads
                ' PropertyProfile sees the new value. RaisePropertyChanged is inherited from
                ' Profile, since this class does not declare it.
                Me.propertyProfileField = value
                ' Fires on every assignment, including one that repeats the current value, because
                ' the setter never compares old and new.
                Me.RaisePropertyChanged("PropertyProfile")
            End Set
        End Property
        
        ''' <summary>
        ''' Written as an attribute on the RelationshipProfile start tag. XmlSerializer links it to
        ''' resultDataModeSpecified purely by the name suffix, so renaming either property breaks
        ''' the link.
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
        ''' XmlIgnore keeps the flag itself off the wire. The serializer still consults it before
        ''' writing resultDataMode and sets it to True when it reads a message carrying that
        ''' attribute. Example: assigning a non-default mode while this stays False sends no
        ''' resultDataMode attribute at all.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property resultDataModeSpecified() As Boolean
            Get
                Return Me.resultDataModeFieldSpecified
            End Get
            Set
                Me.resultDataModeFieldSpecified = value
                ' Raises a notification separate from the one for resultDataMode, so a binding on
                ' either name updates only when that property is assigned.
                Me.RaisePropertyChanged("resultDataModeSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Set nameFilterSpecified to True alongside this value; otherwise the filter is silently
        ''' left out of the message.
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
        ''' Flag that decides whether nameFilter is written; a deserialized message sets it to True
        ''' only if the attribute was present.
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
        ''' Ungated string attribute: a non-Nothing value is always written, and Nothing removes it
        ''' from the start tag.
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
        ''' Enum attribute paired with targetRoleFilterSpecified under the same suffix convention as
        ''' the other filters.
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
        
        ''' <summary>
        ''' Defaults to False, so a freshly constructed profile sends no targetRoleFilter until this
        ''' is set.
        ''' </summary>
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
        ''' Plain string attribute, written whenever it is not Nothing, whatever
        ''' targetRoleFilterSpecified holds.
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
        ''' Enum attribute paired with depthFilterSpecified. Setting only depth, without this pair,
        ''' still sends depth because depth has no gate.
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
        
        ''' <summary>
        ''' Gate for depthFilter alone; it has no influence on whether depth is written.
        ''' </summary>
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
        ''' Always emitted as an attribute because an Integer cannot be Nothing and has no Specified
        ''' partner.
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
    ''' Carries two lists of property names as repeated child elements, plus a gated enum attribute
    ''' and a Boolean attribute that is always written. It is the type used by
    ''' RelationshipProfile.PropertyProfile.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class PropertyProfile
        Inherits Profile
        
        ''' <summary>
        ''' The array reference is stored exactly as assigned, with no copy. Changing its elements
        ''' afterwards alters what is later serialized and raises no notification.
        ''' </summary>
        Private includePropertiesField() As String
        
        Private excludePropertiesField() As String
        
        Private filterModeField As PropertyFilterMode
        
        Private filterModeFieldSpecified As Boolean
        
        ''' <summary>
        ''' Boolean with no Specified partner, so it is sent on every serialization, as false when
        ''' never set.
        ''' </summary>
        Private isProcessIncludedUnknownField As Boolean
        
        ''' <summary>
        ''' Unwrapped array: each entry becomes its own IncludeProperties element with no enclosing
        ''' list element. Order 0 puts all of them before any ExcludeProperties element. Nothing and
        ''' an empty array both produce no elements, so a receiver cannot tell them apart.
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
        ''' Order 1 places these repeated elements after every IncludeProperties element. Each
        ''' string becomes one ExcludeProperties element.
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
        ''' Enum attribute gated by filterModeSpecified. Without that flag set to True, the receiver
        ''' sees no filterMode regardless of this value.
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
        
        ''' <summary>
        ''' Ignored by XmlSerializer as data and read only as the gate for filterMode.
        ''' </summary>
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
        ''' Always present in the output because it has no gate; the default False is sent
        ''' explicitly.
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
    ''' Profile whose only content of its own is an array of ClusteringStrategy values, written as
    ''' repeated ClusteringStrategies elements.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ClusteringProfile
        Inherits Profile
        
        ''' <summary>
        ''' Held by reference without copying, so later edits to the array's elements bypass the
        ''' change notification.
        ''' </summary>
        Private clusteringStrategiesField() As ClusteringStrategy
        
        ''' <summary>
        ''' With Order 0 and an explicit element name, each array entry is written as a separate
        ''' ClusteringStrategies element. A Nothing or empty array writes none.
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
    ''' Content settings expressed entirely as attributes, with no child elements of its own. It has
    ''' six enum attributes, each with its own Specified gate, four string attributes omitted when
    ''' Nothing, and one integer attribute, pageNumber, that is always written.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ContentProfile
        Inherits Profile
        
        ''' <summary>
        ''' Enum value sent only while formatFilterFieldSpecified is True.
        ''' </summary>
        Private formatFilterField As FormatFilter
        
        Private formatFilterFieldSpecified As Boolean
        
        Private formatField As String
        
        Private pageFilterField As PageFilter
        
        Private pageFilterFieldSpecified As Boolean
        
        ''' <summary>
        ''' Ungated integer: serialized even when never assigned, as 0.
        ''' </summary>
        Private pageNumberField As Integer
        
        Private pageModifierFilterField As PageModifierFilter
        
        Private pageModifierFilterFieldSpecified As Boolean
        
        Private pageModifierField As String
        
        Private renditionTypeFilterField As RenditionTypeFilter
        
        Private renditionTypeFilterFieldSpecified As Boolean
        
        ''' <summary>
        ''' Enum value with its own gate, renditionOptionFieldSpecified. It is independent of the
        ''' renditionTypeFilter gate.
        ''' </summary>
        Private renditionOptionField As RenditionOption
        
        Private renditionOptionFieldSpecified As Boolean
        
        Private contentReturnTypeField As String
        
        Private postTransferActionField As String
        
        ''' <summary>
        ''' Enum value sent only while urlReturnPolicyFieldSpecified is True.
        ''' </summary>
        Private urlReturnPolicyField As UrlReturnPolicy
        
        Private urlReturnPolicyFieldSpecified As Boolean
        
        ''' <summary>
        ''' The enum attribute is omitted unless formatFilterSpecified is True. A caller must set
        ''' both properties for the filter to reach the receiver.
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
        
        ''' <summary>
        ''' String attribute with no gate; Nothing omits it, and any other value is written as
        ''' given.
        ''' </summary>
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
        ''' Follows the same gate rule as formatFilter, through pageFilterSpecified.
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
        ''' Written every time, so a receiver always gets a pageNumber value, 0 if nothing was
        ''' assigned.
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
        ''' Gated by pageModifierFilterSpecified; pageModifier is written or omitted separately,
        ''' according to whether it is Nothing.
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
        
        ''' <summary>
        ''' Gated by renditionTypeFilterSpecified and unaffected by the renditionOption flag.
        ''' </summary>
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
        ''' Each Specified flag covers only its own member. Setting renditionTypeFilterSpecified to
        ''' True does not cause renditionOption to be written.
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
        ''' String attribute with no gate: it is present whenever not Nothing.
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
        
        ''' <summary>
        ''' Same rule as contentReturnType: a non-Nothing value is always written.
        ''' </summary>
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
        ''' The last gated enum of this class; it is sent only when urlReturnPolicySpecified is
        ''' True.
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
    ''' Profile with one child element, ActivityInfo, and eight attributes. Two are gated enums,
    ''' three are Booleans that are always written, and three are strings omitted when Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ContentTransferProfile
        Inherits Profile
        
        ''' <summary>
        ''' Only child element of this class; Nothing means no ActivityInfo element is written.
        ''' </summary>
        Private activityInfoField As ActivityInfo
        
        Private transferModeField As ContentTransferMode
        
        Private transferModeFieldSpecified As Boolean
        
        Private geolocationField As String
        
        ''' <summary>
        ''' Ungated Boolean, always serialized, false unless set.
        ''' </summary>
        Private allowCachedContentTransferField As Boolean
        
        Private allowAsyncContentTransferField As Boolean
        
        Private isProcessOLELinksField As Boolean
        
        Private xmlApplicationNameField As String
        
        Private contentRegistryOptionField As ContentRegistryOption
        
        Private contentRegistryOptionFieldSpecified As Boolean
        
        Private destinationDirectoryField As String
        
        ''' <summary>
        ''' Order 0 is the only element position here, but it must stay declared for the reason
        ''' given on PropertyProfile above.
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
        ''' Enum attribute gated by transferModeSpecified. If the flag stays False, the receiver
        ''' gets no transferMode attribute at all.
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
        ''' Boolean attributes such as this one have no Specified partner, so every serialized
        ''' profile states them explicitly.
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
        
        ''' <summary>
        ''' Always written, like the other two Booleans in this class.
        ''' </summary>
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
        ''' Enum attribute gated by contentRegistryOptionSpecified, following the same rule as
        ''' transferMode.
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
        ''' String attribute written whenever it is not Nothing.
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
    ''' Container passed with requests, not a Profile. It inherits Object, implements
    ''' INotifyPropertyChanged itself, and belongs to the core data-model namespace rather than the
    ''' profiles namespace. Profiles is typed as the base Profile, so one array can hold a mix of
    ''' the profile subclasses, and each entry is still written under the element name Profiles.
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
        ''' Array stored by reference; swapping in a new array raises a notification, but editing
        ''' entries in place does not.
        ''' </summary>
        Private profilesField() As Profile
        
        ''' <summary>
        ''' Order 0 puts the Properties element before every Profiles element in the output.
        ''' </summary>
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
        ''' Unwrapped repeated elements, placed after Properties by Order 1. Nothing or an empty
        ''' array writes no Profiles elements.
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
        ''' Public event. In VB, RaiseEvent does nothing when no handler is attached, so the setters
        ''' need no check for listeners.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, so derived classes can notify under their own property names. The string
        ''' passed in must match a property name exactly for bindings to react.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The sender is this instance, and a fresh event-args object is allocated on every
            ' call, even when no handler is listening.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Set of ObjectIdentity entries plus a flag, written as repeated Identities elements and an
    ''' isInternal attribute. It is the input of checkoutRequest and getCheckoutInfoRequest.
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
        ''' Held by reference as assigned; editing entries in place raises no notification.
        ''' </summary>
        Private identitiesField() As ObjectIdentity
        
        Private isInternalField As Boolean
        
        ''' <summary>
        ''' Each identity becomes its own Identities element with no wrapping list element.
        ''' </summary>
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
        ''' Ungated Boolean, always written, false when never set.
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
        
        ''' <summary>
        ''' Same notification helper as in OperationOptions: synchronous, and invoked after the
        ''' backing field is updated.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Wrapped message contract: the SOAP body holds one getCurrentResponse element in the core
    ''' services namespace, with a single return child inside it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="getCurrentResponse", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Public Class getCurrentResponse
        
        ''' <summary>
        ''' Bracketed because Return is a VB keyword. The field maps to an unqualified element named
        ''' return, and Order 0 makes it the only body part.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return] As DataPackage
        
        ''' <summary>
        ''' Leaves return as Nothing; the second constructor sets it in one step.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal [return] As DataPackage)
            MyBase.New
            Me.[return] = [return]
        End Sub
    End Class
    
    ''' <summary>
    ''' Request wrapper named checkin with five body parts. Their wire sequence comes from the Order
    ''' values 0 to 4, not from declaration order, so renumbering changes the message layout.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="checkin", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Public Class checkinRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public dataPackage As DataPackage
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public versionStrategy As VersionStrategy
        
        ''' <summary>
        ''' Value-type body part, sent on every request, false unless the caller sets it.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=2),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public isRetainLock As Boolean
        
        ''' <summary>
        ''' Written as repeated symbolicLabels elements, one per string; Nothing sends none.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=3),  _
         System.Xml.Serialization.XmlElementAttribute("symbolicLabels", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public symbolicLabels() As String
        
        ''' <summary>
        ''' Last body part (Order 4), so it follows symbolicLabels in the serialized checkin
        ''' element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=4),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public options As OperationOptions
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Me. qualifies each field because every parameter shares its name; without it each line
        ''' would assign a parameter to itself and leave the fields unset.
        ''' </summary>
        Public Sub New(ByVal dataPackage As DataPackage, ByVal versionStrategy As VersionStrategy, ByVal isRetainLock As Boolean, ByVal symbolicLabels() As String, ByVal options As OperationOptions)
            MyBase.New
            Me.dataPackage = dataPackage
            Me.versionStrategy = versionStrategy
            Me.isRetainLock = isRetainLock
            Me.symbolicLabels = symbolicLabels
            Me.options = options
        End Sub
    End Class
    
    ''' <summary>
    ''' Same single-part layout as getCurrentResponse, but wrapped in a checkinResponse element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="checkinResponse", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Public Class checkinResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return] As DataPackage
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies the reply package into the return field; the parameterless overload leaves that
        ''' field Nothing.
        ''' </summary>
        Public Sub New(ByVal [return] As DataPackage)
            MyBase.New
            Me.[return] = [return]
        End Sub
    End Class
    
    ''' <summary>
    ''' Request wrapper named checkout, holding the identity set first (Order 0) and the options
    ''' second (Order 1).
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="checkout", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Public Class checkoutRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public objectIdentitySet As ObjectIdentitySet
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public options As OperationOptions
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Fields are qualified with Me. because the parameter names shadow them.
        ''' </summary>
        Public Sub New(ByVal objectIdentitySet As ObjectIdentitySet, ByVal options As OperationOptions)
            MyBase.New
            Me.objectIdentitySet = objectIdentitySet
            Me.options = options
        End Sub
    End Class
    
    ''' <summary>
    ''' Describes one object's checkout state: an Identity child element, an isCheckedOut attribute
    ''' that is always written, and a userName attribute omitted when Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class CheckoutInfo
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Serialized as the only child element (Order 0); Nothing writes no Identity element.
        ''' </summary>
        Private identityField As ObjectIdentity
        
        Private isCheckedOutField As Boolean
        
        Private userNameField As String
        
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
        
        ''' <summary>
        ''' Ungated Boolean, so the state is stated explicitly even when false.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isCheckedOut() As Boolean
            Get
                Return Me.isCheckedOutField
            End Get
            Set
                Me.isCheckedOutField = value
                Me.RaisePropertyChanged("isCheckedOut")
            End Set
        End Property
        
        ''' <summary>
        ''' String attribute that appears only when it is not Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property userName() As String
            Get
                Return Me.userNameField
            End Get
            Set
                Me.userNameField = value
                Me.RaisePropertyChanged("userName")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected helper that raises PropertyChanged synchronously on the caller's thread, after
        ''' the setter has stored the value.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Request wrapper named getCheckoutInfo whose only body part is an ObjectIdentitySet. Unlike
    ''' checkoutRequest, it carries no OperationOptions.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="getCheckoutInfo", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Public Class getCheckoutInfoRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public objectIdentitySet As ObjectIdentitySet
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the given set by reference; it is not copied, so later changes to it before
        ''' sending are included in the message.
        ''' </summary>
        Public Sub New(ByVal objectIdentitySet As ObjectIdentitySet)
            MyBase.New
            Me.objectIdentitySet = objectIdentitySet
        End Sub
    End Class
End Namespace
