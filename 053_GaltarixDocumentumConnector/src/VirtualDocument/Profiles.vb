' Declares plain data holders, each a Profile subclass whose state is a set of flags, strings,
' enums, integers and arrays that XmlSerializer attributes map onto XML attributes or ordered
' child elements. Every property follows one pattern: the getter returns a private backing field,
' and the setter stores the new value first and then passes the property's name to
' RaisePropertyChanged. Enum members with a companion Specified flag are written only when that
' flag is True, while Boolean and Integer attributes without such a flag are always written, even
' at their default. The last two classes use a separate XML namespace: GroupingStrategy is an
' abstract base that implements INotifyPropertyChanged itself and registers ClusteringStrategy as
' a known subtype, and ClusteringProfile holds an array of these strategies. No member validates
' input or compares old and new values, so any value the type allows is accepted and every
' assignment reports a change.
Imports Galtarix.Documentum.ConnectorInterface

Namespace VirtualDocument

  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
   System.SerializableAttribute(),  _
   System.Diagnostics.DebuggerStepThroughAttribute(),  _
   System.ComponentModel.DesignerCategoryAttribute("code"),  _
   System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
  Partial Public Class CreateProfile
    Inherits Profile

    ''' <summary>
    ''' Backing array for DocumentLabels. It is Nothing until assigned, and in that case no
    ''' DocumentLabels elements are written. The getter hands out this same array reference, so a
    ''' caller who edits its items in place changes the profile without any notification being
    ''' raised.
    ''' </summary>
    Private documentLabelsField() As String

    ''' <summary>
    ''' Plain Boolean with no Specified companion, so the documentCheckout attribute is emitted on
    ''' every serialization, as false when it was never set, and it reads back as False when the
    ''' attribute is absent.
    ''' </summary>
    Private documentCheckoutField As Boolean

    ''' <summary>
    ''' Unwrapped array: XmlSerializer writes one DocumentLabels element per string directly under
    ''' the profile element, with no container element. Order 0 fixes its place in the element
    ''' sequence. Any element member added to this class also needs an explicit Order, because the
    ''' serializer rejects a type that mixes ordered and unordered elements.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("DocumentLabels", Order:=0)>  _
    Public Property DocumentLabels() As String()
      Get
        Return Me.documentLabelsField
      End Get
      Set
        ' The field is assigned before RaisePropertyChanged runs, so anything the notification
        ' triggers that reads DocumentLabels back already gets the new array. There is no equality
        ' check, so assigning the same array again still reports a change.
        Me.documentLabelsField = value
        Me.RaisePropertyChanged("DocumentLabels")
      End Set
    End Property

    ''' <summary>
    ''' Mapped to an attribute of the profile element. Attributes take no Order value, and XML gives
    ''' their order no meaning, so attribute members can be added or rearranged here without
    ''' affecting element sequencing.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property documentCheckout() As Boolean
      Get
        Return Me.documentCheckoutField
      End Get
      Set
        Me.documentCheckoutField = value
        ' This literal is spelled exactly like the property, including its lower-case first
        ' letter. Renaming the property does not update the string, so the two have to be changed
        ' together to keep matching.
        Me.RaisePropertyChanged("documentCheckout")
      End Set
    End Property
  End Class

  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
   System.SerializableAttribute(),  _
   System.Diagnostics.DebuggerStepThroughAttribute(),  _
   System.ComponentModel.DesignerCategoryAttribute("code"),  _
   System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
  Partial Public Class VdmRetrieveProfile
    Inherits Profile

    ''' <summary>
    ''' Boolean without a Specified flag, so shouldFollowAssembly is written on every serialization
    ''' and is left at False when input lacks the attribute.
    ''' </summary>
    Private shouldFollowAssemblyField As Boolean

    ''' <summary>
    ''' String attribute. When it is Nothing, XmlSerializer leaves the binding attribute out
    ''' entirely. Any other value is written exactly as given, because nothing here trims or checks
    ''' it.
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

  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
   System.SerializableAttribute(),  _
   System.Diagnostics.DebuggerStepThroughAttribute(),  _
   System.ComponentModel.DesignerCategoryAttribute("code"),  _
   System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
  Partial Public Class VdmUpdateProfile
    Inherits Profile

    ''' <summary>
    ''' Backing array for Labels. It behaves like CreateProfile's label array: Nothing writes no
    ''' elements, and the reference is shared with callers, so in-place edits raise nothing.
    ''' </summary>
    Private labelsField() As String

    ''' <summary>
    ''' Holds a VersionStrategy enum value that starts at the enum's zero value. It is serialized
    ''' only when versionStrategyFieldSpecified is True, so setting versionStrategy alone sends
    ''' nothing.
    ''' </summary>
    Private versionStrategyField As VersionStrategy

    ''' <summary>
    ''' Companion flag that XmlSerializer reaches through versionStrategySpecified. The serializer
    ''' writes the versionStrategy attribute only while this flag is True, and sets the flag to True
    ''' when it reads that attribute from input.
    ''' </summary>
    Private versionStrategyFieldSpecified As Boolean

    ''' <summary>
    ''' Boolean with no Specified flag, so retainLock is always emitted, as false by default.
    ''' </summary>
    Private retainLockField As Boolean

    ''' <summary>
    ''' ListUpdateMethod value, gated by updateMethodFieldSpecified in the same way that
    ''' versionStrategyField is gated by its flag.
    ''' </summary>
    Private updateMethodField As ListUpdateMethod

    Private updateMethodFieldSpecified As Boolean

    ''' <summary>
    ''' Always serialized, because a Boolean attribute with no Specified partner has no way to be
    ''' left out.
    ''' </summary>
    Private convertToSimpleField As Boolean

    ''' <summary>
    ''' Each string in Labels becomes its own Labels element. Order 0 puts them first among this
    ''' class's elements, and any new element member also needs an Order value.
    ''' </summary>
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

    ''' <summary>
    ''' Worked case: assigning versionStrategy but leaving versionStrategySpecified False produces
    ''' XML with no versionStrategy attribute, so the receiver never sees the value. The setter does
    ''' not turn the flag on by itself, so callers must set both.
    ''' </summary>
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
    ''' XmlIgnore stops this flag from becoming an XML attribute of its own. XmlSerializer still
    ''' finds it through the name pattern versionStrategy plus Specified, so renaming either member
    ''' breaks the pairing.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property versionStrategySpecified() As Boolean
      Get
        Return Me.versionStrategyFieldSpecified
      End Get
      Set
        Me.versionStrategyFieldSpecified = value
        ' The flag raises its own notification, separate from versionStrategy's, so a caller that
        ' sets both gets two notifications, in the order it made the assignments.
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

    ''' <summary>
    ''' Written only while updateMethodSpecified is True. For example, setting updateMethod and then
    ''' updateMethodSpecified = True emits the attribute, and setting only updateMethod does not.
    ''' </summary>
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
    ''' Name-paired with updateMethod exactly as versionStrategySpecified is paired with
    ''' versionStrategy. XmlIgnore keeps it out of the XML itself.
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

  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
   System.SerializableAttribute(),  _
   System.Diagnostics.DebuggerStepThroughAttribute(),  _
   System.ComponentModel.DesignerCategoryAttribute("code"),  _
   System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
  Partial Public Class LifecycleExecutionProfile
    Inherits Profile

    ''' <summary>
    ''' Three independent Boolean attributes, none with a Specified flag. A default-constructed
    ''' profile therefore serializes testOnly, bypassEntryCriteria and resetToBase all as false, and
    ''' the class applies no rule linking the three.
    ''' </summary>
    Private testOnlyField As Boolean

    Private bypassEntryCriteriaField As Boolean

    Private resetToBaseField As Boolean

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

  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
   System.SerializableAttribute(),  _
   System.Diagnostics.DebuggerStepThroughAttribute(),  _
   System.ComponentModel.DesignerCategoryAttribute("code"),  _
   System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
  Partial Public Class SearchProfile
    Inherits Profile

    ''' <summary>
    ''' This is the class's only own member. As an unflagged Boolean attribute, isAsyncCall is
    ''' always written, as false by default.
    ''' </summary>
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

  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
   System.SerializableAttribute(),  _
   System.Diagnostics.DebuggerStepThroughAttribute(),  _
   System.ComponentModel.DesignerCategoryAttribute("code"),  _
   System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
  Partial Public Class RichTextProfile
    Inherits Profile

    ''' <summary>
    ''' String child element. With Order 0, ImageUrlTemplate is written before AnchorUrlTemplate,
    ''' which has Order 1, and a Nothing value writes no element at all.
    ''' </summary>
    Private imageUrlTemplateField As String

    ''' <summary>
    ''' Order 1 child element. It is emitted after ImageUrlTemplate whenever both are set, and is
    ''' omitted when Nothing.
    ''' </summary>
    Private anchorUrlTemplateField As String

    ''' <summary>
    ''' Unflagged Boolean, so transferContent appears on every serialized RichTextProfile.
    ''' </summary>
    Private transferContentField As Boolean

    ''' <summary>
    ''' The element name defaults to the property name, because the attribute gives only an Order.
    ''' Swapping the two Order values would change the sequence of elements in the output.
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

  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
   System.SerializableAttribute(),  _
   System.Diagnostics.DebuggerStepThroughAttribute(),  _
   System.ComponentModel.DesignerCategoryAttribute("code"),  _
   System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
  Partial Public Class MoveProfile
    Inherits Profile

    ''' <summary>
    ''' This is the class's single option. It is always written as an attribute, false unless set.
    ''' </summary>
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

  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
   System.SerializableAttribute(),  _
   System.Diagnostics.DebuggerStepThroughAttribute(),  _
   System.ComponentModel.DesignerCategoryAttribute("code"),  _
   System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
  Partial Public Class CopyProfile
    Inherits Profile

    ''' <summary>
    ''' Six Boolean attributes, none with a Specified flag, so all six appear on every serialized
    ''' CopyProfile. The class enforces no combination rule, so for example copyOnlyVDMRoot and
    ''' copyChildrenAsReferences can both be True at once.
    ''' </summary>
    Private nonCurrentObjectAllowedField As Boolean

    Private deepCopyFoldersField As Boolean

    Private copyOnlyVDMRootField As Boolean

    Private leaveAssembliesField As Boolean

    Private leaveRelationshipsField As Boolean

    Private copyChildrenAsReferencesField As Boolean

    ''' <summary>
    ''' Each copy option is mapped to an attribute with the same name as its property, so renaming a
    ''' property changes the attribute name in the XML.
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

  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
   System.SerializableAttribute(),  _
   System.Diagnostics.DebuggerStepThroughAttribute(),  _
   System.ComponentModel.DesignerCategoryAttribute("code"),  _
   System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
  Partial Public Class CheckoutProfile
    Inherits Profile

    ''' <summary>
    ''' This is the class's only member. It is an unflagged Boolean attribute, so it is always
    ''' written.
    ''' </summary>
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

  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
   System.SerializableAttribute(),  _
   System.Diagnostics.DebuggerStepThroughAttribute(),  _
   System.ComponentModel.DesignerCategoryAttribute("code"),  _
   System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
  Partial Public Class CheckinProfile
    Inherits Profile

    ''' <summary>
    ''' Three unflagged Boolean attributes. deleteLocalFileHint, makeCurrent and checkinOnlyVDMRoot
    ''' are each written on every serialization, whether or not a caller ever set them.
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

  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
   System.SerializableAttribute(),  _
   System.Diagnostics.DebuggerStepThroughAttribute(),  _
   System.ComponentModel.DesignerCategoryAttribute("code"),  _
   System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
  Partial Public Class DeleteProfile
    Inherits Profile

    ''' <summary>
    ''' Five Boolean attributes with no Specified flags, all emitted every time, plus one flagged
    ''' enum. A fresh DeleteProfile therefore writes five false attributes and omits
    ''' versionStrategy.
    ''' </summary>
    Private isDeepDeleteFoldersField As Boolean

    Private isDeepDeleteVdmInFoldersField As Boolean

    Private isPopulateWithReferencesField As Boolean

    Private isDeepDeleteChildrenInFoldersField As Boolean

    Private isDeleteVdmField As Boolean

    ''' <summary>
    ''' Typed as DeleteVersionStrategy, a different enum from the VersionStrategy used by
    ''' VdmUpdateProfile, even though both map to an attribute named versionStrategy. Values of one
    ''' type cannot be assigned to the other without a conversion.
    ''' </summary>
    Private versionStrategyField As DeleteVersionStrategy

    ''' <summary>
    ''' Gate for versionStrategy. While False, the attribute is left out of the output whatever
    ''' versionStrategyField holds.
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

    ''' <summary>
    ''' Setting this does not change versionStrategySpecified, so the enum value only reaches the
    ''' XML after the flag is also set to True.
    ''' </summary>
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
    ''' Paired with versionStrategy by name. XmlSerializer sets it to True when input carries the
    ''' attribute, so after reading it tells a value that was present from a defaulted one.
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

  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
   System.SerializableAttribute(),  _
   System.Diagnostics.DebuggerStepThroughAttribute(),  _
   System.ComponentModel.DesignerCategoryAttribute("code"),  _
   System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
  Partial Public Class SchemaProfile
    Inherits Profile

    ''' <summary>
    ''' includeTypes, includeProperties, includeValues and includeRelationships are unflagged
    ''' Booleans, each always written. propertyFilter is the only member gated by a Specified flag.
    ''' </summary>
    Private includeTypesField As Boolean

    Private includePropertiesField As Boolean

    ''' <summary>
    ''' Holds a PropertyInfoFilter value that is serialized only when propertyFilterFieldSpecified
    ''' is True. It stays at the enum's zero value until assigned.
    ''' </summary>
    Private propertyFilterField As PropertyInfoFilter

    ''' <summary>
    ''' Set this through propertyFilterSpecified to make propertyFilter appear in the XML, because
    ''' the setter of propertyFilter leaves it untouched.
    ''' </summary>
    Private propertyFilterFieldSpecified As Boolean

    Private includeValuesField As Boolean

    Private includeRelationshipsField As Boolean

    ''' <summary>
    ''' String attribute. When scope is Nothing it is omitted, and otherwise it is written exactly
    ''' as given, with no checking here.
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

  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
   System.SerializableAttribute(),  _
   System.Diagnostics.DebuggerStepThroughAttribute(),  _
   System.ComponentModel.DesignerCategoryAttribute("code"),  _
   System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
  Partial Public Class PermissionProfile
    Inherits Profile

    ''' <summary>
    ''' Holds a PermissionTypeFilter value that is gated by its own flag, independently of
    ''' permissionType.
    ''' </summary>
    Private permissionTypeFilterField As PermissionTypeFilter

    ''' <summary>
    ''' Controls only permissionTypeFilter. For example, with this flag False and
    ''' permissionTypeFieldSpecified True, the output carries permissionType but no
    ''' permissionTypeFilter.
    ''' </summary>
    Private permissionTypeFilterFieldSpecified As Boolean

    ''' <summary>
    ''' Holds a PermissionType value that is written only while permissionTypeFieldSpecified is
    ''' True.
    ''' </summary>
    Private permissionTypeField As PermissionType

    Private permissionTypeFieldSpecified As Boolean

    ''' <summary>
    ''' Unflagged Boolean, so isUseCompoundPermissions is always emitted, false by default.
    ''' </summary>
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
   System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
  Partial Public Class RelationshipProfile
    Inherits Profile

    ''' <summary>
    ''' Nested profile held by reference. Changes made later through the nested object's own setters
    ''' raise notifications there, not on this RelationshipProfile, because nothing here subscribes
    ''' to them.
    ''' </summary>
    Private propertyProfileField As PropertyProfile

    ''' <summary>
    ''' Holds a ResultDataMode value. It is written only when resultDataModeFieldSpecified is True.
    ''' </summary>
    Private resultDataModeField As ResultDataMode

    Private resultDataModeFieldSpecified As Boolean

    ''' <summary>
    ''' Holds a RelationshipNameFilter value. It is gated by nameFilterFieldSpecified and is stored
    ''' independently of relationName: setting one does not set or check the other.
    ''' </summary>
    Private nameFilterField As RelationshipNameFilter

    Private nameFilterFieldSpecified As Boolean

    ''' <summary>
    ''' String attribute. When relationName is Nothing it is omitted, and setting it does not set
    ''' nameFilterSpecified.
    ''' </summary>
    Private relationNameField As String

    ''' <summary>
    ''' Holds a TargetRoleFilter value, paired with targetRoleFilterFieldSpecified in the same way
    ''' as the other enum filters.
    ''' </summary>
    Private targetRoleFilterField As TargetRoleFilter

    Private targetRoleFilterFieldSpecified As Boolean

    ''' <summary>
    ''' String attribute. When targetRole is Nothing it is omitted, and it is independent of
    ''' targetRoleFilter.
    ''' </summary>
    Private targetRoleField As String

    ''' <summary>
    ''' Holds a DepthFilter value that is written only while depthFilterFieldSpecified is True.
    ''' </summary>
    Private depthFilterField As DepthFilter

    Private depthFilterFieldSpecified As Boolean

    ''' <summary>
    ''' Integer with no Specified flag, so depth is always written, as 0 when never set. No range
    ''' check is applied, so for example assigning 3 gives depth="3" and a negative value is written
    ''' unchanged.
    ''' </summary>
    Private depthField As Integer

    ''' <summary>
    ''' PropertyProfile is written as a child element named after the property, at Order 0, using
    ''' PropertyProfile's own mapping. Nothing writes no child element.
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
    ''' One of four Specified flags in this class. Each one gates only its own enum, so a caller can
    ''' send any subset of resultDataMode, nameFilter, targetRoleFilter and depthFilter.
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
    ''' Unlike the four enum filters, depth cannot be left out of the XML, so receivers always get a
    ''' depth value, whether or not depthFilter is sent.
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
   System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
  Partial Public Class PropertyProfile
    Inherits Profile

    ''' <summary>
    ''' IncludeProperties and ExcludeProperties are separate arrays that can both be set at once.
    ''' Nothing here checks that a name does not appear in both, and each array reference is shared
    ''' with callers.
    ''' </summary>
    Private includePropertiesField() As String

    Private excludePropertiesField() As String

    ''' <summary>
    ''' Holds a PropertyFilterMode value. It is serialized only when filterModeFieldSpecified is
    ''' True, and is otherwise absent from the XML.
    ''' </summary>
    Private filterModeField As PropertyFilterMode

    Private filterModeFieldSpecified As Boolean

    ''' <summary>
    ''' Unflagged Boolean, so isProcessIncludedUnknown is always written.
    ''' </summary>
    Private isProcessIncludedUnknownField As Boolean

    ''' <summary>
    ''' Each included name becomes its own IncludeProperties element. With Order 0 they all come
    ''' before every ExcludeProperties element, which has Order 1.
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
   System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
  Partial Public Class ClusteringProfile
    Inherits Profile

    ''' <summary>
    ''' Holds the strategies in the order given. Each item is written as a ClusteringStrategies
    ''' element using ClusteringStrategy's own mapping, and a Nothing array writes none.
    ''' </summary>
    Private clusteringStrategiesField() As ClusteringStrategy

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
  ''' Concrete clustering options that a ClusteringProfile carries, mapped to the query namespace
  ''' rather than the profiles namespace. Its setters call GroupingStrategy's RaisePropertyChanged,
  ''' so every assignment fires PropertyChanged synchronously, with this object as the sender.
  ''' </summary>
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
   System.SerializableAttribute(),  _
   System.Diagnostics.DebuggerStepThroughAttribute(),  _
   System.ComponentModel.DesignerCategoryAttribute("code"),  _
   System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
  Public Class ClusteringStrategy
    Inherits GroupingStrategy

    ''' <summary>
    ''' Each string becomes its own attributes child element, at Order 0. These are XML elements
    ''' despite the name, because the mapping uses XmlElement.
    ''' </summary>
    Private attributesField() As String

    ''' <summary>
    ''' PropertySet written as a tokenizers child element at Order 1, after all attributes elements.
    ''' It is omitted when Nothing.
    ''' </summary>
    Private tokenizersField As PropertySet

    ''' <summary>
    ''' Holds a ClusteringRange value. It is written only when clusteringRangeFieldSpecified is
    ''' True.
    ''' </summary>
    Private clusteringRangeField As ClusteringRange

    Private clusteringRangeFieldSpecified As Boolean

    ''' <summary>
    ''' Integer attribute with no Specified flag, so clusteringThreshold is always written, as 0 by
    ''' default. No bounds are enforced here.
    ''' </summary>
    Private clusteringThresholdField As Integer

    ''' <summary>
    ''' String attribute, omitted when strategyName is Nothing.
    ''' </summary>
    Private strategyNameField As String

    ''' <summary>
    ''' Unflagged Boolean, so returnIdentitySet is always emitted.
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
    ''' XmlSerializer pairs this flag with clusteringRange by name. Set it to True, along with the
    ''' value, to have clusteringRange written.
    ''' </summary>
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
  ''' Abstract base that supplies change notification to its subclasses. XmlInclude registers
  ''' ClusteringStrategy so that XmlSerializer can write and read it where GroupingStrategy is the
  ''' declared type, marking it with xsi:type. Any further subclass needs its own XmlInclude entry
  ''' here before it can be serialized through the base type.
  ''' </summary>
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
   System.SerializableAttribute(),  _
   System.Diagnostics.DebuggerStepThroughAttribute(),  _
   System.ComponentModel.DesignerCategoryAttribute("code"),  _
   System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://query.core.datamodel.fs.documentum.emc.com/"),  _
   System.Xml.Serialization.XmlIncludeAttribute(GetType(ClusteringStrategy))>  _
  Public MustInherit Class GroupingStrategy
    Implements System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Standard INotifyPropertyChanged event. The event's delegate list holds a reference to each
    ''' handler's target, so a subscriber stays reachable for as long as this strategy does, until
    ''' it unsubscribes.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Protected, so only subclasses can raise the event. It does not check that propertyName
    ''' matches a real property, so a misspelled literal in a setter goes unnoticed.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
      ' VB's RaiseEvent does nothing when no handler is attached, so a setter can call this with
      ' no subscribers. Handlers run synchronously before the setter returns, and an exception
      ' from a handler propagates out of the property assignment after the field has already
      ' changed.
      RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
  End Class
End Namespace
