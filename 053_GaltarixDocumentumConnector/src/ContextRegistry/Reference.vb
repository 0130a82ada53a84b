' Defines the XML data classes and the client proxy for a context registry web service. Profile
' and identity classes become XML attributes and elements under XmlSerializer, three operations
' have wrapped request and response messages, and a ClientBase-derived client sends them. Each
' data class keeps one private backing field per property, and every setter stores the value, then
' calls RaisePropertyChanged with the property's own name. Enum-typed members are paired with an
' XmlIgnore'd ...Specified flag that alone decides whether the serializer writes them, so callers
' must set both. The client's convenience methods build a request, route it through the service
' interface to the channel, and unwrap its single return member: register yields a String, while
' lookup and unregister each take a String token.
Namespace ContextRegistry
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Partial Public Class SchemaProfile
        Inherits Profile
        
        ''' <summary>
        ''' SchemaProfile's options are all written as XML attributes in the profiles namespace. Its
        ''' four Boolean flags have no Specified partner, so they are always emitted, as false when
        ''' never assigned. scope is a String and is left out when it is Nothing.
        ''' </summary>
        Private includeTypesField As Boolean
        
        Private includePropertiesField As Boolean
        
        ''' <summary>
        ''' An enum field can't be Nothing, so its value never decides whether it appears in the
        ''' XML; only propertyFilterFieldSpecified does. For example, setting propertyFilter alone
        ''' leaves the flag False, and no propertyFilter attribute is written.
        ''' </summary>
        Private propertyFilterField As PropertyInfoFilter
        
        ''' <summary>
        ''' Backing store for propertyFilterSpecified. It starts False, and XmlSerializer sets it
        ''' True when it reads a propertyFilter attribute, so after deserializing it tells a present
        ''' value apart from the enum's default.
        ''' </summary>
        Private propertyFilterFieldSpecified As Boolean
        
        Private includeValuesField As Boolean
        
        Private includeRelationshipsField As Boolean
        
        Private scopeField As String
        
        ''' <summary>
        ''' Plain Boolean attribute with no Specified flag: serialization always writes it, so a
        ''' reader can't tell an explicit false from a value that was never assigned.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property includeTypes() As Boolean
            Get
                Return Me.includeTypesField
            End Get
            Set
                ' The setter does not compare against the current value, so assigning the same
                ' value again still raises the notification on the next line.
                Me.includeTypesField = value
                ' RaisePropertyChanged comes from Profile; the literal passed is the property's
                ' name, and nothing ties the two together, so renaming the property means updating
                ' this string by hand.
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
        ''' Written as an attribute only while propertyFilterSpecified is True; otherwise the
        ''' serializer skips it whatever value it holds.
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
        ''' XmlIgnore keeps this flag out of the XML itself. XmlSerializer finds it by the
        ''' &lt;member&gt;Specified naming rule and reads it to decide whether propertyFilter is
        ''' written.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property propertyFilterSpecified() As Boolean
            Get
                Return Me.propertyFilterFieldSpecified
            End Get
            Set
                ' Setting this does not touch propertyFilterField, so True with an unassigned
                ' filter writes the enum's first (default) member.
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
        ''' A Nothing string produces no scope attribute, while an empty string is written as an
        ''' attribute with an empty value; the two read back differently.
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Partial Public Class PermissionProfile
        Inherits Profile
        
        ''' <summary>
        ''' PermissionProfile carries two enum options, each with its own Specified flag, plus
        ''' isUseCompoundPermissions, a plain Boolean that is always serialized. Every member is an
        ''' attribute, so the profile element has no children of its own.
        ''' </summary>
        Private permissionTypeFilterField As PermissionTypeFilter
        
        Private permissionTypeFilterFieldSpecified As Boolean
        
        Private permissionTypeField As PermissionType
        
        ''' <summary>
        ''' Backs permissionTypeSpecified, which is independent of permissionTypeFilterSpecified:
        ''' each enum must be flagged separately for it to reach the XML.
        ''' </summary>
        Private permissionTypeFieldSpecified As Boolean
        
        Private isUseCompoundPermissionsField As Boolean
        
        ''' <summary>
        ''' Only serialized when permissionTypeFilterSpecified is True; assigning a value here does
        ''' not set that flag.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property permissionTypeFilter() As PermissionTypeFilter
            Get
                Return Me.permissionTypeFilterField
            End Get
            Set
                Me.permissionTypeFilterField = value
                Me.RaisePropertyChanged("permissionTypeFilter")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property permissionTypeFilterSpecified() As Boolean
            Get
                Return Me.permissionTypeFilterFieldSpecified
            End Get
            Set
                Me.permissionTypeFilterFieldSpecified = value
                Me.RaisePropertyChanged("permissionTypeFilterSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Same Specified rule as permissionTypeFilter: the value is ignored by the serializer
        ''' unless permissionTypeSpecified is True.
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
        ''' Always emitted, as false by default, because no Specified flag guards it.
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
        Inherits Profile
        
        ''' <summary>
        ''' RelationshipProfile has one child element, PropertyProfile, and everything else goes out
        ''' as attributes. resultDataMode and the three filter enums each need their Specified flag
        ''' to be written. relationName and targetRole are Strings, dropped when Nothing, and depth
        ''' is an Integer with no flag, so 0 is written when it was never set.
        ''' </summary>
        Private propertyProfileField As PropertyProfile
        
        Private resultDataModeField As ResultDataMode
        
        Private resultDataModeFieldSpecified As Boolean
        
        Private nameFilterField As RelationshipNameFilter
        
        Private nameFilterFieldSpecified As Boolean
        
        ''' <summary>
        ''' Stored independently of nameFilter; nothing here requires one to be set when the other
        ''' is.
        ''' </summary>
        Private relationNameField As String
        
        Private targetRoleFilterField As TargetRoleFilter
        
        Private targetRoleFilterFieldSpecified As Boolean
        
        Private targetRoleField As String
        
        ''' <summary>
        ''' The filter enum and the depth number below are separate fields with separate
        ''' serialization rules: depthFilter is written only when flagged, depth always.
        ''' </summary>
        Private depthFilterField As DepthFilter
        
        Private depthFilterFieldSpecified As Boolean
        
        ''' <summary>
        ''' Integer with no Specified flag, so it is always written and defaults to 0 after
        ''' construction.
        ''' </summary>
        Private depthField As Integer
        
        ''' <summary>
        ''' Order:=0 fixes this element's position in the content sequence. A Nothing
        ''' PropertyProfile writes no element at all, and one read back with no element leaves this
        ''' property Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property PropertyProfile() As PropertyProfile
            Get
                Return Me.propertyProfileField
            End Get
            Set
                ' The object is stored by reference, so later edits made through another reference
                ' change what gets serialized without raising a notification here.
                Me.propertyProfileField = value
                Me.RaisePropertyChanged("PropertyProfile")
            End Set
        End Property
        
        ''' <summary>
        ''' Attribute written only while resultDataModeSpecified is True.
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
        ''' XmlIgnore'd companion of resultDataMode; set it True alongside the value or the value is
        ''' dropped from the message.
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
        ''' Serialized as an attribute only when nameFilterSpecified is True.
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
        ''' Set True by the serializer on reading a nameFilter attribute, and left False when the
        ''' attribute is absent.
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
        ''' Nothing omits the attribute; there is no Specified flag because a String can be null.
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
        ''' Written only when targetRoleFilterSpecified is True.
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
        ''' Guards targetRoleFilter in both directions: it decides whether the filter is written,
        ''' and it is set when the filter is read.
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
        ''' Reference type, so Nothing simply omits the targetRole attribute.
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
        ''' Written only when depthFilterSpecified is True, even though the depth value beside it is
        ''' always written.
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
        ''' Changing this flag does not alter depthFilterField; it only switches whether that value
        ''' is serialized.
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
        ''' No range check: negative or very large values are stored and written exactly as given.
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
        Inherits Profile
        
        ''' <summary>
        ''' PropertyProfile maps two String arrays with XmlElement, so each entry becomes its own
        ''' repeated element rather than a wrapped list. IncludeProperties entries come first (Order
        ''' 0), then ExcludeProperties (Order 1). filterMode is an attribute gated by its Specified
        ''' flag, and isProcessIncludedUnknown is always written.
        ''' </summary>
        Private includePropertiesField() As String
        
        ''' <summary>
        ''' Independent of includePropertiesField: both arrays can be filled at once, and nothing
        ''' here checks them for overlap or duplicates.
        ''' </summary>
        Private excludePropertiesField() As String
        
        ''' <summary>
        ''' Enum option written only while filterModeFieldSpecified is True.
        ''' </summary>
        Private filterModeField As PropertyFilterMode
        
        Private filterModeFieldSpecified As Boolean
        
        Private isProcessIncludedUnknownField As Boolean
        
        ''' <summary>
        ''' The element name comes from the literal "IncludeProperties" in the attribute, not from
        ''' the property name. Each array item is written as
        ''' &lt;IncludeProperties&gt;name&lt;/IncludeProperties&gt;, and both Nothing and an empty
        ''' array produce no elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("IncludeProperties", Order:=0)>  _
        Public Property IncludeProperties() As String()
            Get
                Return Me.includePropertiesField
            End Get
            Set
                ' The array is stored by reference, not copied, so changing its items afterwards
                ' changes the serialized output with no notification raised.
                Me.includePropertiesField = value
                Me.RaisePropertyChanged("IncludeProperties")
            End Set
        End Property
        
        ''' <summary>
        ''' Order:=1 places every ExcludeProperties element after all IncludeProperties elements,
        ''' matching the sequence a reader expects.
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
        ''' Ignored by the serializer unless filterModeSpecified is True.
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
        ''' Companion flag for filterMode; it must be set explicitly when building a request.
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
        ''' Plain Boolean attribute, always emitted, false by default.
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Partial Public Class ClusteringProfile
        Inherits Profile
        
        ''' <summary>
        ''' ClusteringProfile holds only a strategy array. Each item is written as a separate
        ''' ClusteringStrategies element, so a Nothing or empty array leaves this profile adding no
        ''' content of its own beyond what Profile contributes.
        ''' </summary>
        Private clusteringStrategiesField() As ClusteringStrategy
        
        ''' <summary>
        ''' The element name is fixed by the attribute string, so renaming the property does not
        ''' change the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ClusteringStrategies", Order:=0)>  _
        Public Property ClusteringStrategies() As ClusteringStrategy()
            Get
                Return Me.clusteringStrategiesField
            End Get
            Set
                ' The whole array reference is replaced; swapping single items inside the existing
                ' array raises no change notification.
                Me.clusteringStrategiesField = value
                Me.RaisePropertyChanged("ClusteringStrategies")
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Partial Public Class ContentProfile
        Inherits Profile
        
        ''' <summary>
        ''' ContentProfile groups filter enums with the plain values they sit beside: formatFilter
        ''' with format, pageFilter with pageNumber, pageModifierFilter with pageModifier. The code
        ''' keeps no link between the members of each pair, and each is stored and written on its
        ''' own. Six enum members each need their Specified flag, and String members are dropped
        ''' when Nothing.
        ''' </summary>
        Private formatFilterField As FormatFilter
        
        Private formatFilterFieldSpecified As Boolean
        
        ''' <summary>
        ''' Format name as a String; it is omitted when Nothing, regardless of formatFilter's state.
        ''' </summary>
        Private formatField As String
        
        Private pageFilterField As PageFilter
        
        Private pageFilterFieldSpecified As Boolean
        
        ''' <summary>
        ''' Integer with no Specified flag, so it is always written; an unset page number is sent as
        ''' 0.
        ''' </summary>
        Private pageNumberField As Integer
        
        Private pageModifierFilterField As PageModifierFilter
        
        Private pageModifierFilterFieldSpecified As Boolean
        
        ''' <summary>
        ''' String partner of pageModifierFilter; it is written whenever non-Nothing, even if the
        ''' filter isn't flagged.
        ''' </summary>
        Private pageModifierField As String
        
        Private renditionTypeFilterField As RenditionTypeFilter
        
        Private renditionTypeFilterFieldSpecified As Boolean
        
        ''' <summary>
        ''' An enum, like renditionTypeFilter above, but with its own separate Specified flag.
        ''' </summary>
        Private renditionOptionField As RenditionOption
        
        Private renditionOptionFieldSpecified As Boolean
        
        ''' <summary>
        ''' Free-form String; the code does not restrict its values, and Nothing omits the
        ''' attribute.
        ''' </summary>
        Private contentReturnTypeField As String
        
        Private postTransferActionField As String
        
        ''' <summary>
        ''' Written only while urlReturnPolicyFieldSpecified is True.
        ''' </summary>
        Private urlReturnPolicyField As UrlReturnPolicy
        
        Private urlReturnPolicyFieldSpecified As Boolean
        
        ''' <summary>
        ''' Attribute written only when formatFilterSpecified is True.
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
        ''' XmlIgnore'd flag for formatFilter. It is set True on deserialization when the attribute
        ''' was present, so it distinguishes an explicit default from an absent value.
        ''' </summary>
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
        ''' Written only when pageFilterSpecified is True.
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
        
        ''' <summary>
        ''' Toggling this flag does not reset pageFilterField; it just controls whether that value
        ''' is serialized.
        ''' </summary>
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
        ''' Always serialized, so a reader receives 0 when no page was chosen; there is no way to
        ''' leave the attribute out.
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
        ''' Gated by pageModifierFilterSpecified.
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
        
        ''' <summary>
        ''' Must be set together with pageModifierFilter when building a profile, or the filter is
        ''' silently dropped.
        ''' </summary>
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
        ''' Written only when renditionTypeFilterSpecified is True.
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
        
        ''' <summary>
        ''' After reading XML, True only if a renditionTypeFilter attribute was present.
        ''' </summary>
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
        ''' Serialized only while renditionOptionSpecified is True.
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
        
        ''' <summary>
        ''' Companion flag for renditionOption, independent of the renditionTypeFilter flag.
        ''' </summary>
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
        ''' Nothing omits the attribute, and any string is accepted without validation.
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
        ''' Same rule as contentReturnType: stored unvalidated and omitted when Nothing.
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
        ''' Enum option gated by urlReturnPolicySpecified.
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
        
        ''' <summary>
        ''' XmlIgnore'd; it exists only so the serializer can tell whether urlReturnPolicy should be
        ''' written or was read.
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
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Partial Public Class ContentTransferProfile
        Inherits Profile
        
        ''' <summary>
        ''' ContentTransferProfile writes ActivityInfo as its only child element (Order 0) and all
        ''' other members as attributes. transferMode and contentRegistryOption need their Specified
        ''' flags, the three Booleans are always emitted, and geolocation, xmlApplicationName and
        ''' destinationDirectory are dropped when Nothing.
        ''' </summary>
        Private activityInfoField As ActivityInfo
        
        Private transferModeField As ContentTransferMode
        
        Private transferModeFieldSpecified As Boolean
        
        Private geolocationField As String
        
        ''' <summary>
        ''' The three Boolean fields from here on have no Specified flags, so each goes into every
        ''' serialized profile as true or false.
        ''' </summary>
        Private allowCachedContentTransferField As Boolean
        
        Private allowAsyncContentTransferField As Boolean
        
        Private isProcessOLELinksField As Boolean
        
        Private xmlApplicationNameField As String
        
        ''' <summary>
        ''' Enum option written only when contentRegistryOptionFieldSpecified is True.
        ''' </summary>
        Private contentRegistryOptionField As ContentRegistryOption
        
        Private contentRegistryOptionFieldSpecified As Boolean
        
        ''' <summary>
        ''' Stored as a plain String; no path validation or normalisation happens here.
        ''' </summary>
        Private destinationDirectoryField As String
        
        ''' <summary>
        ''' Child element in first position; a Nothing ActivityInfo writes no element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property ActivityInfo() As ActivityInfo
            Get
                Return Me.activityInfoField
            End Get
            Set
                ' The reference is kept as given, so edits through another reference are
                ' serialized without a notification from this setter.
                Me.activityInfoField = value
                Me.RaisePropertyChanged("ActivityInfo")
            End Set
        End Property
        
        ''' <summary>
        ''' Written only when transferModeSpecified is True.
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
        
        ''' <summary>
        ''' Companion flag of transferMode; set it with the mode or the mode never reaches the
        ''' message.
        ''' </summary>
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
        ''' Always written as true or false, since it has no Specified flag.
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
        
        ''' <summary>
        ''' Nothing omits the attribute.
        ''' </summary>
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
        ''' Gated by contentRegistryOptionSpecified.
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
        
        ''' <summary>
        ''' Set by the serializer when a contentRegistryOption attribute is read; otherwise it stays
        ''' False.
        ''' </summary>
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
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://context.core.datamodel.fs.documentum.emc.com/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RepositoryIdentity)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SsoIdentity))>  _
    Partial Public Class BasicIdentity
        Inherits Identity
        
        ''' <summary>
        ''' BasicIdentity lives in the context namespace, not the profiles namespace. Its XmlInclude
        ''' entries register RepositoryIdentity and SsoIdentity, so the serializer accepts them
        ''' wherever BasicIdentity is declared and marks them with xsi:type. A further subclass must
        ''' be added to that list, or XmlSerializer refuses to serialize it.
        ''' </summary>
        Private userNameField As String
        
        ''' <summary>
        ''' Serialized as an ordinary XML attribute, exactly like userName; nothing in this class
        ''' transforms the value.
        ''' </summary>
        Private passwordField As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property userName() As String
            Get
                Return Me.userNameField
            End Get
            Set
                ' Stored as given; Nothing omits the userName attribute from the output.
                Me.userNameField = value
                Me.RaisePropertyChanged("userName")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
                Me.RaisePropertyChanged("password")
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://context.core.datamodel.fs.documentum.emc.com/")>  _
    Partial Public Class RepositoryIdentity
        Inherits BasicIdentity
        
        ''' <summary>
        ''' RepositoryIdentity inherits userName and password and adds two more String attributes.
        ''' Each is omitted when Nothing, so all four may or may not appear.
        ''' </summary>
        Private repositoryNameField As String
        
        Private domainField As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property repositoryName() As String
            Get
                Return Me.repositoryNameField
            End Get
            Set
                ' No validation: the repository name is stored and sent exactly as assigned.
                Me.repositoryNameField = value
                Me.RaisePropertyChanged("repositoryName")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property domain() As String
            Get
                Return Me.domainField
            End Get
            Set
                ' Nothing leaves out the domain attribute; an empty string is sent as an empty
                ' attribute.
                Me.domainField = value
                Me.RaisePropertyChanged("domain")
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://context.core.datamodel.fs.documentum.emc.com/")>  _
    Partial Public Class SsoIdentity
        Inherits BasicIdentity
        
        ''' <summary>
        ''' SsoIdentity adds a single String attribute to the inherited userName and password; the
        ''' code places no constraint on its values.
        ''' </summary>
        Private ssoTypeField As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property ssoType() As String
            Get
                Return Me.ssoTypeField
            End Get
            Set
                Me.ssoTypeField = value
                Me.RaisePropertyChanged("ssoType")
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Wrapped message contract: the SOAP body holds one register element in the services
    ''' namespace, with context and then host inside it in Order sequence. Unqualified form places
    ''' those two child elements in no namespace, so their names must match what the service
    ''' expects, without a prefix.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=true, WrapperName:="register", WrapperNamespace:="http://services.rt.fs.documentum.emc.com/")>  _
    Public Class registerRequest
        
        ''' <summary>
        ''' First body member (Order 0), serialized as an unqualified &lt;context&gt; element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://services.rt.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public context As ServiceContext
        
        ''' <summary>
        ''' Second body member (Order 1), written after context as an unqualified &lt;host&gt;
        ''' element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://services.rt.fs.documentum.emc.com/", Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public host As String
        
        ''' <summary>
        ''' Parameterless constructor, so the message formatter can create an empty instance and
        ''' fill the fields.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies both arguments into the public fields; neither is checked for Nothing.
        ''' </summary>
        Public Sub New(ByVal context As ServiceContext, ByVal host As String)
            MyBase.New
            Me.context = context
            Me.host = host
        End Sub
    End Class
    
    ''' <summary>
    ''' Response wrapper for register; its single member is a String.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=true, WrapperName:="registerResponse", WrapperNamespace:="http://services.rt.fs.documentum.emc.com/")>  _
    Public Class registerResponse
        
        ''' <summary>
        ''' Bracketed because Return is a Visual Basic keyword; the element on the wire is still
        ''' named return.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://services.rt.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return] As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The parameter is escaped the same way as the field, and Me. separates the field from the
        ''' parameter.
        ''' </summary>
        Public Sub New(ByVal [return] As String)
            MyBase.New
            Me.[return] = [return]
        End Sub
    End Class
    
    ''' <summary>
    ''' Wrapped request for lookup, carrying only a String token as an unqualified element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=true, WrapperName:="lookup", WrapperNamespace:="http://services.rt.fs.documentum.emc.com/")>  _
    Public Class lookupRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://services.rt.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public token As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the token as given; no format or Nothing check is made.
        ''' </summary>
        Public Sub New(ByVal token As String)
            MyBase.New
            Me.token = token
        End Sub
    End Class
    
    ''' <summary>
    ''' Response wrapper for lookup; its return member carries a full ServiceContext back to the
    ''' caller.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=true, WrapperName:="lookupResponse", WrapperNamespace:="http://services.rt.fs.documentum.emc.com/")>  _
    Public Class lookupResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://services.rt.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return] As ServiceContext
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal [return] As ServiceContext)
            MyBase.New
            Me.[return] = [return]
        End Sub
    End Class
    
    ''' <summary>
    ''' Wrapped request for unregister; it has the same single token member as lookupRequest but a
    ''' different wrapper element name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=true, WrapperName:="unregister", WrapperNamespace:="http://services.rt.fs.documentum.emc.com/")>  _
    Public Class unregisterRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://services.rt.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public token As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal token As String)
            MyBase.New
            Me.token = token
        End Sub
    End Class
    
    ''' <summary>
    ''' Has no body members, so the response body is just an empty unregisterResponse wrapper;
    ''' receiving it only signals that the call finished.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=true, WrapperName:="unregisterResponse", WrapperNamespace:="http://services.rt.fs.documentum.emc.com/")>  _
    Public Class unregisterResponse
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    ''' <summary>
    ''' Service proxy: ClientBase builds the channel from the endpoint or binding chosen in the
    ''' constructor, and every operation below ends in a call on that channel. Each operation
    ''' appears twice: once as the interface implementation taking the message object, and once as a
    ''' convenience member that builds the message and unwraps the result. No exceptions are caught,
    ''' so faults and communication errors from the channel reach the caller.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class ContextRegistryServicePortClient
        Inherits System.ServiceModel.ClientBase(Of ContextRegistry.ContextRegistryServicePort)
        Implements ContextRegistry.ContextRegistryServicePort
        
        ''' <summary>
        ''' Uses the endpoint configured for ContextRegistryServicePort in the application config;
        ''' ClientBase fails if none, or more than one unnamed one, is defined.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects a named endpoint from configuration, taking its binding and address from there.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes binding and settings from the named config endpoint but replaces its address with
        ''' the given string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration at all; the caller supplies both binding and address in code.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function register(ByVal request As ContextRegistry.registerRequest) As ContextRegistry.registerResponse Implements ContextRegistry.ContextRegistryServicePort.register
            ' Channel is the typed proxy ClientBase creates; the call is sent as one register
            ' message and blocks until the response or a fault arrives.
            Return MyBase.Channel.register(request)
        End Function
        
        ''' <summary>
        ''' Convenience overload that hides the message contract: it wraps context and host into a
        ''' registerRequest and returns only the String from the response.
        ''' </summary>
        Public Function register(ByVal context As ServiceContext, ByVal host As String) As String
            Dim inValue As ContextRegistry.registerRequest = New ContextRegistry.registerRequest()
            inValue.context = context
            inValue.host = host
            ' Casting Me to the interface sends the call through the implementing member above, so
            ' the message is built once and sent once through Channel.
            Dim retVal As ContextRegistry.registerResponse = CType(Me,ContextRegistry.ContextRegistryServicePort).register(inValue)
            Return retVal.[return]
        End Function
        
        ''' <summary>
        ''' The implementation is named differently from the interface method, so the public lookup
        ''' name stays free for the token-based overload below; callers holding the interface still
        ''' reach it as lookup.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ContextRegistry_ContextRegistryServicePort_lookup(ByVal request As ContextRegistry.lookupRequest) As ContextRegistry.lookupResponse Implements ContextRegistry.ContextRegistryServicePort.lookup
            Return MyBase.Channel.lookup(request)
        End Function
        
        ''' <summary>
        ''' Wraps the token in a lookupRequest and returns the ServiceContext from the response
        ''' unchanged.
        ''' </summary>
        Public Function lookup(ByVal token As String) As ServiceContext
            Dim inValue As ContextRegistry.lookupRequest = New ContextRegistry.lookupRequest()
            inValue.token = token
            ' A direct Me call could not reach the differently named implementation by the lookup
            ' name, so the cast to the interface is what routes this to
            ' ContextRegistry_ContextRegistryServicePort_lookup.
            Dim retVal As ContextRegistry.lookupResponse = CType(Me,ContextRegistry.ContextRegistryServicePort).lookup(inValue)
            Return retVal.[return]
        End Function
        
        ''' <summary>
        ''' Same naming scheme as lookup, leaving the name unregister for the simpler Sub below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ContextRegistry_ContextRegistryServicePort_unregister(ByVal request As ContextRegistry.unregisterRequest) As ContextRegistry.unregisterResponse Implements ContextRegistry.ContextRegistryServicePort.unregister
            Return MyBase.Channel.unregister(request)
        End Function
        
        ''' <summary>
        ''' Sends the token and returns nothing; completing without an exception is the only sign
        ''' the call succeeded.
        ''' </summary>
        Public Sub unregister(ByVal token As String)
            Dim inValue As ContextRegistry.unregisterRequest = New ContextRegistry.unregisterRequest()
            inValue.token = token
            ' The response has no members, so retVal is never read; the call only has to complete.
            Dim retVal As ContextRegistry.unregisterResponse = CType(Me,ContextRegistry.ContextRegistryServicePort).unregister(inValue)
        End Sub
    End Class
End Namespace
