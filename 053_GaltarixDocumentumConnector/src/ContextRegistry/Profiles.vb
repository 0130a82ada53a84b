' Defines the operation profiles of the XML profiles schema: an abstract Profile base and concrete
' profile classes, each a set of options written mostly as XML attributes. Profile supplies the
' PropertyChanged event and the RaisePropertyChanged helper, and every setter below stores its
' field and then calls that helper with its own name. The XmlInclude list on Profile is what lets
' a member typed as Profile carry these subclasses, written with an xsi:type marker. Enumerated
' options are paired with a Specified flag that must be True for the option to be sent.
Option Strict On
Option Explicit On

Imports System
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

Namespace ContextRegistry


    ''' <summary>
    ''' XmlSerializer accepts a subclass through a Profile-typed member only if it is named here. A
    ''' new profile class left off this list makes serialization throw InvalidOperationException.
    ''' MustInherit means only subclasses can be instantiated.
    ''' </summary>
    <Serializable(), _
     DebuggerStepThrough(), _
     DesignerCategory("code"), _
     CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/"), _
     XmlIncludeAttribute(GetType(SearchProfile)), _
     XmlIncludeAttribute(GetType(VdmRetrieveProfile)), _
     XmlIncludeAttribute(GetType(VdmUpdateProfile)), _
     XmlIncludeAttribute(GetType(RichTextProfile)), _
     XmlIncludeAttribute(GetType(RelationshipProfile)), _
     XmlIncludeAttribute(GetType(PermissionProfile)), _
     XmlIncludeAttribute(GetType(SchemaProfile)), _
     XmlIncludeAttribute(GetType(ClusteringProfile)), _
     XmlIncludeAttribute(GetType(CreateProfile)), _
     XmlIncludeAttribute(GetType(LifecycleExecutionProfile)), _
     XmlIncludeAttribute(GetType(DeleteProfile)), _
     XmlIncludeAttribute(GetType(CheckinProfile)), _
     XmlIncludeAttribute(GetType(ContentTransferProfile)), _
     XmlIncludeAttribute(GetType(ContentProfile)), _
     XmlIncludeAttribute(GetType(CopyProfile)), _
     XmlIncludeAttribute(GetType(MoveProfile)), _
     XmlIncludeAttribute(GetType(CheckoutProfile)), _
     XmlIncludeAttribute(GetType(PropertyProfile))> _
    Public MustInherit Class Profile
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Shared by every profile subclass shown here. A handler receives the profile instance as
        ''' sender and the changed property's name, not its old or new value.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected, so only Profile and its subclasses can raise the event. Each call builds a
        ''' new PropertyChangedEventArgs, and nothing compares old and new values first, so
        ''' reassigning the same value still notifies.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    '''<remarks/>
    <Serializable(), _
     DebuggerStepThrough(), _
     DesignerCategory("code"), _
     CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
    Public Class CreateProfile
        Inherits Profile

        ''' <summary>
        ''' Serialized as repeated DocumentLabels elements directly inside the profile, one per
        ''' label in array order, with no wrapper. Nothing or an empty array writes none.
        ''' </summary>
        Private documentLabelsField() As String

        ''' <summary>
        ''' Written as an attribute on every CreateProfile, false when never set, because this
        ''' Boolean has no Specified companion.
        ''' </summary>
        Private documentCheckoutField As Boolean

        '''<remarks/>
        <XmlElementAttribute("DocumentLabels", Order:=0)> _
        Public Property DocumentLabels() As String()
            Get
                Return Me.documentLabelsField
            End Get
            Set(value As String())
                Me.documentLabelsField = value
                ' The event reports DocumentLabels only when the whole array is swapped. Editing
                ' an entry of the array returned by the getter changes the profile without any
                ' notification.
                Me.RaisePropertyChanged("DocumentLabels")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property documentCheckout() As Boolean
            Get
                Return Me.documentCheckoutField
            End Get
            Set(value As Boolean)
                Me.documentCheckoutField = value
                Me.RaisePropertyChanged("documentCheckout")
            End Set
        End Property
    End Class

    '''<remarks/>
    <Serializable(), _
     DebuggerStepThrough(), _
     DesignerCategory("code"), _
     CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
    Public Class VdmRetrieveProfile
        Inherits Profile

        ''' <summary>
        ''' Both options of this profile are attributes. This Boolean is written on every instance,
        ''' while binding below is dropped whenever it is Nothing.
        ''' </summary>
        Private shouldFollowAssemblyField As Boolean

        ''' <summary>
        ''' A Nothing value leaves the binding attribute out entirely. Any other string is written
        ''' as given, with no checks in this class.
        ''' </summary>
        Private bindingField As String

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property shouldFollowAssembly() As Boolean
            Get
                Return Me.shouldFollowAssemblyField
            End Get
            Set(value As Boolean)
                Me.shouldFollowAssemblyField = value
                Me.RaisePropertyChanged("shouldFollowAssembly")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property binding() As String
            Get
                Return Me.bindingField
            End Get
            Set(value As String)
                Me.bindingField = value
                Me.RaisePropertyChanged("binding")
            End Set
        End Property
    End Class

    '''<remarks/>
    <Serializable(), _
     DesignerCategory("code"), _
     DebuggerStepThrough(), _
     CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
    Public Class VdmUpdateProfile
        Inherits Profile

        ''' <summary>
        ''' Repeated Labels elements, one per entry, form this profile's only child elements. Every
        ''' other option is an attribute.
        ''' </summary>
        Private labelsField() As String

        ''' <summary>
        ''' Sent only while versionStrategySpecified is True. Its default is the enum's zero value,
        ''' which would otherwise be written even though no caller chose it.
        ''' </summary>
        Private versionStrategyField As VersionStrategy

        ''' <summary>
        ''' Setting versionStrategy does not touch this flag. A caller must assign versionStrategy
        ''' and then set versionStrategySpecified to True, or the attribute is omitted.
        ''' </summary>
        Private versionStrategyFieldSpecified As Boolean

        Private retainLockField As Boolean

        ''' <summary>
        ''' Same pairing as versionStrategy: updateMethodSpecified decides whether this
        ''' ListUpdateMethod value appears in the XML.
        ''' </summary>
        Private updateMethodField As ListUpdateMethod

        Private updateMethodFieldSpecified As Boolean

        ''' <summary>
        ''' Like retainLock, this Boolean has no Specified flag and is written even when false.
        ''' </summary>
        Private convertToSimpleField As Boolean

        '''<remarks/>
        <XmlElementAttribute("Labels", Order:=0)> _
        Public Property Labels() As String()
            Get
                Return Me.labelsField
            End Get
            Set(value As String())
                Me.labelsField = value
                Me.RaisePropertyChanged("Labels")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property versionStrategy() As VersionStrategy
            Get
                Return Me.versionStrategyField
            End Get
            Set(value As VersionStrategy)
                Me.versionStrategyField = value
                ' Because the event names only versionStrategy, a listener bound to
                ' versionStrategySpecified is not told when this setter runs.
                Me.RaisePropertyChanged("versionStrategy")
            End Set
        End Property

        '''<remarks/>
        <XmlIgnoreAttribute()> _
        Public Property versionStrategySpecified() As Boolean
            Get
                Return Me.versionStrategyFieldSpecified
            End Get
            Set(value As Boolean)
                Me.versionStrategyFieldSpecified = value
                Me.RaisePropertyChanged("versionStrategySpecified")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property retainLock() As Boolean
            Get
                Return Me.retainLockField
            End Get
            Set(value As Boolean)
                Me.retainLockField = value
                Me.RaisePropertyChanged("retainLock")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property updateMethod() As ListUpdateMethod
            Get
                Return Me.updateMethodField
            End Get
            Set(value As ListUpdateMethod)
                Me.updateMethodField = value
                Me.RaisePropertyChanged("updateMethod")
            End Set
        End Property

        '''<remarks/>
        <XmlIgnoreAttribute()> _
        Public Property updateMethodSpecified() As Boolean
            Get
                Return Me.updateMethodFieldSpecified
            End Get
            Set(value As Boolean)
                Me.updateMethodFieldSpecified = value
                Me.RaisePropertyChanged("updateMethodSpecified")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property convertToSimple() As Boolean
            Get
                Return Me.convertToSimpleField
            End Get
            Set(value As Boolean)
                Me.convertToSimpleField = value
                Me.RaisePropertyChanged("convertToSimple")
            End Set
        End Property
    End Class

    '''<remarks/>
    <Serializable(), _
     DesignerCategory("code"), _
     DebuggerStepThrough(), _
     CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
    Public Class LifecycleExecutionProfile
        Inherits Profile

        ''' <summary>
        ''' All three options of this profile are Boolean attributes without Specified flags. A
        ''' serialized instance therefore always carries testOnly, bypassEntryCriteria and
        ''' resetToBase, each false unless set.
        ''' </summary>
        Private testOnlyField As Boolean

        Private bypassEntryCriteriaField As Boolean

        Private resetToBaseField As Boolean

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property testOnly() As Boolean
            Get
                Return Me.testOnlyField
            End Get
            Set(value As Boolean)
                Me.testOnlyField = value
                Me.RaisePropertyChanged("testOnly")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property bypassEntryCriteria() As Boolean
            Get
                Return Me.bypassEntryCriteriaField
            End Get
            Set(value As Boolean)
                Me.bypassEntryCriteriaField = value
                Me.RaisePropertyChanged("bypassEntryCriteria")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property resetToBase() As Boolean
            Get
                Return Me.resetToBaseField
            End Get
            Set(value As Boolean)
                Me.resetToBaseField = value
                Me.RaisePropertyChanged("resetToBase")
            End Set
        End Property
    End Class

    '''<remarks/>
    <Serializable(), _
     DesignerCategory("code"), _
     DebuggerStepThrough(), _
     CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
    Public Class SearchProfile
        Inherits Profile

        ''' <summary>
        ''' The profile's single option is an attribute that is always written, false unless set.
        ''' Assigning it raises PropertyChanged with the name isAsyncCall.
        ''' </summary>
        Private isAsyncCallField As Boolean

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property isAsyncCall() As Boolean
            Get
                Return Me.isAsyncCallField
            End Get
            Set(value As Boolean)
                Me.isAsyncCallField = value
                Me.RaisePropertyChanged("isAsyncCall")
            End Set
        End Property
    End Class

    '''<remarks/>
    <Serializable(), _
     DebuggerStepThrough(), _
     DesignerCategory("code"), _
     CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
    Public Class RichTextProfile
        Inherits Profile

        ''' <summary>
        ''' A child element with Order 0, so it precedes AnchorUrlTemplate in the output. A Nothing
        ''' template writes no element.
        ''' </summary>
        Private imageUrlTemplateField As String

        ''' <summary>
        ''' Order 1 keeps this element second. Any child element added to this class needs its own
        ''' Order, since XmlSerializer refuses a type that mixes ordered and unordered elements.
        ''' </summary>
        Private anchorUrlTemplateField As String

        ''' <summary>
        ''' Written as an attribute rather than an element, unlike the two templates, and present on
        ''' every instance.
        ''' </summary>
        Private transferContentField As Boolean

        '''<remarks/>
        <XmlElementAttribute(Order:=0)> _
        Public Property ImageUrlTemplate() As String
            Get
                Return Me.imageUrlTemplateField
            End Get
            Set(value As String)
                Me.imageUrlTemplateField = value
                Me.RaisePropertyChanged("ImageUrlTemplate")
            End Set
        End Property

        '''<remarks/>
        <XmlElementAttribute(Order:=1)> _
        Public Property AnchorUrlTemplate() As String
            Get
                Return Me.anchorUrlTemplateField
            End Get
            Set(value As String)
                Me.anchorUrlTemplateField = value
                Me.RaisePropertyChanged("AnchorUrlTemplate")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property transferContent() As Boolean
            Get
                Return Me.transferContentField
            End Get
            Set(value As Boolean)
                Me.transferContentField = value
                Me.RaisePropertyChanged("transferContent")
            End Set
        End Property
    End Class

    '''<remarks/>
    <Serializable(), _
     DebuggerStepThrough(), _
     DesignerCategory("code"), _
     CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
    Public Class MoveProfile
        Inherits Profile

        ''' <summary>
        ''' The only option is a Boolean attribute emitted on every instance under the name
        ''' isNonCurrentObjectAllowed. CopyProfile's similar flag drops the is prefix, so attribute
        ''' names must be kept exactly as written.
        ''' </summary>
        Private isNonCurrentObjectAllowedField As Boolean

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property isNonCurrentObjectAllowed() As Boolean
            Get
                Return Me.isNonCurrentObjectAllowedField
            End Get
            Set(value As Boolean)
                Me.isNonCurrentObjectAllowedField = value
                Me.RaisePropertyChanged("isNonCurrentObjectAllowed")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Six independent Boolean attributes, none with a Specified flag, so every serialized
    ''' CopyProfile states all six, false for any not set. No setter checks or changes another
    ''' option, so any combination can be sent.
    ''' </summary>
    <Serializable(), _
     DebuggerStepThrough(), _
     DesignerCategory("code"), _
     CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
    Public Class CopyProfile
        Inherits Profile

        ''' <summary>
        ''' Its attribute name, nonCurrentObjectAllowed, differs from MoveProfile's
        ''' isNonCurrentObjectAllowed. The two are distinct attributes in the XML, not one shared
        ''' name.
        ''' </summary>
        Private nonCurrentObjectAllowedField As Boolean

        Private deepCopyFoldersField As Boolean

        Private copyOnlyVDMRootField As Boolean

        Private leaveAssembliesField As Boolean

        Private leaveRelationshipsField As Boolean

        Private copyChildrenAsReferencesField As Boolean

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property nonCurrentObjectAllowed() As Boolean
            Get
                Return Me.nonCurrentObjectAllowedField
            End Get
            Set(value As Boolean)
                Me.nonCurrentObjectAllowedField = value
                Me.RaisePropertyChanged("nonCurrentObjectAllowed")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property deepCopyFolders() As Boolean
            Get
                Return Me.deepCopyFoldersField
            End Get
            Set(value As Boolean)
                Me.deepCopyFoldersField = value
                Me.RaisePropertyChanged("deepCopyFolders")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property copyOnlyVDMRoot() As Boolean
            Get
                Return Me.copyOnlyVDMRootField
            End Get
            Set(value As Boolean)
                Me.copyOnlyVDMRootField = value
                Me.RaisePropertyChanged("copyOnlyVDMRoot")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property leaveAssemblies() As Boolean
            Get
                Return Me.leaveAssembliesField
            End Get
            Set(value As Boolean)
                Me.leaveAssembliesField = value
                Me.RaisePropertyChanged("leaveAssemblies")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property leaveRelationships() As Boolean
            Get
                Return Me.leaveRelationshipsField
            End Get
            Set(value As Boolean)
                Me.leaveRelationshipsField = value
                Me.RaisePropertyChanged("leaveRelationships")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property copyChildrenAsReferences() As Boolean
            Get
                Return Me.copyChildrenAsReferencesField
            End Get
            Set(value As Boolean)
                Me.copyChildrenAsReferencesField = value
                Me.RaisePropertyChanged("copyChildrenAsReferences")
            End Set
        End Property
    End Class

    '''<remarks/>
    <Serializable(), _
     DesignerCategory("code"), _
     DebuggerStepThrough(), _
     CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
    Public Class CheckoutProfile
        Inherits Profile

        ''' <summary>
        ''' The only option of this profile, a Boolean attribute present on every instance.
        ''' </summary>
        Private checkoutOnlyVDMRootField As Boolean

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property checkoutOnlyVDMRoot() As Boolean
            Get
                Return Me.checkoutOnlyVDMRootField
            End Get
            Set(value As Boolean)
                Me.checkoutOnlyVDMRootField = value
                Me.RaisePropertyChanged("checkoutOnlyVDMRoot")
            End Set
        End Property
    End Class

    '''<remarks/>
    <Serializable(), _
     DesignerCategory("code"), _
     DebuggerStepThrough(), _
     CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
    Public Class CheckinProfile
        Inherits Profile

        ''' <summary>
        ''' This flag and the two below are attributes written on every instance. Setting one never
        ''' changes another.
        ''' </summary>
        Private deleteLocalFileHintField As Boolean

        Private makeCurrentField As Boolean

        Private checkinOnlyVDMRootField As Boolean

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property deleteLocalFileHint() As Boolean
            Get
                Return Me.deleteLocalFileHintField
            End Get
            Set(value As Boolean)
                Me.deleteLocalFileHintField = value
                Me.RaisePropertyChanged("deleteLocalFileHint")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property makeCurrent() As Boolean
            Get
                Return Me.makeCurrentField
            End Get
            Set(value As Boolean)
                Me.makeCurrentField = value
                Me.RaisePropertyChanged("makeCurrent")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property checkinOnlyVDMRoot() As Boolean
            Get
                Return Me.checkinOnlyVDMRootField
            End Get
            Set(value As Boolean)
                Me.checkinOnlyVDMRootField = value
                Me.RaisePropertyChanged("checkinOnlyVDMRoot")
            End Set
        End Property
    End Class

    '''<remarks/>
    <Serializable(), _
     DebuggerStepThrough(), _
     DesignerCategory("code"), _
     CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     XmlTypeAttribute([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
    Public Class DeleteProfile
        Inherits Profile

        ''' <summary>
        ''' The five Boolean attributes of this profile are always written. Only versionStrategy
        ''' below is optional.
        ''' </summary>
        Private isDeepDeleteFoldersField As Boolean

        Private isDeepDeleteVdmInFoldersField As Boolean

        Private isPopulateWithReferencesField As Boolean

        Private isDeepDeleteChildrenInFoldersField As Boolean

        Private isDeleteVdmField As Boolean

        ''' <summary>
        ''' Typed DeleteVersionStrategy, not the VersionStrategy used by VdmUpdateProfile, though
        ''' the attribute name is the same. It is sent only while versionStrategySpecified is True.
        ''' </summary>
        Private versionStrategyField As DeleteVersionStrategy

        ''' <summary>
        ''' Its setter fires its own PropertyChanged, separate from the one raised for
        ''' versionStrategy. A listener tracking both therefore sees two events when a caller sets
        ''' the value and then the flag.
        ''' </summary>
        Private versionStrategyFieldSpecified As Boolean

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property isDeepDeleteFolders() As Boolean
            Get
                Return Me.isDeepDeleteFoldersField
            End Get
            Set(value As Boolean)
                Me.isDeepDeleteFoldersField = value
                Me.RaisePropertyChanged("isDeepDeleteFolders")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property isDeepDeleteVdmInFolders() As Boolean
            Get
                Return Me.isDeepDeleteVdmInFoldersField
            End Get
            Set(value As Boolean)
                Me.isDeepDeleteVdmInFoldersField = value
                Me.RaisePropertyChanged("isDeepDeleteVdmInFolders")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property isPopulateWithReferences() As Boolean
            Get
                Return Me.isPopulateWithReferencesField
            End Get
            Set(value As Boolean)
                Me.isPopulateWithReferencesField = value
                Me.RaisePropertyChanged("isPopulateWithReferences")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property isDeepDeleteChildrenInFolders() As Boolean
            Get
                Return Me.isDeepDeleteChildrenInFoldersField
            End Get
            Set(value As Boolean)
                Me.isDeepDeleteChildrenInFoldersField = value
                Me.RaisePropertyChanged("isDeepDeleteChildrenInFolders")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property isDeleteVdm() As Boolean
            Get
                Return Me.isDeleteVdmField
            End Get
            Set(value As Boolean)
                Me.isDeleteVdmField = value
                Me.RaisePropertyChanged("isDeleteVdm")
            End Set
        End Property

        '''<remarks/>
        <XmlAttributeAttribute()> _
        Public Property versionStrategy() As DeleteVersionStrategy
            Get
                Return Me.versionStrategyField
            End Get
            Set(value As DeleteVersionStrategy)
                Me.versionStrategyField = value
                ' Reassigning the zero value still notifies listeners, but nothing reaches the XML
                ' unless versionStrategySpecified is also True.
                Me.RaisePropertyChanged("versionStrategy")
            End Set
        End Property

        '''<remarks/>
        <XmlIgnoreAttribute()> _
        Public Property versionStrategySpecified() As Boolean
            Get
                Return Me.versionStrategyFieldSpecified
            End Get
            Set(value As Boolean)
                Me.versionStrategyFieldSpecified = value
                Me.RaisePropertyChanged("versionStrategySpecified")
            End Set
        End Property
    End Class

End Namespace
