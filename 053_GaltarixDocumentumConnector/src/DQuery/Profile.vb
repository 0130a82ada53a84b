' Holds option sets that XmlSerializer maps to XML in the profiles namespace; each class derives
' from Profile and adds its own fields. Every setter stores the new value first and then calls the
' inherited RaisePropertyChanged with the property's own name, so listeners always read the
' updated value. Plain options become XML attributes. Nested objects and arrays become child
' elements in the sequence fixed by Order. Attributes of the other declared types, such as
' versionStrategy or filterMode, each have a companion ...Specified flag that decides whether the
' attribute is written at all. RelationshipProfile nests a PropertyProfile, and ClusteringProfile
' carries ClusteringStrategy objects, so one serialized profile can contain others.
Imports System.ServiceModel

Namespace DQuery
#Region "Profiles"
    ''' <summary>
    ''' Adds two URL template strings, written as child elements in the order ImageUrlTemplate then
    ''' AnchorUrlTemplate, and one Boolean written as the transferContent attribute.
    ''' DebuggerStepThrough makes the debugger step over these accessors instead of into them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),
     Serializable(),
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Diagnostics.DebuggerStepThroughAttribute()>
    Public Class RichTextProfile
        Inherits Profile

        ''' <summary>
        ''' Backing store for ImageUrlTemplate; it stays Nothing until set, and while it is Nothing
        ''' XmlSerializer leaves the element out of the XML.
        ''' </summary>
        Private imageUrlTemplateField As String

        Private anchorUrlTemplateField As String

        Private transferContentField As Boolean

        ''' <summary>
        ''' Order fixes the child-element sequence. Once one element in a class uses Order,
        ''' XmlSerializer requires every element in that class to use it, so any element added here
        ''' needs an Order of its own, 2 or later.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>
        Public Property ImageUrlTemplate() As String
            Get
                Return Me.imageUrlTemplateField
            End Get
            Set(ByVal value As String)
                Me.imageUrlTemplateField = value
                ' Raised only after the field is written, so a handler that reads ImageUrlTemplate
                ' sees the new value. The string must match the property name exactly, or
                ' listeners that filter by name miss the change.
                Me.RaisePropertyChanged("ImageUrlTemplate")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>
        Public Property AnchorUrlTemplate() As String
            Get
                Return Me.anchorUrlTemplateField
            End Get
            Set(ByVal value As String)
                Me.anchorUrlTemplateField = value
                ' The name passed here is the capitalised property name, not the field name,
                ' matching the convention used by every setter in this class.
                Me.RaisePropertyChanged("AnchorUrlTemplate")
            End Set
        End Property

        ''' <summary>
        ''' A Boolean attribute with no Specified companion, so XmlSerializer writes it on every
        ''' serialization, as false when it was never set.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>
        Public Property transferContent() As Boolean
            Get
                Return Me.transferContentField
            End Get
            Set(ByVal value As Boolean)
                Me.transferContentField = value
                Me.RaisePropertyChanged("transferContent")
            End Set
        End Property
    End Class

    '''<summary>
    '''MoveProfile extends the Profile class with properties that are
    '''Move call specific.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     Serializable(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class MoveProfile
        Inherits Profile

        ''' <summary>
        ''' Defaults to False. As a plain Boolean attribute it is emitted every time, so the
        ''' receiver always gets an explicit value rather than a missing attribute.
        ''' </summary>
        Private isNonCurrentObjectAllowedField As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property isNonCurrentObjectAllowed() As Boolean
            Get
                Return Me.isNonCurrentObjectAllowedField
            End Get
            Set(ByVal value As Boolean)
                Me.isNonCurrentObjectAllowedField = value
                Me.RaisePropertyChanged("isNonCurrentObjectAllowed")
            End Set
        End Property
    End Class

    '''<summary>
    '''CopyProfile extends the Profile class with properties that are
    '''Copy call specific.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     Serializable(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class CopyProfile
        Inherits Profile

        ''' <summary>
        ''' Six independent Boolean flags follow. Each is written as its own attribute on every
        ''' serialization and defaults to false. No setter checks or changes another flag, so this
        ''' class places no limit on which combinations can be sent.
        ''' </summary>
        Private nonCurrentObjectAllowedField As Boolean

        Private deepCopyFoldersField As Boolean

        Private copyOnlyVDMRootField As Boolean

        Private leaveAssembliesField As Boolean

        Private leaveRelationshipsField As Boolean

        Private copyChildrenAsReferencesField As Boolean

        ''' <summary>
        ''' The XML attribute name comes from the property name, so renaming this property changes
        ''' the name on the wire. MoveProfile spells its similar flag isNonCurrentObjectAllowed, and
        ''' the two names do not map onto each other.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property nonCurrentObjectAllowed() As Boolean
            Get
                Return Me.nonCurrentObjectAllowedField
            End Get
            Set(ByVal value As Boolean)
                Me.nonCurrentObjectAllowedField = value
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

        ''' <summary>
        ''' Like its neighbours, this flag reads back False after deserialization when the
        ''' leaveAssemblies attribute is absent from the XML.
        ''' </summary>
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
                Me.copyChildrenAsReferencesField = value
                Me.RaisePropertyChanged("copyChildrenAsReferences")
            End Set
        End Property
    End Class

    '''<summary>
    '''CheckoutProfile extends the Profile class with properties that are
    '''Checkout call specific.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     Serializable(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class CheckoutProfile
        Inherits Profile

        ''' <summary>
        ''' The only option this class adds. It is written as the checkoutOnlyVDMRoot attribute and
        ''' reads back False when that attribute is absent.
        ''' </summary>
        Private checkoutOnlyVDMRootField As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property checkoutOnlyVDMRoot() As Boolean
            Get
                Return Me.checkoutOnlyVDMRootField
            End Get
            Set(ByVal value As Boolean)
                Me.checkoutOnlyVDMRootField = value
                Me.RaisePropertyChanged("checkoutOnlyVDMRoot")
            End Set
        End Property
    End Class

    '''<summary>
    '''CheckinProfile extends the Profile class with properties that are
    '''Checkin call specific.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     Serializable(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class CheckinProfile
        Inherits Profile

        ''' <summary>
        ''' Three Boolean flags, each written as an attribute every time, so a newly constructed
        ''' CheckinProfile serializes all three as false.
        ''' </summary>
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
                ' Storing True here changes only this flag; deleteLocalFileHint and
                ' checkinOnlyVDMRoot keep whatever they held before.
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

    '''<summary>
    '''DeleteProfile extends the Profile class with properties that are
    '''Delete call specific.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     Serializable(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class DeleteProfile
        Inherits Profile

        ''' <summary>
        ''' Five Boolean flags that are always written as attributes, plus versionStrategy, which is
        ''' written only when versionStrategySpecified is True.
        ''' </summary>
        Private isDeepDeleteFoldersField As Boolean

        Private isDeepDeleteVdmInFoldersField As Boolean

        Private isPopulateWithReferencesField As Boolean

        Private isDeepDeleteChildrenInFoldersField As Boolean

        Private isDeleteVdmField As Boolean

        ''' <summary>
        ''' Holds the chosen strategy. Its value is skipped during serialization for as long as
        ''' versionStrategyFieldSpecified is False, even when it has been assigned.
        ''' </summary>
        Private versionStrategyField As DeleteVersionStrategy

        ''' <summary>
        ''' Companion flag that XmlSerializer reads through the versionStrategySpecified property.
        ''' False, the default, omits the versionStrategy attribute. On deserialization the
        ''' serializer sets it True when that attribute is present.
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

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property versionStrategy() As DeleteVersionStrategy
            Get
                Return Me.versionStrategyField
            End Get
            Set(ByVal value As DeleteVersionStrategy)
                ' Assigning a strategy does not set versionStrategySpecified. Callers must set
                ' both, for example versionStrategy first and then versionStrategySpecified =
                ' True; otherwise the value stays in memory and is dropped from the XML.
                Me.versionStrategyField = value
                Me.RaisePropertyChanged("versionStrategy")
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps this flag off the wire. XmlSerializer links it to versionStrategy only
        ''' through the &lt;member&gt;Specified naming pattern, so renaming either property breaks
        ''' the link.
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
    ''' Schema-query options: four include flags always written as attributes, propertyFilter
    ''' written only when propertyFilterSpecified is True, and scope written only when it is not
    ''' Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     Serializable(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class SchemaProfile
        Inherits Profile

        Private includeTypesField As Boolean

        Private includePropertiesField As Boolean

        Private propertyFilterField As PropertyInfoFilter

        Private propertyFilterFieldSpecified As Boolean

        Private includeValuesField As Boolean

        Private includeRelationshipsField As Boolean

        ''' <summary>
        ''' String attribute with no Specified flag; a Nothing value leaves the scope attribute out
        ''' of the XML entirely.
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

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property propertyFilter() As PropertyInfoFilter
            Get
                Return Me.propertyFilterField
            End Get
            Set(ByVal value As PropertyInfoFilter)
                Me.propertyFilterField = value
                ' As with every ...Specified pair in this file, setting propertyFilter alone
                ' leaves propertyFilterSpecified False, so the value is kept but not sent.
                Me.RaisePropertyChanged("propertyFilter")
            End Set
        End Property

        ''' <summary>
        ''' Hidden from XML by XmlIgnore. XmlSerializer finds it through its name and uses it to
        ''' decide whether propertyFilter is emitted, and sets it True when propertyFilter is read
        ''' back.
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
    ''' Two attributes, each with its own Specified flag, plus isUseCompoundPermissions, which is
    ''' always written. The two pairs are independent, so the XML may carry either attribute, both
    ''' or neither.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     Serializable(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class PermissionProfile
        Inherits Profile

        Private permissionTypeFilterField As PermissionTypeFilter

        ''' <summary>
        ''' Must be set True together with permissionTypeFilter for that attribute to be emitted;
        ''' the serializer reads it through permissionTypeFilterSpecified.
        ''' </summary>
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

        ''' <summary>
        ''' Controls permissionType only and has no effect on whether permissionTypeFilter is
        ''' written.
        ''' </summary>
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
    ''' Nested PropertyProfile element, four attributes gated by Specified flags, two string
    ''' attributes omitted when Nothing, and an Integer depth that is always written. Example: a new
    ''' instance with only relationName set to "r" writes relationName="r" and depth="0" from this
    ''' class. It omits PropertyProfile, resultDataMode, nameFilter, targetRoleFilter, targetRole
    ''' and depthFilter.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     Serializable(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class RelationshipProfile
        Inherits Profile

        ''' <summary>
        ''' Written as a PropertyProfile child element at Order 0. Nothing omits the element; a set
        ''' value carries its own include/exclude lists and attributes inside it.
        ''' </summary>
        Private propertyProfileField As PropertyProfile

        Private resultDataModeField As ResultDataMode

        Private resultDataModeFieldSpecified As Boolean

        Private nameFilterField As RelationshipNameFilter

        Private nameFilterFieldSpecified As Boolean

        Private relationNameField As String

        Private targetRoleFilterField As TargetRoleFilter

        Private targetRoleFilterFieldSpecified As Boolean

        Private targetRoleField As String

        Private depthFilterField As DepthFilter

        Private depthFilterFieldSpecified As Boolean

        ''' <summary>
        ''' Plain Integer with no Specified flag, so depth is serialized even when depthFilter is
        ''' not, and an unset instance sends depth="0".
        ''' </summary>
        Private depthField As Integer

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
                ' Gated by nameFilterSpecified, while relationName beside it is written whenever
                ' it is not Nothing; the two are stored and serialized independently.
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
                ' Setting depthFilter touches neither depthFilterSpecified nor depth; all three
                ' are stored and serialized independently.
                Me.RaisePropertyChanged("depthFilter")
            End Set
        End Property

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

    '''<summary>
    '''PropertyProfile extends the Profile class with the property include/exclude
    '''lists.
    '''</summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     Serializable(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class PropertyProfile
        Inherits Profile

        ''' <summary>
        ''' Each array item is written as its own IncludeProperties child element with no wrapper.
        ''' For example, {"a","b"} gives two IncludeProperties elements, while Nothing or an empty
        ''' array writes none.
        ''' </summary>
        Private includePropertiesField() As String

        Private excludePropertiesField() As String

        Private filterModeField As PropertyFilterMode

        ''' <summary>
        ''' Gates the filterMode attribute the same way as the other Specified flags.
        ''' isProcessIncludedUnknown has no such flag and is always written.
        ''' </summary>
        Private filterModeFieldSpecified As Boolean

        Private isProcessIncludedUnknownField As Boolean

        ''' <summary>
        ''' The explicit element name keeps the XML name fixed even if the property is renamed.
        ''' Order 0 puts every IncludeProperties element before any ExcludeProperties element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("IncludeProperties", Order:=0)> _
        Public Property IncludeProperties() As String()
            Get
                Return Me.includePropertiesField
            End Get
            Set(ByVal value() As String)
                ' The array reference is stored as given. Changing its items afterwards alters
                ' what is serialized but raises no PropertyChanged; only assigning a new array
                ' does.
                Me.includePropertiesField = value
                Me.RaisePropertyChanged("IncludeProperties")
            End Set
        End Property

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
    ''' Carries only a list of ClusteringStrategy objects from the query namespace, each written as
    ''' a ClusteringStrategies child element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     Serializable(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class ClusteringProfile
        Inherits Profile

        ''' <summary>
        ''' Nothing or an empty array writes no elements. On deserialization XmlSerializer builds
        ''' the array from the repeated elements in document order.
        ''' </summary>
        Private clusteringStrategiesField() As ClusteringStrategy

        <System.Xml.Serialization.XmlElementAttribute("ClusteringStrategies", Order:=0)> _
        Public Property ClusteringStrategies() As ClusteringStrategy()
            Get
                Return Me.clusteringStrategiesField
            End Get
            Set(ByVal value() As ClusteringStrategy)
                Me.clusteringStrategiesField = value
                ' Raised only when a new array is assigned, not when items inside the current
                ' array are replaced.
                Me.RaisePropertyChanged("ClusteringStrategies")
            End Set
        End Property
    End Class

#End Region

End Namespace
