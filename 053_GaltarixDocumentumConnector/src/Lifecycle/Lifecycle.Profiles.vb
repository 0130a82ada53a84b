' Holds option sets as plain data objects that XmlSerializer writes and reads, with most classes
' in a profiles XML namespace and the clustering strategy types in a query namespace. Each
' property setter first stores its backing field and then raises a change notification carrying
' the property's own name, so a bound listener sees every assignment. Enum-typed options are
' paired with a Boolean ...Specified flag that XmlSerializer checks before writing the attribute
' and sets when it reads one back, so a caller must set both for the option to reach the XML.
' RelationshipProfile nests a PropertyProfile as a child element, and ClusteringProfile carries a
' list of ClusteringStrategy elements whose base, GroupingStrategy, supplies their notification
' event.
Imports Galtarix.Documentum.ConnectorInterface
Imports Galtarix.Documentum.Connector.EmcDataService
Imports Galtarix.TAPCommon.TapLib

Namespace Lifecycle

    ''' <summary>
    ''' Copy options made only of Boolean XML attributes with no ...Specified companions, so
    ''' XmlSerializer writes all six on every serialization; a freshly constructed instance
    ''' therefore still emits each one as false. Serializable separately permits runtime
    ''' serialization of the fields, apart from the XML mapping that the Xml attributes describe,
    ''' and DebuggerStepThrough makes the debugger step over these accessors.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
    Public Class CopyProfile
        Inherits Profile

        ''' <summary>
        ''' Backing field for nonCurrentObjectAllowed; like every Boolean field here it starts as
        ''' False, which is the value written until a setter changes it.
        ''' </summary>
        Private nonCurrentObjectAllowedField As Boolean

        Private deepCopyFoldersField As Boolean

        Private copyOnlyVDMRootField As Boolean

        Private leaveAssembliesField As Boolean

        Private leaveRelationshipsField As Boolean

        Private copyChildrenAsReferencesField As Boolean

        ''' <summary>
        ''' No name is passed to XmlAttributeAttribute, so the XML attribute takes the property's
        ''' exact name and casing; renaming the property changes the wire name, and the string
        ''' literal given to RaisePropertyChanged has to be renamed with it or listeners will be
        ''' told the wrong name.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property nonCurrentObjectAllowed() As Boolean
            Get
                Return Me.nonCurrentObjectAllowedField
            End Get
            Set(ByVal value As Boolean)
                ' The field is assigned before the notification so that a handler reading the
                ' property during the event already sees the new value.
                Me.nonCurrentObjectAllowedField = value
                ' There is no equality check before this call, so assigning the value a property
                ' already holds still raises a notification. Profile's RaisePropertyChanged is
                ' inherited and is called here with the literal property name.
                Me.RaisePropertyChanged("nonCurrentObjectAllowed")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property deepCopyFolders() As Boolean
            Get
                Return Me.deepCopyFoldersField
            End Get
            Set(ByVal value As Boolean)
                Me.deepCopyFoldersField = value
                Me.RaisePropertyChanged("deepCopyFolders")
            End Set
        End Property

        ''' <summary>
        ''' The same attribute pattern repeats for each remaining copy flag: the property name
        ''' becomes the attribute name, and the value is always written because Boolean cannot be
        ''' left out without a Specified flag.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property copyOnlyVDMRoot() As Boolean
            Get
                Return Me.copyOnlyVDMRootField
            End Get
            Set(ByVal value As Boolean)
                Me.copyOnlyVDMRootField = value
                Me.RaisePropertyChanged("copyOnlyVDMRoot")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property leaveAssemblies() As Boolean
            Get
                Return Me.leaveAssembliesField
            End Get
            Set(ByVal value As Boolean)
                Me.leaveAssembliesField = value
                Me.RaisePropertyChanged("leaveAssemblies")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property leaveRelationships() As Boolean
            Get
                Return Me.leaveRelationshipsField
            End Get
            Set(ByVal value As Boolean)
                Me.leaveRelationshipsField = value
                Me.RaisePropertyChanged("leaveRelationships")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property copyChildrenAsReferences() As Boolean
            Get
                Return Me.copyChildrenAsReferencesField
            End Get
            Set(ByVal value As Boolean)
                ' The setter only records the choice and announces it; nothing here checks it
                ' against the other copy flags, so any combination of the six values can be
                ' serialized.
                Me.copyChildrenAsReferencesField = value
                Me.RaisePropertyChanged("copyChildrenAsReferences")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Checkout options with a single Boolean attribute, always emitted and false by default,
    ''' following the same store-then-notify setter pattern as CopyProfile.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
    Public Class CheckoutProfile
        Inherits Profile

        Private checkoutOnlyVDMRootField As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property checkoutOnlyVDMRoot() As Boolean
            Get
                Return Me.checkoutOnlyVDMRootField
            End Get
            Set(ByVal value As Boolean)
                ' Setting checkoutOnlyVDMRoot changes nothing else on the object; the only side
                ' effect is the change notification raised on the next line.
                Me.checkoutOnlyVDMRootField = value
                Me.RaisePropertyChanged("checkoutOnlyVDMRoot")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Check-in options made of three independent Boolean attributes, each always written and each
    ''' false on a new instance until assigned.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
    Public Class CheckinProfile
        Inherits Profile

        Private deleteLocalFileHintField As Boolean

        Private makeCurrentField As Boolean

        Private checkinOnlyVDMRootField As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property deleteLocalFileHint() As Boolean
            Get
                Return Me.deleteLocalFileHintField
            End Get
            Set(ByVal value As Boolean)
                Me.deleteLocalFileHintField = value
                Me.RaisePropertyChanged("deleteLocalFileHint")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property makeCurrent() As Boolean
            Get
                Return Me.makeCurrentField
            End Get
            Set(ByVal value As Boolean)
                ' makeCurrent is a plain Boolean attribute, so the XML always states it
                ' explicitly; deserializing XML that lacks the attribute leaves it at its default
                ' of False.
                Me.makeCurrentField = value
                Me.RaisePropertyChanged("makeCurrent")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property checkinOnlyVDMRoot() As Boolean
            Get
                Return Me.checkinOnlyVDMRootField
            End Get
            Set(ByVal value As Boolean)
                Me.checkinOnlyVDMRootField = value
                Me.RaisePropertyChanged("checkinOnlyVDMRoot")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Delete options with five Boolean attributes and one enum attribute; only the enum can be
    ''' left out of the XML, and that happens through the versionStrategySpecified flag rather than
    ''' through a null value.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
    Public Class DeleteProfile
        Inherits Profile

        Private isDeepDeleteFoldersField As Boolean

        Private isDeepDeleteVdmInFoldersField As Boolean

        Private isPopulateWithReferencesField As Boolean

        Private isDeepDeleteChildrenInFoldersField As Boolean

        Private isDeleteVdmField As Boolean

        ''' <summary>
        ''' versionStrategy is an enum value type and can never be Nothing, so absence from the XML
        ''' is recorded separately in versionStrategyFieldSpecified.
        ''' </summary>
        Private versionStrategyField As DeleteVersionStrategy

        ''' <summary>
        ''' Defaults to False, so a new DeleteProfile writes no versionStrategy attribute even
        ''' though versionStrategyField holds the enum's zero value.
        ''' </summary>
        Private versionStrategyFieldSpecified As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property isDeepDeleteFolders() As Boolean
            Get
                Return Me.isDeepDeleteFoldersField
            End Get
            Set(ByVal value As Boolean)
                Me.isDeepDeleteFoldersField = value
                Me.RaisePropertyChanged("isDeepDeleteFolders")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property isDeepDeleteVdmInFolders() As Boolean
            Get
                Return Me.isDeepDeleteVdmInFoldersField
            End Get
            Set(ByVal value As Boolean)
                Me.isDeepDeleteVdmInFoldersField = value
                Me.RaisePropertyChanged("isDeepDeleteVdmInFolders")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property isPopulateWithReferences() As Boolean
            Get
                Return Me.isPopulateWithReferencesField
            End Get
            Set(ByVal value As Boolean)
                Me.isPopulateWithReferencesField = value
                Me.RaisePropertyChanged("isPopulateWithReferences")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property isDeepDeleteChildrenInFolders() As Boolean
            Get
                Return Me.isDeepDeleteChildrenInFoldersField
            End Get
            Set(ByVal value As Boolean)
                Me.isDeepDeleteChildrenInFoldersField = value
                Me.RaisePropertyChanged("isDeepDeleteChildrenInFolders")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property isDeleteVdm() As Boolean
            Get
                Return Me.isDeleteVdmField
            End Get
            Set(ByVal value As Boolean)
                Me.isDeleteVdmField = value
                Me.RaisePropertyChanged("isDeleteVdm")
            End Set
        End Property

        ''' <summary>
        ''' Assigning versionStrategy does not touch versionStrategySpecified. For example, setting
        ''' a strategy and serializing with the flag still False produces XML with the five Boolean
        ''' attributes and no versionStrategy attribute at all.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property versionStrategy() As DeleteVersionStrategy
            Get
                Return Me.versionStrategyField
            End Get
            Set(ByVal value As DeleteVersionStrategy)
                Me.versionStrategyField = value
                Me.RaisePropertyChanged("versionStrategy")
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps this flag off the wire, yet XmlSerializer still finds it by its name: it
        ''' writes versionStrategy only while the flag is True, and after reading a versionStrategy
        ''' attribute it sets the flag to True. When the attribute is absent the flag stays False
        ''' and versionStrategy keeps its zero value.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property versionStrategySpecified() As Boolean
            Get
                Return Me.versionStrategyFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.versionStrategyFieldSpecified = value
                Me.RaisePropertyChanged("versionStrategySpecified")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Schema query options with four Boolean attributes, one string attribute and one enum
    ''' attribute paired with a Specified flag; the string needs no flag because a Nothing string is
    ''' simply not written.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
    Public Class SchemaProfile
        Inherits Profile

        Private includeTypesField As Boolean

        Private includePropertiesField As Boolean

        ''' <summary>
        ''' propertyFilter is an enum; whether it appears in the XML depends on
        ''' propertyFilterFieldSpecified, not on its value.
        ''' </summary>
        Private propertyFilterField As PropertyInfoFilter

        Private propertyFilterFieldSpecified As Boolean

        Private includeValuesField As Boolean

        Private includeRelationshipsField As Boolean

        ''' <summary>
        ''' A Nothing scope makes XmlSerializer omit the scope attribute entirely, and deserializing
        ''' XML without the attribute leaves the field as Nothing.
        ''' </summary>
        Private scopeField As String

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property includeTypes() As Boolean
            Get
                Return Me.includeTypesField
            End Get
            Set(ByVal value As Boolean)
                Me.includeTypesField = value
                Me.RaisePropertyChanged("includeTypes")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property includeProperties() As Boolean
            Get
                Return Me.includePropertiesField
            End Get
            Set(ByVal value As Boolean)
                Me.includePropertiesField = value
                Me.RaisePropertyChanged("includeProperties")
            End Set
        End Property

        ''' <summary>
        ''' Setting propertyFilter and leaving propertyFilterSpecified False writes includeTypes,
        ''' includeProperties, includeValues and includeRelationships but no propertyFilter
        ''' attribute, so a caller must set both properties.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property propertyFilter() As PropertyInfoFilter
            Get
                Return Me.propertyFilterField
            End Get
            Set(ByVal value As PropertyInfoFilter)
                Me.propertyFilterField = value
                Me.RaisePropertyChanged("propertyFilter")
            End Set
        End Property

        ''' <summary>
        ''' Set True by XmlSerializer after it reads a propertyFilter attribute. Each assignment,
        ''' including one that repeats the current value, raises its own notification just like the
        ''' value properties do.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property propertyFilterSpecified() As Boolean
            Get
                Return Me.propertyFilterFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.propertyFilterFieldSpecified = value
                Me.RaisePropertyChanged("propertyFilterSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property includeValues() As Boolean
            Get
                Return Me.includeValuesField
            End Get
            Set(ByVal value As Boolean)
                Me.includeValuesField = value
                Me.RaisePropertyChanged("includeValues")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property includeRelationships() As Boolean
            Get
                Return Me.includeRelationshipsField
            End Get
            Set(ByVal value As Boolean)
                Me.includeRelationshipsField = value
                Me.RaisePropertyChanged("includeRelationships")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property scope() As String
            Get
                Return Me.scopeField
            End Get
            Set(ByVal value As String)
                Me.scopeField = value
                Me.RaisePropertyChanged("scope")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Permission options with two enum attributes, each carrying an independent Specified flag,
    ''' plus one Boolean attribute that is always written.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
    Public Class PermissionProfile
        Inherits Profile

        ''' <summary>
        ''' The two Specified flags are independent, so permissionTypeFilter can be written while
        ''' permissionType is left out, or the other way round.
        ''' </summary>
        Private permissionTypeFilterField As PermissionTypeFilter

        Private permissionTypeFilterFieldSpecified As Boolean

        Private permissionTypeField As PermissionType

        Private permissionTypeFieldSpecified As Boolean

        Private isUseCompoundPermissionsField As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property permissionTypeFilter() As PermissionTypeFilter
            Get
                Return Me.permissionTypeFilterField
            End Get
            Set(ByVal value As PermissionTypeFilter)
                Me.permissionTypeFilterField = value
                Me.RaisePropertyChanged("permissionTypeFilter")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property permissionTypeFilterSpecified() As Boolean
            Get
                Return Me.permissionTypeFilterFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.permissionTypeFilterFieldSpecified = value
                Me.RaisePropertyChanged("permissionTypeFilterSpecified")
            End Set
        End Property

        ''' <summary>
        ''' As with the filter above, assigning permissionType alone leaves permissionTypeSpecified
        ''' unchanged; the attribute appears only when both are set.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property permissionType() As PermissionType
            Get
                Return Me.permissionTypeField
            End Get
            Set(ByVal value As PermissionType)
                Me.permissionTypeField = value
                Me.RaisePropertyChanged("permissionType")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property permissionTypeSpecified() As Boolean
            Get
                Return Me.permissionTypeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.permissionTypeFieldSpecified = value
                Me.RaisePropertyChanged("permissionTypeSpecified")
            End Set
        End Property

        ''' <summary>
        ''' isUseCompoundPermissions has no Specified flag and is always written, false by default.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property isUseCompoundPermissions() As Boolean
            Get
                Return Me.isUseCompoundPermissionsField
            End Get
            Set(ByVal value As Boolean)
                Me.isUseCompoundPermissionsField = value
                Me.RaisePropertyChanged("isUseCompoundPermissions")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Relationship query options that combine a nested PropertyProfile child element with
    ''' attribute options: three enum filters each paired with a Specified flag, two strings and one
    ''' integer.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
    Public Class RelationshipProfile
        Inherits Profile

        ''' <summary>
        ''' When propertyProfileField is Nothing, no PropertyProfile child element is written; when
        ''' it is set, the nested profile is serialized with its own attributes and elements inside
        ''' this one.
        ''' </summary>
        Private propertyProfileField As PropertyProfile

        Private resultDataModeField As ResultDataMode

        Private resultDataModeFieldSpecified As Boolean

        Private nameFilterField As RelationshipNameFilter

        Private nameFilterFieldSpecified As Boolean

        ''' <summary>
        ''' relationName and targetRole are strings and are omitted whenever they are Nothing;
        ''' nothing here ties them to the state of nameFilter or targetRoleFilter.
        ''' </summary>
        Private relationNameField As String

        Private targetRoleFilterField As TargetRoleFilter

        Private targetRoleFilterFieldSpecified As Boolean

        Private targetRoleField As String

        Private depthFilterField As DepthFilter

        Private depthFilterFieldSpecified As Boolean

        ''' <summary>
        ''' depth is a plain Integer with no Specified flag, so it is always written, as 0 if never
        ''' assigned. For example, with depthFilterSpecified False and depth set to 3, the XML
        ''' carries depth="3" but no depthFilter attribute.
        ''' </summary>
        Private depthField As Integer

        ''' <summary>
        ''' Once any element member of a class uses Order, XmlSerializer requires every element
        ''' member of that class to give one, so a new child element added here needs an Order as
        ''' well. Attribute members are unaffected.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)> _
        Public Property PropertyProfile() As PropertyProfile
            Get
                Return Me.propertyProfileField
            End Get
            Set(ByVal value As PropertyProfile)
                Me.propertyProfileField = value
                Me.RaisePropertyChanged("PropertyProfile")
            End Set
        End Property

        ''' <summary>
        ''' resultDataMode follows the enum-with-flag rule: it is written only while
        ''' resultDataModeSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property resultDataMode() As ResultDataMode
            Get
                Return Me.resultDataModeField
            End Get
            Set(ByVal value As ResultDataMode)
                Me.resultDataModeField = value
                Me.RaisePropertyChanged("resultDataMode")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property resultDataModeSpecified() As Boolean
            Get
                Return Me.resultDataModeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.resultDataModeFieldSpecified = value
                Me.RaisePropertyChanged("resultDataModeSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property nameFilter() As RelationshipNameFilter
            Get
                Return Me.nameFilterField
            End Get
            Set(ByVal value As RelationshipNameFilter)
                Me.nameFilterField = value
                Me.RaisePropertyChanged("nameFilter")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property nameFilterSpecified() As Boolean
            Get
                Return Me.nameFilterFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.nameFilterFieldSpecified = value
                Me.RaisePropertyChanged("nameFilterSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property relationName() As String
            Get
                Return Me.relationNameField
            End Get
            Set(ByVal value As String)
                Me.relationNameField = value
                Me.RaisePropertyChanged("relationName")
            End Set
        End Property

        ''' <summary>
        ''' targetRoleFilter is written only when targetRoleFilterSpecified is True; the targetRole
        ''' string beside it is written whenever it is not Nothing, whatever the filter flag says.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property targetRoleFilter() As TargetRoleFilter
            Get
                Return Me.targetRoleFilterField
            End Get
            Set(ByVal value As TargetRoleFilter)
                Me.targetRoleFilterField = value
                Me.RaisePropertyChanged("targetRoleFilter")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property targetRoleFilterSpecified() As Boolean
            Get
                Return Me.targetRoleFilterFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.targetRoleFilterFieldSpecified = value
                Me.RaisePropertyChanged("targetRoleFilterSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property targetRole() As String
            Get
                Return Me.targetRoleField
            End Get
            Set(ByVal value As String)
                Me.targetRoleField = value
                Me.RaisePropertyChanged("targetRole")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property depthFilter() As DepthFilter
            Get
                Return Me.depthFilterField
            End Get
            Set(ByVal value As DepthFilter)
                Me.depthFilterField = value
                Me.RaisePropertyChanged("depthFilter")
            End Set
        End Property

        ''' <summary>
        ''' Reading XML that has a depthFilter attribute sets this flag to True, so a round trip
        ''' keeps the filter; XML without the attribute leaves it False.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property depthFilterSpecified() As Boolean
            Get
                Return Me.depthFilterFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.depthFilterFieldSpecified = value
                Me.RaisePropertyChanged("depthFilterSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property depth() As Integer
            Get
                Return Me.depthField
            End Get
            Set(ByVal value As Integer)
                Me.depthField = value
                Me.RaisePropertyChanged("depth")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Property selection options: two string arrays written as repeated child elements, an enum
    ''' mode with its Specified flag, and one Boolean attribute.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
    Public Class PropertyProfile
        Inherits Profile

        ''' <summary>
        ''' Arrays default to Nothing, and a Nothing array produces no elements at all.
        ''' </summary>
        Private includePropertiesField() As String

        Private excludePropertiesField() As String

        Private filterModeField As PropertyFilterMode

        Private filterModeFieldSpecified As Boolean

        Private isProcessIncludedUnknownField As Boolean

        ''' <summary>
        ''' With XmlElementAttribute on an array and no array-item attributes, each entry becomes
        ''' its own IncludeProperties element and there is no wrapper element. For example,
        ''' IncludeProperties of {"a","b"} with ExcludeProperties of {"c"} yields three sibling
        ''' elements, and Order 0 before 1 places both IncludeProperties elements ahead of the
        ''' ExcludeProperties one.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("IncludeProperties", Order:=0)> _
        Public Property IncludeProperties() As String()
            Get
                Return Me.includePropertiesField
            End Get
            Set(ByVal value() As String)
                ' The setter keeps the caller's array reference, so later changes to individual
                ' entries reach the serialized output but raise no notification; only assigning a
                ' new array does.
                Me.includePropertiesField = value
                Me.RaisePropertyChanged("IncludeProperties")
            End Set
        End Property

        ''' <summary>
        ''' On deserialization XmlSerializer gathers every ExcludeProperties element into a new
        ''' array, in the order they appear in the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ExcludeProperties", Order:=1)> _
        Public Property ExcludeProperties() As String()
            Get
                Return Me.excludePropertiesField
            End Get
            Set(ByVal value() As String)
                Me.excludePropertiesField = value
                Me.RaisePropertyChanged("ExcludeProperties")
            End Set
        End Property

        ''' <summary>
        ''' filterMode is written only when filterModeSpecified is True; an unset mode leaves the
        ''' attribute out rather than writing the enum's zero value.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property filterMode() As PropertyFilterMode
            Get
                Return Me.filterModeField
            End Get
            Set(ByVal value As PropertyFilterMode)
                Me.filterModeField = value
                Me.RaisePropertyChanged("filterMode")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property filterModeSpecified() As Boolean
            Get
                Return Me.filterModeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.filterModeFieldSpecified = value
                Me.RaisePropertyChanged("filterModeSpecified")
            End Set
        End Property

        ''' <summary>
        ''' isProcessIncludedUnknown is always written, false by default, whatever the array
        ''' contents or filter mode are.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property isProcessIncludedUnknown() As Boolean
            Get
                Return Me.isProcessIncludedUnknownField
            End Get
            Set(ByVal value As Boolean)
                Me.isProcessIncludedUnknownField = value
                Me.RaisePropertyChanged("isProcessIncludedUnknown")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Clustering options that hold nothing but a list of strategies, each written as a
    ''' ClusteringStrategies child element.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
    Public Class ClusteringProfile
        Inherits Profile

        Private clusteringStrategiesField() As ClusteringStrategy

        ''' <summary>
        ''' An array of three strategies becomes three consecutive ClusteringStrategies elements
        ''' with no wrapper; a Nothing array writes none, and reading XML with no such elements
        ''' leaves the property as Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("ClusteringStrategies", Order:=0)> _
        Public Property ClusteringStrategies() As ClusteringStrategy()
            Get
                Return Me.clusteringStrategiesField
            End Get
            Set(ByVal value() As ClusteringStrategy)
                Me.clusteringStrategiesField = value
                Me.RaisePropertyChanged("ClusteringStrategies")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A clustering strategy in the query namespace. It takes its change event from
    ''' GroupingStrategy below rather than from Profile, so its setters call GroupingStrategy's
    ''' RaisePropertyChanged.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://query.core.datamodel.fs.documentum.emc.com/")> _
    Public Class ClusteringStrategy
        Inherits GroupingStrategy

        ''' <summary>
        ''' Each attribute name becomes its own attributes element; Order 0 places them all before
        ''' the tokenizers element, which has Order 1.
        ''' </summary>
        Private attributesField() As String

        ''' <summary>
        ''' tokenizers is a reference-typed child element, omitted when Nothing and written after
        ''' every attributes element when set.
        ''' </summary>
        Private tokenizersField As PropertySet

        Private clusteringRangeField As ClusteringRange

        Private clusteringRangeFieldSpecified As Boolean

        ''' <summary>
        ''' clusteringThreshold is an Integer with no Specified flag and is always written, as 0 if
        ''' never assigned.
        ''' </summary>
        Private clusteringThresholdField As Integer

        Private strategyNameField As String

        Private returnIdentitySetField As Boolean

        <System.Xml.Serialization.XmlElementAttribute("attributes", Order:=0)> _
        Public Property attributes() As String()
            Get
                Return Me.attributesField
            End Get
            Set(ByVal value() As String)
                Me.attributesField = value
                Me.RaisePropertyChanged("attributes")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)> _
        Public Property tokenizers() As PropertySet
            Get
                Return Me.tokenizersField
            End Get
            Set(ByVal value As PropertySet)
                Me.tokenizersField = value
                Me.RaisePropertyChanged("tokenizers")
            End Set
        End Property

        ''' <summary>
        ''' clusteringRange is written only when clusteringRangeSpecified is True, following the
        ''' same enum-with-flag rule used throughout this namespace.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property clusteringRange() As ClusteringRange
            Get
                Return Me.clusteringRangeField
            End Get
            Set(ByVal value As ClusteringRange)
                Me.clusteringRangeField = value
                Me.RaisePropertyChanged("clusteringRange")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property clusteringRangeSpecified() As Boolean
            Get
                Return Me.clusteringRangeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.clusteringRangeFieldSpecified = value
                Me.RaisePropertyChanged("clusteringRangeSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property clusteringThreshold() As Integer
            Get
                Return Me.clusteringThresholdField
            End Get
            Set(ByVal value As Integer)
                Me.clusteringThresholdField = value
                Me.RaisePropertyChanged("clusteringThreshold")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property strategyName() As String
            Get
                Return Me.strategyNameField
            End Get
            Set(ByVal value As String)
                Me.strategyNameField = value
                Me.RaisePropertyChanged("strategyName")
            End Set
        End Property

        ''' <summary>
        ''' returnIdentitySet is a plain Boolean attribute, always present in the output and false
        ''' by default.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property returnIdentitySet() As Boolean
            Get
                Return Me.returnIdentitySetField
            End Get
            Set(ByVal value As Boolean)
                Me.returnIdentitySetField = value
                Me.RaisePropertyChanged("returnIdentitySet")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Abstract base for grouping strategies. XmlInclude registers ClusteringStrategy so that a
    ''' member typed as GroupingStrategy can hold a ClusteringStrategy and still be serialized, with
    ''' an xsi:type attribute naming the derived type. Any further subclass would need its own
    ''' XmlInclude here for that to work.
    ''' </summary>
    <Serializable()>
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(ClusteringStrategy)), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://query.core.datamodel.fs.documentum.emc.com/")> _
    Public MustInherit Class GroupingStrategy
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' The single notification event for GroupingStrategy and its subclasses; handlers receive
        ''' the instance that changed as sender.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected so that only subclasses raise it; every ClusteringStrategy setter funnels
        ''' through here with its own property name.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' When no handler is attached, VB's RaiseEvent does nothing, so setters work on
            ' objects nobody observes. A new PropertyChangedEventArgs is created on every call.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Content retrieval options: five enum attributes, each gated by its own Specified flag, four
    ''' string attributes and one integer page number.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")>
    Public Class ContentProfile
        Inherits Profile

        ''' <summary>
        ''' formatFilter and format are separate members; format is written whenever it is not
        ''' Nothing, even while formatFilterSpecified is False and the filter attribute is left out.
        ''' </summary>
        Private formatFilterField As FormatFilter

        Private formatFilterFieldSpecified As Boolean

        Private formatField As String

        Private pageFilterField As PageFilter

        Private pageFilterFieldSpecified As Boolean

        ''' <summary>
        ''' pageNumber has no Specified flag and is always written, so an unset profile still sends
        ''' pageNumber="0".
        ''' </summary>
        Private pageNumberField As Integer

        Private pageModifierFilterField As PageModifierFilter

        Private pageModifierFilterFieldSpecified As Boolean

        Private pageModifierField As String

        Private renditionTypeFilterField As RenditionTypeFilter

        Private renditionTypeFilterFieldSpecified As Boolean

        ''' <summary>
        ''' renditionOption is an enum written only when renditionOptionSpecified is True,
        ''' independently of renditionTypeFilter and its own flag.
        ''' </summary>
        Private renditionOptionField As RenditionOption

        Private renditionOptionFieldSpecified As Boolean

        ''' <summary>
        ''' contentReturnType and postTransferAction are free-form strings: any value is written as
        ''' given, and Nothing means the attribute is omitted.
        ''' </summary>
        Private contentReturnTypeField As String

        Private postTransferActionField As String

        ''' <summary>
        ''' urlReturnPolicy follows the same enum-with-flag rule: assigning a policy without setting
        ''' urlReturnPolicySpecified leaves it out of the XML.
        ''' </summary>
        Private urlReturnPolicyField As UrlReturnPolicy

        Private urlReturnPolicyFieldSpecified As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property formatFilter() As FormatFilter
            Get
                Return Me.formatFilterField
            End Get
            Set(ByVal value As FormatFilter)
                Me.formatFilterField = value
                Me.RaisePropertyChanged("formatFilter")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property formatFilterSpecified() As Boolean
            Get
                Return Me.formatFilterFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.formatFilterFieldSpecified = value
                Me.RaisePropertyChanged("formatFilterSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property format() As String
            Get
                Return Me.formatField
            End Get
            Set(ByVal value As String)
                Me.formatField = value
                Me.RaisePropertyChanged("format")
            End Set
        End Property

        ''' <summary>
        ''' Setting pageFilter does not set pageFilterSpecified; both must be True-and-set before
        ''' the attribute appears. pageNumber beside it is written either way.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property pageFilter() As PageFilter
            Get
                Return Me.pageFilterField
            End Get
            Set(ByVal value As PageFilter)
                Me.pageFilterField = value
                Me.RaisePropertyChanged("pageFilter")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property pageFilterSpecified() As Boolean
            Get
                Return Me.pageFilterFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.pageFilterFieldSpecified = value
                Me.RaisePropertyChanged("pageFilterSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property pageNumber() As Integer
            Get
                Return Me.pageNumberField
            End Get
            Set(ByVal value As Integer)
                Me.pageNumberField = value
                Me.RaisePropertyChanged("pageNumber")
            End Set
        End Property

        ''' <summary>
        ''' pageModifierFilter is written only when pageModifierFilterSpecified is True; the
        ''' pageModifier string is written whenever it is not Nothing.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property pageModifierFilter() As PageModifierFilter
            Get
                Return Me.pageModifierFilterField
            End Get
            Set(ByVal value As PageModifierFilter)
                Me.pageModifierFilterField = value
                Me.RaisePropertyChanged("pageModifierFilter")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property pageModifierFilterSpecified() As Boolean
            Get
                Return Me.pageModifierFilterFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.pageModifierFilterFieldSpecified = value
                Me.RaisePropertyChanged("pageModifierFilterSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property pageModifier() As String
            Get
                Return Me.pageModifierField
            End Get
            Set(ByVal value As String)
                Me.pageModifierField = value
                Me.RaisePropertyChanged("pageModifier")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property renditionTypeFilter() As RenditionTypeFilter
            Get
                Return Me.renditionTypeFilterField
            End Get
            Set(ByVal value As RenditionTypeFilter)
                Me.renditionTypeFilterField = value
                Me.RaisePropertyChanged("renditionTypeFilter")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property renditionTypeFilterSpecified() As Boolean
            Get
                Return Me.renditionTypeFilterFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.renditionTypeFilterFieldSpecified = value
                Me.RaisePropertyChanged("renditionTypeFilterSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property renditionOption() As RenditionOption
            Get
                Return Me.renditionOptionField
            End Get
            Set(ByVal value As RenditionOption)
                Me.renditionOptionField = value
                Me.RaisePropertyChanged("renditionOption")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property renditionOptionSpecified() As Boolean
            Get
                Return Me.renditionOptionFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.renditionOptionFieldSpecified = value
                Me.RaisePropertyChanged("renditionOptionSpecified")
            End Set
        End Property

        ''' <summary>
        ''' contentReturnType is stored exactly as given; nothing in this class checks it against
        ''' formatFilter or the rendition settings.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property contentReturnType() As String
            Get
                Return Me.contentReturnTypeField
            End Get
            Set(ByVal value As String)
                Me.contentReturnTypeField = value
                Me.RaisePropertyChanged("contentReturnType")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property postTransferAction() As String
            Get
                Return Me.postTransferActionField
            End Get
            Set(ByVal value As String)
                Me.postTransferActionField = value
                Me.RaisePropertyChanged("postTransferAction")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property urlReturnPolicy() As UrlReturnPolicy
            Get
                Return Me.urlReturnPolicyField
            End Get
            Set(ByVal value As UrlReturnPolicy)
                Me.urlReturnPolicyField = value
                Me.RaisePropertyChanged("urlReturnPolicy")
            End Set
        End Property

        ''' <summary>
        ''' XmlSerializer reads this flag before writing urlReturnPolicy and sets it to True after
        ''' reading that attribute, so a round trip keeps it.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property urlReturnPolicySpecified() As Boolean
            Get
                Return Me.urlReturnPolicyFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.urlReturnPolicyFieldSpecified = value
                Me.RaisePropertyChanged("urlReturnPolicySpecified")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Content transfer options: one nested ActivityInfo child element, two enum attributes with
    ''' Specified flags, three Boolean attributes that are always written and three string
    ''' attributes.
    ''' </summary>
    <Serializable()>
    <System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
    Public Class ContentTransferProfile
        Inherits Profile

        ''' <summary>
        ''' When activityInfoField is Nothing, no ActivityInfo element is written; it is the only
        ''' element member here, and its Order 0 satisfies the rule that all elements carry an Order
        ''' once one does.
        ''' </summary>
        Private activityInfoField As ActivityInfo

        ''' <summary>
        ''' transferMode is an enum written only when transferModeSpecified is True; a new instance
        ''' therefore sends no transferMode attribute.
        ''' </summary>
        Private transferModeField As ContentTransferMode

        Private transferModeFieldSpecified As Boolean

        Private geolocationField As String

        ''' <summary>
        ''' The three Boolean options here, allowCachedContentTransfer, allowAsyncContentTransfer
        ''' and isProcessOLELinks, have no Specified flags and are always written as true or false.
        ''' </summary>
        Private allowCachedContentTransferField As Boolean

        Private allowAsyncContentTransferField As Boolean

        Private isProcessOLELinksField As Boolean

        Private xmlApplicationNameField As String

        Private contentRegistryOptionField As ContentRegistryOption

        Private contentRegistryOptionFieldSpecified As Boolean

        Private destinationDirectoryField As String

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)> _
        Public Property ActivityInfo() As ActivityInfo
            Get
                Return Me.activityInfoField
            End Get
            Set(ByVal value As ActivityInfo)
                Me.activityInfoField = value
                Me.RaisePropertyChanged("ActivityInfo")
            End Set
        End Property

        ''' <summary>
        ''' Assigning transferMode without also setting transferModeSpecified to True leaves the
        ''' attribute out of the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property transferMode() As ContentTransferMode
            Get
                Return Me.transferModeField
            End Get
            Set(ByVal value As ContentTransferMode)
                Me.transferModeField = value
                Me.RaisePropertyChanged("transferMode")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property transferModeSpecified() As Boolean
            Get
                Return Me.transferModeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.transferModeFieldSpecified = value
                Me.RaisePropertyChanged("transferModeSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property geolocation() As String
            Get
                Return Me.geolocationField
            End Get
            Set(ByVal value As String)
                Me.geolocationField = value
                Me.RaisePropertyChanged("geolocation")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property allowCachedContentTransfer() As Boolean
            Get
                Return Me.allowCachedContentTransferField
            End Get
            Set(ByVal value As Boolean)
                Me.allowCachedContentTransferField = value
                Me.RaisePropertyChanged("allowCachedContentTransfer")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property allowAsyncContentTransfer() As Boolean
            Get
                Return Me.allowAsyncContentTransferField
            End Get
            Set(ByVal value As Boolean)
                Me.allowAsyncContentTransferField = value
                Me.RaisePropertyChanged("allowAsyncContentTransfer")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property isProcessOLELinks() As Boolean
            Get
                Return Me.isProcessOLELinksField
            End Get
            Set(ByVal value As Boolean)
                Me.isProcessOLELinksField = value
                Me.RaisePropertyChanged("isProcessOLELinks")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property xmlApplicationName() As String
            Get
                Return Me.xmlApplicationNameField
            End Get
            Set(ByVal value As String)
                Me.xmlApplicationNameField = value
                Me.RaisePropertyChanged("xmlApplicationName")
            End Set
        End Property

        ''' <summary>
        ''' contentRegistryOption is written only when contentRegistryOptionSpecified is True, and
        ''' setting one of the pair does not change the other.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property contentRegistryOption() As ContentRegistryOption
            Get
                Return Me.contentRegistryOptionField
            End Get
            Set(ByVal value As ContentRegistryOption)
                Me.contentRegistryOptionField = value
                Me.RaisePropertyChanged("contentRegistryOption")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property contentRegistryOptionSpecified() As Boolean
            Get
                Return Me.contentRegistryOptionFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.contentRegistryOptionFieldSpecified = value
                Me.RaisePropertyChanged("contentRegistryOptionSpecified")
            End Set
        End Property

        ''' <summary>
        ''' destinationDirectory is a plain string attribute, omitted while Nothing; the setter
        ''' stores whatever path text it is given without checking it.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property destinationDirectory() As String
            Get
                Return Me.destinationDirectoryField
            End Get
            Set(ByVal value As String)
                Me.destinationDirectoryField = value
                Me.RaisePropertyChanged("destinationDirectory")
            End Set
        End Property
    End Class

End Namespace
