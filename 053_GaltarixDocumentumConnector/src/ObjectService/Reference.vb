' Declares data classes that the .NET XmlSerializer reads and writes: a package that pairs an
' array of data objects with a repository name, an abstract grouping strategy with one clustering
' subclass, and an abstract profile base with many option-set subclasses. Serialization attributes
' on each public property decide what the XML looks like: whether the value is a child element or
' an attribute, the order of child elements, and the XML namespace of each type. Every setter
' stores its value and then raises PropertyChanged through a protected helper. That helper lives
' on the class that declares the event, so UI bindings see each change. Optional enum attributes
' come in pairs with a Boolean "Specified" property, and callers must set both for the value to
' appear in the output.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace ObjectService

    ''' <summary>
    ''' Container whose DataObjects become repeated child elements and whose repositoryName becomes
    ''' an attribute on the same start tag. DebuggerStepThrough makes the debugger step over these
    ''' trivial accessors. DesignerCategory("code") stops Visual Studio from opening the file in a
    ''' designer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DataPackage
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' The getter returns this same array reference, so replacing an element of the returned
        ''' array changes the package without raising PropertyChanged. Only assigning a whole array
        ''' through the setter raises the notification.
        ''' </summary>
        Private dataObjectsField() As DataObject

        ''' <summary>
        ''' A Nothing value here is left out of the output, so the repositoryName attribute simply
        ''' does not appear.
        ''' </summary>
        Private repositoryNameField As String

        ''' <summary>
        ''' Putting XmlElement on an array flattens it: each item is written as its own sibling
        ''' DataObjects element, with no wrapper element. For example, two items give two adjacent
        ''' DataObjects elements, and Nothing gives none. Order 0 places this element first among
        ''' the child elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("DataObjects", Order:=0)>  _
        Public Property DataObjects() As DataObject()
            Get
                Return Me.dataObjectsField
            End Get
            Set
                ' The value is stored before the event is raised, so a handler that reads the
                ' property back already sees the new value. Reversing these two lines would show
                ' handlers the stale value.
                Me.dataObjectsField = value
                ' The string passed here must match the property name exactly, because bindings
                ' match on it. Renaming the property means changing this literal as well. The
                ' setter has no equality check, so assigning the same array again still raises the
                ' event.
                Me.RaisePropertyChanged("DataObjects")
            End Set
        End Property

        ''' <summary>
        ''' XmlAttribute makes this a plain attribute on the element instead of a child element.
        ''' Attributes have no Order, because XML does not keep attribute order.
        ''' </summary>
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

        ''' <summary>
        ''' Visual Basic lets only the declaring class raise an event. That is why each hierarchy in
        ''' this namespace has its own protected RaisePropertyChanged instead of raising the event
        ''' directly from its setters.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Wraps the name in PropertyChangedEventArgs with this object as the sender. Visual
        ''' Basic's RaiseEvent does nothing when no handler is attached, so setters need no null
        ''' check on the event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Abstract type with no data of its own, used as the declared type where a strategy is
    ''' expected. XmlInclude tells the serializer about ClusteringStrategy, so it writes an xsi:type
    ''' marker for a subclass instance and rebuilds that subclass when reading. This type's XmlType
    ''' namespace differs from DataPackage's, so its elements are qualified differently.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ClusteringStrategy)),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://query.core.datamodel.fs.documentum.emc.com/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public MustInherit Class GroupingStrategy
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' This event is separate from DataPackage's, because this hierarchy shares no base class
        ''' with it other than Object.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected so that ClusteringStrategy's setters can raise the event declared here.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' The one concrete strategy. It holds two child elements (attributes, then tokenizers) and
    ''' five attributes, one of which is an optional enum gated by clusteringRangeSpecified.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ClusteringStrategy
        Inherits GroupingStrategy

        ''' <summary>
        ''' Written as flattened, repeated attributes elements. Order 0 puts all of them before
        ''' tokenizers. Nothing writes no element.
        ''' </summary>
        Private attributesField() As String

        ''' <summary>
        ''' Order 1 places this single element after every attributes element. Nothing omits it.
        ''' </summary>
        Private tokenizersField As PropertySet

        ''' <summary>
        ''' An enum is a value type and can never be Nothing, so on its own it could not express
        ''' "absent". The Specified field below gives it that.
        ''' </summary>
        Private clusteringRangeField As ClusteringRange

        ''' <summary>
        ''' When False, the serializer leaves the clusteringRange attribute out whatever
        ''' clusteringRange holds. For example, setting clusteringRange alone writes no attribute,
        ''' and it only appears once this flag is also True.
        ''' </summary>
        Private clusteringRangeFieldSpecified As Boolean

        ''' <summary>
        ''' An Integer with no Specified companion is always written. An untouched instance emits
        ''' clusteringThreshold="0".
        ''' </summary>
        Private clusteringThresholdField As Integer

        Private strategyNameField As String

        ''' <summary>
        ''' A Boolean is always written as well, as "false" when never set.
        ''' </summary>
        Private returnIdentitySetField As Boolean

        <System.Xml.Serialization.XmlElementAttribute("attributes", Order:=0)>  _
        Public Property attributes() As String()
            Get
                Return Me.attributesField
            End Get
            Set
                Me.attributesField = value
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

        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. The serializer finds it by the naming
        ''' convention "&lt;member&gt;Specified". When reading, the serializer sets it to True if
        ''' the clusteringRange attribute was present.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property clusteringRangeSpecified() As Boolean
            Get
                Return Me.clusteringRangeFieldSpecified
            End Get
            Set
                Me.clusteringRangeFieldSpecified = value
                ' This raises its own notification, separate from clusteringRange. Setting both
                ' properties therefore fires two PropertyChanged events.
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
        ''' A Nothing string omits the strategyName attribute, unlike the value-type attributes next
        ''' to it, which are always written.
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

    ''' <summary>
    ''' Abstract base for every option set. The XmlInclude list registers each derived type, so a
    ''' member declared as Profile can carry any of them with an xsi:type marker. A new subclass
    ''' must be added to this list. Otherwise the serializer throws InvalidOperationException ("type
    ''' was not expected") when it meets an instance behind a Profile-typed member.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SchemaProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CheckoutProfile)),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CreateProfile)),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ContentTransferProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PropertyProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ContentProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ClusteringProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RelationshipProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PermissionProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DeleteProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CheckinProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CopyProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MoveProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RichTextProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SearchProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(LifecycleExecutionProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(VdmUpdateProfile)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(VdmRetrieveProfile))>  _
    Public MustInherit Class Profile
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Declared once here and shared by all profile subclasses, which raise it only through the
        ''' helper below.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Each subclass setter ends with a call to this helper, passing its own property name.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' One child element list plus one Boolean attribute. All of its data sits under the profiles
    ''' namespace given by XmlType.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreateProfile
        Inherits Profile

        ''' <summary>
        ''' Flattened into repeated DocumentLabels elements, as with DataPackage.DataObjects. An
        ''' empty array and Nothing both write no elements.
        ''' </summary>
        Private documentLabelsField() As String

        ''' <summary>
        ''' Has no Specified companion, so documentCheckout="false" appears even when the caller
        ''' never set it.
        ''' </summary>
        Private documentCheckoutField As Boolean

        <System.Xml.Serialization.XmlElementAttribute("DocumentLabels", Order:=0)>  _
        Public Property DocumentLabels() As String()
            Get
                Return Me.documentLabelsField
            End Get
            Set
                Me.documentLabelsField = value
                Me.RaisePropertyChanged("DocumentLabels")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property documentCheckout() As Boolean
            Get
                Return Me.documentCheckoutField
            End Get
            Set
                Me.documentCheckoutField = value
                Me.RaisePropertyChanged("documentCheckout")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds only attributes: one Boolean, which is always written, and one string, which is
    ''' omitted when Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class VdmRetrieveProfile
        Inherits Profile

        Private shouldFollowAssemblyField As Boolean

        ''' <summary>
        ''' A string reference, so the binding attribute appears only when a value has been
        ''' assigned.
        ''' </summary>
        Private bindingField As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property shouldFollowAssembly() As Boolean
            Get
                Return Me.shouldFollowAssemblyField
            End Get
            Set
                Me.shouldFollowAssemblyField = value
                Me.RaisePropertyChanged("shouldFollowAssembly")
            End Set
        End Property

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
    End Class

    ''' <summary>
    ''' Combines a flattened Labels element list with two optional enum attributes. Each enum is
    ''' gated by its own Specified flag, and the two flags are set independently.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class VdmUpdateProfile
        Inherits Profile

        ''' <summary>
        ''' Repeated Labels child elements. Order 0 is the only ordered element here, so it needs no
        ''' sequencing with others.
        ''' </summary>
        Private labelsField() As String

        ''' <summary>
        ''' Example: setting versionStrategy while versionStrategySpecified stays False writes no
        ''' versionStrategy attribute. Only setting the flag to True emits it.
        ''' </summary>
        Private versionStrategyField As VersionStrategy

        Private versionStrategyFieldSpecified As Boolean

        ''' <summary>
        ''' Always written, as "false" by default.
        ''' </summary>
        Private retainLockField As Boolean

        ''' <summary>
        ''' Gated by updateMethodFieldSpecified in the same way as versionStrategy. Assigning an
        ''' enum value alone does not make the attribute appear.
        ''' </summary>
        Private updateMethodField As ListUpdateMethod

        Private updateMethodFieldSpecified As Boolean

        ''' <summary>
        ''' Always serialized, because Booleans here have no Specified pair.
        ''' </summary>
        Private convertToSimpleField As Boolean

        <System.Xml.Serialization.XmlElementAttribute("Labels", Order:=0)>  _
        Public Property Labels() As String()
            Get
                Return Me.labelsField
            End Get
            Set
                Me.labelsField = value
                Me.RaisePropertyChanged("Labels")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property versionStrategy() As VersionStrategy
            Get
                Return Me.versionStrategyField
            End Get
            Set
                Me.versionStrategyField = value
                Me.RaisePropertyChanged("versionStrategy")
            End Set
        End Property

        ''' <summary>
        ''' Ignored in the XML and tied to versionStrategy by name. Deserializing an element that
        ''' carries versionStrategy sets this flag to True.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property versionStrategySpecified() As Boolean
            Get
                Return Me.versionStrategyFieldSpecified
            End Get
            Set
                Me.versionStrategyFieldSpecified = value
                Me.RaisePropertyChanged("versionStrategySpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property retainLock() As Boolean
            Get
                Return Me.retainLockField
            End Get
            Set
                Me.retainLockField = value
                Me.RaisePropertyChanged("retainLock")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property updateMethod() As ListUpdateMethod
            Get
                Return Me.updateMethodField
            End Get
            Set
                Me.updateMethodField = value
                Me.RaisePropertyChanged("updateMethod")
            End Set
        End Property

        ''' <summary>
        ''' Tied to updateMethod by the "Specified" suffix. Its own PropertyChanged name is
        ''' "updateMethodSpecified", not "updateMethod".
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property updateMethodSpecified() As Boolean
            Get
                Return Me.updateMethodFieldSpecified
            End Get
            Set
                Me.updateMethodFieldSpecified = value
                Me.RaisePropertyChanged("updateMethodSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property convertToSimple() As Boolean
            Get
                Return Me.convertToSimpleField
            End Get
            Set
                Me.convertToSimpleField = value
                Me.RaisePropertyChanged("convertToSimple")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Three Boolean attributes with no Specified flags, so all three appear on every serialized
    ''' instance. A fresh object writes all of them as "false".
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class LifecycleExecutionProfile
        Inherits Profile

        Private testOnlyField As Boolean

        Private bypassEntryCriteriaField As Boolean

        Private resetToBaseField As Boolean

        ''' <summary>
        ''' Like the other Boolean attributes, this one cannot be left out of the output. To omit
        ''' it, the property would need a Specified companion.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property testOnly() As Boolean
            Get
                Return Me.testOnlyField
            End Get
            Set
                Me.testOnlyField = value
                Me.RaisePropertyChanged("testOnly")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property bypassEntryCriteria() As Boolean
            Get
                Return Me.bypassEntryCriteriaField
            End Get
            Set
                Me.bypassEntryCriteriaField = value
                Me.RaisePropertyChanged("bypassEntryCriteria")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property resetToBase() As Boolean
            Get
                Return Me.resetToBaseField
            End Get
            Set
                Me.resetToBaseField = value
                Me.RaisePropertyChanged("resetToBase")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A single Boolean attribute, so a serialized instance always carries isAsyncCall, with
    ''' "false" as the default.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class SearchProfile
        Inherits Profile

        Private isAsyncCallField As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isAsyncCall() As Boolean
            Get
                Return Me.isAsyncCallField
            End Get
            Set
                Me.isAsyncCallField = value
                Me.RaisePropertyChanged("isAsyncCall")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Two string child elements in fixed order, followed by one Boolean attribute. The elements
    ''' are written in Order sequence: ImageUrlTemplate first, then AnchorUrlTemplate.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class RichTextProfile
        Inherits Profile

        Private imageUrlTemplateField As String

        Private anchorUrlTemplateField As String

        Private transferContentField As Boolean

        ''' <summary>
        ''' A child element rather than an attribute. A Nothing value leaves the element out,
        ''' because the element is not marked nullable.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property ImageUrlTemplate() As String
            Get
                Return Me.imageUrlTemplateField
            End Get
            Set
                Me.imageUrlTemplateField = value
                Me.RaisePropertyChanged("ImageUrlTemplate")
            End Set
        End Property

        ''' <summary>
        ''' Order 1 keeps this element after ImageUrlTemplate. If only this one is set, it is
        ''' written alone.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property AnchorUrlTemplate() As String
            Get
                Return Me.anchorUrlTemplateField
            End Get
            Set
                Me.anchorUrlTemplateField = value
                Me.RaisePropertyChanged("AnchorUrlTemplate")
            End Set
        End Property

        ''' <summary>
        ''' Always written, "false" when unset.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property transferContent() As Boolean
            Get
                Return Me.transferContentField
            End Get
            Set
                Me.transferContentField = value
                Me.RaisePropertyChanged("transferContent")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One always-present Boolean attribute.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class MoveProfile
        Inherits Profile

        Private isNonCurrentObjectAllowedField As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isNonCurrentObjectAllowed() As Boolean
            Get
                Return Me.isNonCurrentObjectAllowedField
            End Get
            Set
                Me.isNonCurrentObjectAllowedField = value
                Me.RaisePropertyChanged("isNonCurrentObjectAllowed")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Six Boolean attributes, none gated. A default instance therefore serializes all six as
    ''' "false" instead of omitting them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class CopyProfile
        Inherits Profile

        Private nonCurrentObjectAllowedField As Boolean

        Private deepCopyFoldersField As Boolean

        Private copyOnlyVDMRootField As Boolean

        Private leaveAssembliesField As Boolean

        Private leaveRelationshipsField As Boolean

        Private copyChildrenAsReferencesField As Boolean

        ''' <summary>
        ''' The attribute name in the XML is the property name, because XmlAttribute is given no
        ''' explicit name.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property nonCurrentObjectAllowed() As Boolean
            Get
                Return Me.nonCurrentObjectAllowedField
            End Get
            Set
                Me.nonCurrentObjectAllowedField = value
                Me.RaisePropertyChanged("nonCurrentObjectAllowed")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property deepCopyFolders() As Boolean
            Get
                Return Me.deepCopyFoldersField
            End Get
            Set
                Me.deepCopyFoldersField = value
                Me.RaisePropertyChanged("deepCopyFolders")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property copyOnlyVDMRoot() As Boolean
            Get
                Return Me.copyOnlyVDMRootField
            End Get
            Set
                Me.copyOnlyVDMRootField = value
                Me.RaisePropertyChanged("copyOnlyVDMRoot")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property leaveAssemblies() As Boolean
            Get
                Return Me.leaveAssembliesField
            End Get
            Set
                Me.leaveAssembliesField = value
                Me.RaisePropertyChanged("leaveAssemblies")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property leaveRelationships() As Boolean
            Get
                Return Me.leaveRelationshipsField
            End Get
            Set
                Me.leaveRelationshipsField = value
                Me.RaisePropertyChanged("leaveRelationships")
            End Set
        End Property

        ''' <summary>
        ''' The last of the six flags. All six setters follow the same store-then-notify order.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property copyChildrenAsReferences() As Boolean
            Get
                Return Me.copyChildrenAsReferencesField
            End Get
            Set
                Me.copyChildrenAsReferencesField = value
                Me.RaisePropertyChanged("copyChildrenAsReferences")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A single Boolean attribute, always written.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class CheckoutProfile
        Inherits Profile

        Private checkoutOnlyVDMRootField As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property checkoutOnlyVDMRoot() As Boolean
            Get
                Return Me.checkoutOnlyVDMRootField
            End Get
            Set
                Me.checkoutOnlyVDMRootField = value
                Me.RaisePropertyChanged("checkoutOnlyVDMRoot")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Three Boolean attributes, each written on every serialization.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class CheckinProfile
        Inherits Profile

        ''' <summary>
        ''' Serialized as deleteLocalFileHint="true" or "false". The serializer never leaves it out.
        ''' </summary>
        Private deleteLocalFileHintField As Boolean

        Private makeCurrentField As Boolean

        Private checkinOnlyVDMRootField As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property deleteLocalFileHint() As Boolean
            Get
                Return Me.deleteLocalFileHintField
            End Get
            Set
                Me.deleteLocalFileHintField = value
                Me.RaisePropertyChanged("deleteLocalFileHint")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property makeCurrent() As Boolean
            Get
                Return Me.makeCurrentField
            End Get
            Set
                Me.makeCurrentField = value
                Me.RaisePropertyChanged("makeCurrent")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property checkinOnlyVDMRoot() As Boolean
            Get
                Return Me.checkinOnlyVDMRootField
            End Get
            Set
                Me.checkinOnlyVDMRootField = value
                Me.RaisePropertyChanged("checkinOnlyVDMRoot")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Five always-written Boolean attributes and one optional enum. The enum uses its own
    ''' DeleteVersionStrategy type, not the VersionStrategy type in VdmUpdateProfile, even though
    ''' both produce an attribute named versionStrategy.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class DeleteProfile
        Inherits Profile

        Private isDeepDeleteFoldersField As Boolean

        Private isDeepDeleteVdmInFoldersField As Boolean

        Private isPopulateWithReferencesField As Boolean

        Private isDeepDeleteChildrenInFoldersField As Boolean

        Private isDeleteVdmField As Boolean

        ''' <summary>
        ''' Separate from VdmUpdateProfile's field of the same name. The two classes are unrelated
        ''' apart from the shared base, so each keeps its own field and flag.
        ''' </summary>
        Private versionStrategyField As DeleteVersionStrategy

        ''' <summary>
        ''' Must be True for versionStrategy to be written. The default False omits it even when
        ''' versionStrategy has a value.
        ''' </summary>
        Private versionStrategyFieldSpecified As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isDeepDeleteFolders() As Boolean
            Get
                Return Me.isDeepDeleteFoldersField
            End Get
            Set
                Me.isDeepDeleteFoldersField = value
                Me.RaisePropertyChanged("isDeepDeleteFolders")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isDeepDeleteVdmInFolders() As Boolean
            Get
                Return Me.isDeepDeleteVdmInFoldersField
            End Get
            Set
                Me.isDeepDeleteVdmInFoldersField = value
                Me.RaisePropertyChanged("isDeepDeleteVdmInFolders")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isPopulateWithReferences() As Boolean
            Get
                Return Me.isPopulateWithReferencesField
            End Get
            Set
                Me.isPopulateWithReferencesField = value
                Me.RaisePropertyChanged("isPopulateWithReferences")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isDeepDeleteChildrenInFolders() As Boolean
            Get
                Return Me.isDeepDeleteChildrenInFoldersField
            End Get
            Set
                Me.isDeepDeleteChildrenInFoldersField = value
                Me.RaisePropertyChanged("isDeepDeleteChildrenInFolders")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isDeleteVdm() As Boolean
            Get
                Return Me.isDeleteVdmField
            End Get
            Set
                Me.isDeleteVdmField = value
                Me.RaisePropertyChanged("isDeleteVdm")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property versionStrategy() As DeleteVersionStrategy
            Get
                Return Me.versionStrategyField
            End Get
            Set
                Me.versionStrategyField = value
                Me.RaisePropertyChanged("versionStrategy")
            End Set
        End Property

        ''' <summary>
        ''' Kept out of the XML by XmlIgnore. The serializer sets it when reading a DeleteProfile
        ''' that carries versionStrategy.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property versionStrategySpecified() As Boolean
            Get
                Return Me.versionStrategyFieldSpecified
            End Get
            Set
                Me.versionStrategyFieldSpecified = value
                Me.RaisePropertyChanged("versionStrategySpecified")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Four always-written Boolean attributes, one optional enum (propertyFilter), and one string
    ''' (scope), which is omitted when Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class SchemaProfile
        Inherits Profile

        Private includeTypesField As Boolean

        Private includePropertiesField As Boolean

        ''' <summary>
        ''' An enum attribute that appears only while propertyFilterFieldSpecified is True.
        ''' </summary>
        Private propertyFilterField As PropertyInfoFilter

        Private propertyFilterFieldSpecified As Boolean

        Private includeValuesField As Boolean

        Private includeRelationshipsField As Boolean

        ''' <summary>
        ''' A reference type, so the scope attribute is absent until a string is assigned.
        ''' </summary>
        Private scopeField As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property includeTypes() As Boolean
            Get
                Return Me.includeTypesField
            End Get
            Set
                Me.includeTypesField = value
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
        ''' The naming convention links this flag to propertyFilter. Toggling it raises
        ''' "propertyFilterSpecified", not "propertyFilter".
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property propertyFilterSpecified() As Boolean
            Get
                Return Me.propertyFilterFieldSpecified
            End Get
            Set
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

    ''' <summary>
    ''' Two optional enum attributes, each with its own Specified flag, plus one Boolean attribute
    ''' that is always written. Either enum can be written without the other.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class PermissionProfile
        Inherits Profile

        Private permissionTypeFilterField As PermissionTypeFilter

        ''' <summary>
        ''' Gates permissionTypeFilter only. Setting it has no effect on whether permissionType is
        ''' written.
        ''' </summary>
        Private permissionTypeFilterFieldSpecified As Boolean

        ''' <summary>
        ''' Written only when permissionTypeFieldSpecified is True. Otherwise it is left out even
        ''' when it holds a non-default value.
        ''' </summary>
        Private permissionTypeField As PermissionType

        Private permissionTypeFieldSpecified As Boolean

        Private isUseCompoundPermissionsField As Boolean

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

        ''' <summary>
        ''' Set to True by the serializer when a read element carries permissionType. Callers
        ''' building an object by hand must set it themselves.
        ''' </summary>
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
        ''' Lacks a Specified pair, so isUseCompoundPermissions is always written, as "false" by
        ''' default.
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

End Namespace
