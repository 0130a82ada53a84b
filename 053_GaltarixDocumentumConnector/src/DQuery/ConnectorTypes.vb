' Data classes that XmlSerializer turns into XML for content, transfer and operation options,
' query paging and ordering, and nested search expressions whose leaves carry typed values. Each
' property maps to an XML attribute named after it, or to an ordered child element. Optional
' settings are paired with a matching ...Specified flag that XmlSerializer checks before writing
' the attribute. The abstract bases Expression and ExpressionValue list their subclasses with
' XmlInclude, so members typed as a base can round-trip as any listed subclass through xsi:type.
' Every setter stores the new value first and then calls RaisePropertyChanged with the property's
' name, whether or not the value changed.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace DQuery

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
    <System.SerializableAttribute()>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ContentProfile
        Inherits Galtarix.Documentum.Connector.DQuery.Profile

        ''' <summary>
        ''' Backing value for the formatFilter attribute. It reaches the XML only while
        ''' formatFilterFieldSpecified is True, so setting it alone changes nothing in the output.
        ''' </summary>
        Private formatFilterField As FormatFilter

        ''' <summary>
        ''' Starts False, so a new ContentProfile omits formatFilter. XmlSerializer sets it True
        ''' when it reads the attribute back, which lets callers tell an absent attribute from one
        ''' that holds the default value.
        ''' </summary>
        Private formatFilterFieldSpecified As Boolean

        ''' <summary>
        ''' Has no Specified partner: as a String it is left out while Nothing and written as given
        ''' once set.
        ''' </summary>
        Private formatField As String

        Private pageFilterField As PageFilter

        Private pageFilterFieldSpecified As Boolean

        ''' <summary>
        ''' Has no Specified partner, so it is always written. A profile that never sets it still
        ''' carries pageNumber="0", and a caller cannot send the profile without this attribute.
        ''' </summary>
        Private pageNumberField As Integer

        Private pageModifierFilterField As PageModifierFilter

        Private pageModifierFilterFieldSpecified As Boolean

        ''' <summary>
        ''' Free text, written only when not Nothing. Nothing here checks it against
        ''' pageModifierFilter.
        ''' </summary>
        Private pageModifierField As String

        ''' <summary>
        ''' Like the other filter fields, it is written only while its Specified flag below is True.
        ''' </summary>
        Private renditionTypeFilterField As RenditionTypeFilter

        Private renditionTypeFilterFieldSpecified As Boolean

        ''' <summary>
        ''' Same pattern: renditionOption is emitted only when renditionOptionFieldSpecified is
        ''' True.
        ''' </summary>
        Private renditionOptionField As RenditionOption

        Private renditionOptionFieldSpecified As Boolean

        ''' <summary>
        ''' Both this and postTransferAction are plain strings with no flag. Each is omitted while
        ''' Nothing, and no code in the class checks its content.
        ''' </summary>
        Private contentReturnTypeField As String

        Private postTransferActionField As String

        ''' <summary>
        ''' Paired with urlReturnPolicyFieldSpecified, which starts False, so the policy is omitted
        ''' until a caller sets both.
        ''' </summary>
        Private urlReturnPolicyField As UrlReturnPolicy

        Private urlReturnPolicyFieldSpecified As Boolean

        ''' <summary>
        ''' The attribute takes the property's name because XmlAttribute gives no other. Setting
        ''' this property does not touch formatFilterSpecified, so callers must set both, in either
        ''' order, or the value is silently dropped when serialized.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property formatFilter() As FormatFilter
            Get
                Return Me.formatFilterField
            End Get
            Set(ByVal value As FormatFilter)
                Me.formatFilterField = value
                ' Called after the field is stored, so a handler that reads formatFilter sees the
                ' new value. It is called again even when the same value is assigned.
                Me.RaisePropertyChanged("formatFilter")
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps the flag itself out of the XML. XmlSerializer finds it through the
        ''' formatFilter + "Specified" naming pattern and uses it only to decide whether
        ''' formatFilter is written.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property formatFilterSpecified() As Boolean
            Get
                Return Me.formatFilterFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                ' Clearing the flag after a value was set leaves formatFilterField untouched, so
                ' the value comes back into the XML if the flag is set again.
                Me.formatFilterFieldSpecified = value
                Me.RaisePropertyChanged("formatFilterSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property format() As String
            Get
                Return Me.formatField
            End Get
            Set(ByVal value As String)
                Me.formatField = value
                Me.RaisePropertyChanged("format")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property pageFilter() As PageFilter
            Get
                Return Me.pageFilterField
            End Get
            Set(ByVal value As PageFilter)
                Me.pageFilterField = value
                Me.RaisePropertyChanged("pageFilter")
            End Set
        End Property

        ''' <summary>
        ''' Controls only whether pageFilter is written. pageNumber has no flag of its own and is
        ''' written either way.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pageFilterSpecified() As Boolean
            Get
                Return Me.pageFilterFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.pageFilterFieldSpecified = value
                Me.RaisePropertyChanged("pageFilterSpecified")
            End Set
        End Property

        ''' <summary>
        ''' Written as a decimal attribute. Nothing in the setter checks the range, so zero and
        ''' negative numbers pass through as given.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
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
        ''' Follows the same flag pattern as formatFilter: assign the value and set
        ''' pageModifierFilterSpecified to True before serializing.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property pageModifierFilter() As PageModifierFilter
            Get
                Return Me.pageModifierFilterField
            End Get
            Set(ByVal value As PageModifierFilter)
                Me.pageModifierFilterField = value
                Me.RaisePropertyChanged("pageModifierFilter")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property pageModifierFilterSpecified() As Boolean
            Get
                Return Me.pageModifierFilterFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.pageModifierFilterFieldSpecified = value
                Me.RaisePropertyChanged("pageModifierFilterSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property pageModifier() As String
            Get
                Return Me.pageModifierField
            End Get
            Set(ByVal value As String)
                Me.pageModifierField = value
                Me.RaisePropertyChanged("pageModifier")
            End Set
        End Property

        ''' <summary>
        ''' Written only when renditionTypeFilterSpecified is True. Otherwise the attribute is left
        ''' out, even if a value was assigned.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property renditionTypeFilter() As RenditionTypeFilter
            Get
                Return Me.renditionTypeFilterField
            End Get
            Set(ByVal value As RenditionTypeFilter)
                Me.renditionTypeFilterField = value
                Me.RaisePropertyChanged("renditionTypeFilter")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property renditionTypeFilterSpecified() As Boolean
            Get
                Return Me.renditionTypeFilterFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.renditionTypeFilterFieldSpecified = value
                Me.RaisePropertyChanged("renditionTypeFilterSpecified")
            End Set
        End Property

        ''' <summary>
        ''' Setting this without renditionOptionSpecified leaves the stored value in memory only.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property renditionOption() As RenditionOption
            Get
                Return Me.renditionOptionField
            End Get
            Set(ByVal value As RenditionOption)
                Me.renditionOptionField = value
                Me.RaisePropertyChanged("renditionOption")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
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
        ''' Plain string attribute. Assigning Nothing removes it from the serialized output.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property contentReturnType() As String
            Get
                Return Me.contentReturnTypeField
            End Get
            Set(ByVal value As String)
                Me.contentReturnTypeField = value
                Me.RaisePropertyChanged("contentReturnType")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property postTransferAction() As String
            Get
                Return Me.postTransferActionField
            End Get
            Set(ByVal value As String)
                Me.postTransferActionField = value
                Me.RaisePropertyChanged("postTransferAction")
            End Set
        End Property

        ''' <summary>
        ''' Emitted only alongside urlReturnPolicySpecified = True. After deserialization, that flag
        ''' shows whether the attribute was present.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property urlReturnPolicy() As UrlReturnPolicy
            Get
                Return Me.urlReturnPolicyField
            End Get
            Set(ByVal value As UrlReturnPolicy)
                Me.urlReturnPolicyField = value
                Me.RaisePropertyChanged("urlReturnPolicy")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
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

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
    <System.SerializableAttribute()>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://profiles.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ContentTransferProfile
        Inherits Galtarix.Documentum.Connector.DQuery.Profile

        ''' <summary>
        ''' The only child element this class adds. It holds a nested ActivityInfo object rather
        ''' than a scalar and is left out while Nothing.
        ''' </summary>
        Private activityInfoField As ActivityInfo

        Private transferModeField As ContentTransferMode

        ''' <summary>
        ''' Starts False, so transferMode is omitted until a caller sets both it and this flag.
        ''' </summary>
        Private transferModeFieldSpecified As Boolean

        Private geolocationField As String

        ''' <summary>
        ''' These three Boolean fields have no Specified partner, so each is always written as
        ''' "true" or "false". A new profile therefore sends all three as false, not as absent.
        ''' </summary>
        Private allowCachedContentTransferField As Boolean

        Private allowAsyncContentTransferField As Boolean

        Private isProcessOLELinksField As Boolean

        ''' <summary>
        ''' Written only when not Nothing, like geolocation and destinationDirectory.
        ''' </summary>
        Private xmlApplicationNameField As String

        Private contentRegistryOptionField As ContentRegistryOption

        ''' <summary>
        ''' Decides whether contentRegistryOption is written. It starts False.
        ''' </summary>
        Private contentRegistryOptionFieldSpecified As Boolean

        Private destinationDirectoryField As String

        ''' <summary>
        ''' Order:=0 fixes where this element falls among the element members. All other members of
        ''' this class are attributes, which XmlSerializer writes regardless of Order.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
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
        ''' Uses the Specified pattern: transferModeSpecified must be True for the attribute to be
        ''' written.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property transferMode() As ContentTransferMode
            Get
                Return Me.transferModeField
            End Get
            Set(ByVal value As ContentTransferMode)
                Me.transferModeField = value
                Me.RaisePropertyChanged("transferMode")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property transferModeSpecified() As Boolean
            Get
                Return Me.transferModeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.transferModeFieldSpecified = value
                Me.RaisePropertyChanged("transferModeSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property geolocation() As String
            Get
                Return Me.geolocationField
            End Get
            Set(ByVal value As String)
                Me.geolocationField = value
                Me.RaisePropertyChanged("geolocation")
            End Set
        End Property

        ''' <summary>
        ''' Always written because no Specified flag exists. Leaving it unset sends
        ''' allowCachedContentTransfer="false".
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property allowCachedContentTransfer() As Boolean
            Get
                Return Me.allowCachedContentTransferField
            End Get
            Set(ByVal value As Boolean)
                Me.allowCachedContentTransferField = value
                Me.RaisePropertyChanged("allowCachedContentTransfer")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property allowAsyncContentTransfer() As Boolean
            Get
                Return Me.allowAsyncContentTransferField
            End Get
            Set(ByVal value As Boolean)
                Me.allowAsyncContentTransferField = value
                Me.RaisePropertyChanged("allowAsyncContentTransfer")
            End Set
        End Property

        ''' <summary>
        ''' Always written; the default is false.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isProcessOLELinks() As Boolean
            Get
                Return Me.isProcessOLELinksField
            End Get
            Set(ByVal value As Boolean)
                Me.isProcessOLELinksField = value
                Me.RaisePropertyChanged("isProcessOLELinks")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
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
        ''' Written only while contentRegistryOptionSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property contentRegistryOption() As ContentRegistryOption
            Get
                Return Me.contentRegistryOptionField
            End Get
            Set(ByVal value As ContentRegistryOption)
                Me.contentRegistryOptionField = value
                Me.RaisePropertyChanged("contentRegistryOption")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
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
        ''' Plain string attribute. The setter does not check that the text forms a path.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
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

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
    <System.SerializableAttribute()>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Class OperationOptions
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Written as the first child element. It is omitted while Nothing.
        ''' </summary>
        Private propertiesField As PropertySet

        ''' <summary>
        ''' Holds the array as assigned. Each entry becomes one Profiles element in the XML.
        ''' </summary>
        Private profilesField() As Profile

        ''' <summary>
        ''' Order:=0 and Order:=1 on Profiles make Properties come before every Profiles element in
        ''' the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Properties() As PropertySet
            Get
                Return Me.propertiesField
            End Get
            Set(ByVal value As PropertySet)
                Me.propertiesField = value
                Me.RaisePropertyChanged("Properties")
            End Set
        End Property

        ''' <summary>
        ''' XmlElement on an array, rather than XmlArray, writes each entry as a sibling Profiles
        ''' element with no wrapping element. A Nothing or empty array writes none.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Profiles", Order:=1)>  _
        Public Property Profiles() As Profile()
            Get
                Return Me.profilesField
            End Get
            Set(ByVal value() As Profile)
                ' The array reference is stored as given, so changing its elements later raises no
                ' notification; only replacing the whole array raises "Profiles".
                Me.profilesField = value
                Me.RaisePropertyChanged("Profiles")
            End Set
        End Property

        ''' <summary>
        ''' Handlers subscribe here. With none attached, RaiseEvent does nothing, and the setters
        ''' only store values.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Used by both setters in the class. It is Protected, so a subclass could raise
        ''' notifications with this instance as the sender.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Each call creates new event arguments that carry only the property name, not the old
            ' or new value.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
    <System.SerializableAttribute()>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class QueryExecution
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Written only when not Nothing. It is the only String member of this class.
        ''' </summary>
        Private queryIdField As String

        ''' <summary>
        ''' A Long, so this index can go beyond the Integer range used by the two count fields. Like
        ''' them, it has no Specified flag and is always written.
        ''' </summary>
        Private startingIndexField As Long

        ''' <summary>
        ''' Always written. For example, a QueryExecution with only queryId = "q1" serializes as
        ''' queryId="q1" startingIndex="0" maxResultCount="0" maxResultPerSource="0", with no
        ''' cacheStrategyType.
        ''' </summary>
        Private maxResultCountField As Integer

        ''' <summary>
        ''' Separate from maxResultCount. Nothing here relates the two limits, and neither setter
        ''' checks the range.
        ''' </summary>
        Private maxResultPerSourceField As Integer

        Private cacheStrategyTypeField As CacheStrategyType

        ''' <summary>
        ''' Starts False, so cacheStrategyType is omitted until this flag is set.
        ''' </summary>
        Private cacheStrategyTypeFieldSpecified As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property queryId() As String
            Get
                Return Me.queryIdField
            End Get
            Set(ByVal value As String)
                Me.queryIdField = value
                Me.RaisePropertyChanged("queryId")
            End Set
        End Property

        ''' <summary>
        ''' The setter accepts any Long, including negative values, and stores it unchanged.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property startingIndex() As Long
            Get
                Return Me.startingIndexField
            End Get
            Set(ByVal value As Long)
                Me.startingIndexField = value
                Me.RaisePropertyChanged("startingIndex")
            End Set
        End Property

        ''' <summary>
        ''' Zero is written as "0" rather than left out, so any meaning given to zero depends on
        ''' whoever reads the XML.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property maxResultCount() As Integer
            Get
                Return Me.maxResultCountField
            End Get
            Set(ByVal value As Integer)
                Me.maxResultCountField = value
                Me.RaisePropertyChanged("maxResultCount")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property maxResultPerSource() As Integer
            Get
                Return Me.maxResultPerSourceField
            End Get
            Set(ByVal value As Integer)
                Me.maxResultPerSourceField = value
                Me.RaisePropertyChanged("maxResultPerSource")
            End Set
        End Property

        ''' <summary>
        ''' Written only when cacheStrategyTypeSpecified is True. Otherwise the attribute is left
        ''' out even if a value was stored.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property cacheStrategyType() As CacheStrategyType
            Get
                Return Me.cacheStrategyTypeField
            End Get
            Set(ByVal value As CacheStrategyType)
                Me.cacheStrategyTypeField = value
                Me.RaisePropertyChanged("cacheStrategyType")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property cacheStrategyTypeSpecified() As Boolean
            Get
                Return Me.cacheStrategyTypeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.cacheStrategyTypeFieldSpecified = value
                Me.RaisePropertyChanged("cacheStrategyTypeSpecified")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Same helper as in OperationOptions. Every setter above sends its own property name.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
    <System.SerializableAttribute()>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class OrderByClause
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' The name of the field to sort on, written as an XML attribute that is itself called
        ''' "attribute". Omitted while Nothing.
        ''' </summary>
        Private attributeField As String

        ''' <summary>
        ''' Has no Specified flag, so a new clause always carries isAscending="false" until a caller
        ''' sets it to True.
        ''' </summary>
        Private isAscendingField As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property attribute() As String
            Get
                Return Me.attributeField
            End Get
            Set(ByVal value As String)
                Me.attributeField = value
                Me.RaisePropertyChanged("attribute")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isAscending() As Boolean
            Get
                Return Me.isAscendingField
            End Get
            Set(ByVal value As Boolean)
                ' Each new assignment raises "isAscending", including one that repeats the current
                ' value.
                Me.isAscendingField = value
                Me.RaisePropertyChanged("isAscending")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
    <System.SerializableAttribute()>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(SimpleValue)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ValueList)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RangeValue)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RelativeDateValue))>  _
    Public MustInherit Class ExpressionValue
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' ExpressionValue holds no data of its own, only this notification plumbing for its
        ''' subclasses. Its four XmlInclude entries let a member typed as ExpressionValue serialize
        ''' as SimpleValue, ValueList, RangeValue or RelativeDateValue, marked by xsi:type.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Subclasses call this from their setters because the event itself can be raised only
        ''' inside the class that declares it.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
    <System.SerializableAttribute()>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ValueList
        Inherits ExpressionValue

        ''' <summary>
        ''' Each string becomes its own sibling element named "values", with no wrapper. A Nothing
        ''' array writes nothing.
        ''' </summary>
        Private valuesField() As String

        <System.Xml.Serialization.XmlElementAttribute("values", Order:=0)>  _
        Public Property values() As String()
            Get
                Return Me.valuesField
            End Get
            Set(ByVal value() As String)
                ' Keeps the caller's array reference, so later edits to its items raise no
                ' notification.
                Me.valuesField = value
                Me.RaisePropertyChanged("values")
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
    <System.SerializableAttribute()>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class SimpleValue
        Inherits ExpressionValue

        ''' <summary>
        ''' The single comparison value, written as an attribute and left out while Nothing.
        ''' </summary>
        Private valueField As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property value() As String
            Get
                Return Me.valueField
            End Get
            Set(ByVal value As String)
                ' Inside this setter, value is the parameter and the property shares its name.
                ' Storing through Me.valueField makes clear that the field is being assigned.
                Me.valueField = value
                Me.RaisePropertyChanged("value")
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
    <System.SerializableAttribute()>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class RelativeDateValue
        Inherits ExpressionValue

        ''' <summary>
        ''' An Integer with no Specified flag, so it is always written, even when zero.
        ''' </summary>
        Private valueField As Integer

        Private unitField As TimeUnit

        ''' <summary>
        ''' Starts False, so a RelativeDateValue with value = 3 and no flag set serializes as
        ''' value="3" with no unit attribute.
        ''' </summary>
        Private unitFieldSpecified As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property value() As Integer
            Get
                Return Me.valueField
            End Get
            Set(ByVal value As Integer)
                Me.valueField = value
                Me.RaisePropertyChanged("value")
            End Set
        End Property

        ''' <summary>
        ''' Written only while unitSpecified is True. Assigning unit alone does not set that flag.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property unit() As TimeUnit
            Get
                Return Me.unitField
            End Get
            Set(ByVal value As TimeUnit)
                Me.unitField = value
                Me.RaisePropertyChanged("unit")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property unitSpecified() As Boolean
            Get
                Return Me.unitFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.unitFieldSpecified = value
                Me.RaisePropertyChanged("unitSpecified")
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
    <System.SerializableAttribute()>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class RangeValue
        Inherits ExpressionValue

        ''' <summary>
        ''' Both ends are strings, written independently: either is omitted while Nothing, so a
        ''' range can carry only one end. Nothing here compares fromValue with toValue.
        ''' </summary>
        Private fromValueField As String

        Private toValueField As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property fromValue() As String
            Get
                Return Me.fromValueField
            End Get
            Set(ByVal value As String)
                Me.fromValueField = value
                Me.RaisePropertyChanged("fromValue")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property toValue() As String
            Get
                Return Me.toValueField
            End Get
            Set(ByVal value As String)
                Me.toValueField = value
                Me.RaisePropertyChanged("toValue")
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
    <System.SerializableAttribute()>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
    <System.Xml.Serialization.XmlIncludeAttribute(GetType(PropertyExpression)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ExpressionSet)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FullTextExpression))>  _
    Public MustInherit Class Expression
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Expression is abstract, with no data of its own. Its XmlInclude list lets members and
        ''' arrays typed as Expression hold PropertyExpression, ExpressionSet or FullTextExpression,
        ''' each told apart by xsi:type.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Called by every setter in the three subclasses, since only this class can raise
        ''' PropertyChanged.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
    <System.SerializableAttribute()>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class PropertyExpression
        Inherits Expression

        ''' <summary>
        ''' The right-hand side of the expression, typed as the abstract ExpressionValue. It is
        ''' serialized as a child element whose xsi:type names the concrete value class.
        ''' </summary>
        Private valueField As ExpressionValue

        ''' <summary>
        ''' The name of the property being tested, written as an attribute called "property".
        ''' </summary>
        Private propertyField As String

        Private conditionField As Condition

        ''' <summary>
        ''' Starts False, so condition is left out unless this flag is also set.
        ''' </summary>
        Private conditionFieldSpecified As Boolean

        Private dataTypeField As DataType

        ''' <summary>
        ''' Controls whether dataType is written. It starts False, like conditionFieldSpecified.
        ''' </summary>
        Private dataTypeFieldSpecified As Boolean

        ''' <summary>
        ''' Held as text rather than Boolean, so it is written exactly as assigned and left out
        ''' while Nothing.
        ''' </summary>
        Private isRepeatedField As String

        ''' <summary>
        ''' No Specified flag, so it is always written. The default sends isCaseSensitive="false".
        ''' </summary>
        Private isCaseSensitiveField As Boolean

        ''' <summary>
        ''' The only element member of PropertyExpression. All other members are attributes.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property value() As ExpressionValue
            Get
                Return Me.valueField
            End Get
            Set(ByVal value As ExpressionValue)
                Me.valueField = value
                Me.RaisePropertyChanged("value")
            End Set
        End Property

        ''' <summary>
        ''' Brackets escape the Property keyword. The XML attribute and the change notification both
        ''' use the plain name "property".
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property [property]() As String
            Get
                Return Me.propertyField
            End Get
            Set(ByVal value As String)
                Me.propertyField = value
                Me.RaisePropertyChanged("property")
            End Set
        End Property

        ''' <summary>
        ''' Written only while conditionSpecified is True. Setting condition does not set that flag.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property condition() As Condition
            Get
                Return Me.conditionField
            End Get
            Set(ByVal value As Condition)
                Me.conditionField = value
                Me.RaisePropertyChanged("condition")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property conditionSpecified() As Boolean
            Get
                Return Me.conditionFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.conditionFieldSpecified = value
                Me.RaisePropertyChanged("conditionSpecified")
            End Set
        End Property

        ''' <summary>
        ''' Same rule: dataType appears in the XML only when dataTypeSpecified is True.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property dataType() As DataType
            Get
                Return Me.dataTypeField
            End Get
            Set(ByVal value As DataType)
                Me.dataTypeField = value
                Me.RaisePropertyChanged("dataType")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property dataTypeSpecified() As Boolean
            Get
                Return Me.dataTypeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.dataTypeFieldSpecified = value
                Me.RaisePropertyChanged("dataTypeSpecified")
            End Set
        End Property

        ''' <summary>
        ''' Any string is accepted. Nothing checks it for boolean-like text.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isRepeated() As String
            Get
                Return Me.isRepeatedField
            End Get
            Set(ByVal value As String)
                Me.isRepeatedField = value
                Me.RaisePropertyChanged("isRepeated")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isCaseSensitive() As Boolean
            Get
                Return Me.isCaseSensitiveField
            End Get
            Set(ByVal value As Boolean)
                Me.isCaseSensitiveField = value
                Me.RaisePropertyChanged("isCaseSensitive")
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
    <System.SerializableAttribute()>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class FullTextExpression
        Inherits Expression

        ''' <summary>
        ''' The full-text search text, written as the value attribute and left out while Nothing.
        ''' </summary>
        Private valueField As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property value() As String
            Get
                Return Me.valueField
            End Get
            Set(ByVal value As String)
                Me.valueField = value
                Me.RaisePropertyChanged("value")
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
    <System.SerializableAttribute()>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ExpressionSet
        Inherits Expression

        ''' <summary>
        ''' Each entry can itself be an ExpressionSet, so sets nest into a tree of any depth.
        ''' Nothing here guards against an array that contains its own parent.
        ''' </summary>
        Private expressionsField() As Expression

        Private operatorField As ExpressionSetOperator

        ''' <summary>
        ''' Starts False, so operator is omitted until a caller sets this flag too.
        ''' </summary>
        Private operatorFieldSpecified As Boolean

        ''' <summary>
        ''' Each child is written as a sibling "expressions" element carrying xsi:type for its
        ''' concrete class, with no wrapper. A Nothing array writes no children.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("expressions", Order:=0)>  _
        Public Property expressions() As Expression()
            Get
                Return Me.expressionsField
            End Get
            Set(ByVal value() As Expression)
                ' Stores the caller's array reference unchanged. Later edits to its items raise no
                ' notification.
                Me.expressionsField = value
                Me.RaisePropertyChanged("expressions")
            End Set
        End Property

        ''' <summary>
        ''' Brackets escape the Operator keyword. The XML attribute and the notification use
        ''' "operator".
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property [operator]() As ExpressionSetOperator
            Get
                Return Me.operatorField
            End Get
            Set(ByVal value As ExpressionSetOperator)
                Me.operatorField = value
                Me.RaisePropertyChanged("operator")
            End Set
        End Property

        ''' <summary>
        ''' Decides whether operator is written. XmlSerializer sets it True when reading an operator
        ''' attribute back.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property operatorSpecified() As Boolean
            Get
                Return Me.operatorFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.operatorFieldSpecified = value
                Me.RaisePropertyChanged("operatorSpecified")
            End Set
        End Property
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
    <System.SerializableAttribute()>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ExpressionScope
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' The root of the expression tree for this scope, written as a child element and left out
        ''' while Nothing.
        ''' </summary>
        Private expressionSetField As ExpressionSet

        ''' <summary>
        ''' Written as an attribute next to expressionSet. Nothing here ties the two together or
        ''' checks the name.
        ''' </summary>
        Private repositoryNameField As String

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property expressionSet() As ExpressionSet
            Get
                Return Me.expressionSetField
            End Get
            Set(ByVal value As ExpressionSet)
                ' Replacing the whole set raises "expressionSet". Changes inside the tree notify
                ' only through the nested objects' own events.
                Me.expressionSetField = value
                Me.RaisePropertyChanged("expressionSet")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property repositoryName() As String
            Get
                Return Me.repositoryNameField
            End Get
            Set(ByVal value As String)
                Me.repositoryNameField = value
                Me.RaisePropertyChanged("repositoryName")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
    <System.SerializableAttribute()>  _
    <System.Diagnostics.DebuggerStepThroughAttribute()>  _
    <System.ComponentModel.DesignerCategoryAttribute("code")>  _
    <System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class PartitionScope
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Both members of PartitionScope are plain string attributes, each left out while Nothing
        ''' and neither checked against the other.
        ''' </summary>
        Private partitionNameField As String

        Private repositoryNameField As String

        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property partitionName() As String
            Get
                Return Me.partitionNameField
            End Get
            Set(ByVal value As String)
                Me.partitionNameField = value
                Me.RaisePropertyChanged("partitionName")
            End Set
        End Property

        ''' <summary>
        ''' Same attribute name as ExpressionScope.repositoryName, so both scope types write the
        ''' repository the same way.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property repositoryName() As String
            Get
                Return Me.repositoryNameField
            End Get
            Set(ByVal value As String)
                Me.repositoryNameField = value
                Me.RaisePropertyChanged("repositoryName")
            End Set
        End Property

        ''' <summary>
        ''' As in the other root classes, handlers receive this instance as the sender and only the
        ''' property name as arguments.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
