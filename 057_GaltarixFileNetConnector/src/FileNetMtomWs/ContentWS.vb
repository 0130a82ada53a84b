' Defines XmlSerializer data classes for search and content-retrieval messages in the schema
' namespace named on each XmlType attribute. Code builds these objects, and they are written to or
' read from XML. The requests nest. A RepositorySearch or GetSearchMetadataRequest holds a
' SearchScopeType, which is an ObjectStoreScope or a MergedScope holding further scopes. A
' GetContentRequest holds ContentRequestType items, and each of those may carry an
' ElementSpecificationType. Every setter stores the value and then raises PropertyChanged with the
' property's name. Each optional value-type attribute is paired with an XxxSpecified flag, and
' that flag alone decides whether the attribute is written.
Namespace FileNetMtomWs
    ''' <summary>
    ''' Sets up a principal search. The two strings become child elements in the order their Order
    ''' values give, and the flags and enum choices become attributes of the same element. Change
    ''' notification goes through the RaisePropertyChanged inherited from SearchRequestType.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")> _
    Public Class PrincipalSearch
        Inherits SearchRequestType

        ''' <summary>
        ''' When this is Nothing, XmlSerializer leaves out the SearchRealm element entirely. An
        ''' empty string still writes an empty element, so the two cases reach the receiver
        ''' differently.
        ''' </summary>
        Private searchRealmField As String

        Private searchPatternField As String

        ''' <summary>
        ''' Pairs with includeUsersFieldSpecified, and the attribute is written only while that flag
        ''' is True. For example, includeUsers = True with includeUsersSpecified left False sends no
        ''' includeUsers attribute at all.
        ''' </summary>
        Private includeUsersField As Boolean

        ''' <summary>
        ''' When reading, the serializer sets this to True only if the attribute was present. After
        ''' deserializing, it therefore separates a sent False from a missing attribute, which the
        ''' Boolean value alone cannot do.
        ''' </summary>
        Private includeUsersFieldSpecified As Boolean

        Private includeGroupsField As Boolean

        Private includeGroupsFieldSpecified As Boolean

        ''' <summary>
        ''' An enum has no Nothing state, so its Specified flag is the only way to leave the
        ''' attribute out. An untouched field holds the enum's zero value.
        ''' </summary>
        Private principalSearchTypeField As PrincipalSearchPrincipalSearchType

        Private principalSearchTypeFieldSpecified As Boolean

        ''' <summary>
        ''' Follows the same pairing rule as principalSearchType: the value reaches the XML only
        ''' while principalSearchAttributeFieldSpecified is True.
        ''' </summary>
        Private principalSearchAttributeField As PrincipalSearchPrincipalSearchAttribute

        Private principalSearchAttributeFieldSpecified As Boolean

        ''' <summary>
        ''' Follows the same pairing rule as the other enum fields: the value reaches the XML only
        ''' while principalSortFieldSpecified is True.
        ''' </summary>
        Private principalSortField As PrincipalSearchPrincipalSort

        Private principalSortFieldSpecified As Boolean

        ''' <summary>
        ''' Once one element-mapped member of a class has an Order, XmlSerializer requires every
        ''' element-mapped member of that class to have one. Here SearchRealm is written before
        ''' SearchPattern.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)> _
        Public Property SearchRealm() As String
            Get
                Return Me.searchRealmField
            End Get
            Set(value As String)
                Me.searchRealmField = value
                ' Raised on every assignment, even when the new value equals the old one, so
                ' listeners cannot treat the event as proof of a change.
                Me.RaisePropertyChanged("SearchRealm")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)> _
        Public Property SearchPattern() As String
            Get
                Return Me.searchPatternField
            End Get
            Set(value As String)
                Me.searchPatternField = value
                Me.RaisePropertyChanged("SearchPattern")
            End Set
        End Property

        ''' <summary>
        ''' Mapped to an XML attribute, not an element. The serializer checks includeUsersSpecified
        ''' before writing it.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property includeUsers() As Boolean
            Get
                Return Me.includeUsersField
            End Get
            Set(value As Boolean)
                Me.includeUsersField = value
                Me.RaisePropertyChanged("includeUsers")
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps this flag out of the XML. XmlSerializer links it to includeUsers only
        ''' through the MemberNameSpecified naming pattern, so renaming either property breaks the
        ''' pairing.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property includeUsersSpecified() As Boolean
            Get
                Return Me.includeUsersFieldSpecified
            End Get
            Set(value As Boolean)
                Me.includeUsersFieldSpecified = value
                Me.RaisePropertyChanged("includeUsersSpecified")
            End Set
        End Property

        ''' <summary>
        ''' Setting this alone changes nothing on the wire; includeGroupsSpecified must also be True
        ''' for the attribute to be written.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property includeGroups() As Boolean
            Get
                Return Me.includeGroupsField
            End Get
            Set(value As Boolean)
                Me.includeGroupsField = value
                Me.RaisePropertyChanged("includeGroups")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property includeGroupsSpecified() As Boolean
            Get
                Return Me.includeGroupsFieldSpecified
            End Get
            Set(value As Boolean)
                Me.includeGroupsFieldSpecified = value
                Me.RaisePropertyChanged("includeGroupsSpecified")
            End Set
        End Property

        ''' <summary>
        ''' Assigning a value here does not set principalSearchTypeSpecified. A caller must set both
        ''' before the choice is serialized.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property principalSearchType() As PrincipalSearchPrincipalSearchType
            Get
                Return Me.principalSearchTypeField
            End Get
            Set(value As PrincipalSearchPrincipalSearchType)
                Me.principalSearchTypeField = value
                Me.RaisePropertyChanged("principalSearchType")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property principalSearchTypeSpecified() As Boolean
            Get
                Return Me.principalSearchTypeFieldSpecified
            End Get
            Set(value As Boolean)
                Me.principalSearchTypeFieldSpecified = value
                Me.RaisePropertyChanged("principalSearchTypeSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property principalSearchAttribute() As PrincipalSearchPrincipalSearchAttribute
            Get
                Return Me.principalSearchAttributeField
            End Get
            Set(value As PrincipalSearchPrincipalSearchAttribute)
                Me.principalSearchAttributeField = value
                Me.RaisePropertyChanged("principalSearchAttribute")
            End Set
        End Property

        ''' <summary>
        ''' Ignored by the XML mapping itself. It only switches the principalSearchAttribute
        ''' attribute on or off during serialization.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property principalSearchAttributeSpecified() As Boolean
            Get
                Return Me.principalSearchAttributeFieldSpecified
            End Get
            Set(value As Boolean)
                Me.principalSearchAttributeFieldSpecified = value
                Me.RaisePropertyChanged("principalSearchAttributeSpecified")
            End Set
        End Property

        ''' <summary>
        ''' Serialized as an attribute only while principalSortSpecified is True. Otherwise the
        ''' element carries no sort attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property principalSort() As PrincipalSearchPrincipalSort
            Get
                Return Me.principalSortField
            End Get
            Set(value As PrincipalSearchPrincipalSort)
                Me.principalSortField = value
                Me.RaisePropertyChanged("principalSort")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property principalSortSpecified() As Boolean
            Get
                Return Me.principalSortFieldSpecified
            End Get
            Set(value As Boolean)
                Me.principalSortFieldSpecified = value
                Me.RaisePropertyChanged("principalSortSpecified")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Sets up a query search. SearchScope is written before SearchSQL, and the mode attribute is
    ''' optional through its Specified flag. Notification again relies on the inherited
    ''' RaisePropertyChanged.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")> _
    Public Class RepositorySearch
        Inherits SearchRequestType

        ''' <summary>
        ''' Declared as the abstract SearchScopeType, so it holds an ObjectStoreScope or a
        ''' MergedScope. The serializer marks the element with xsi:type to record which subclass was
        ''' written.
        ''' </summary>
        Private searchScopeField As SearchScopeType

        ''' <summary>
        ''' Written as element text, and the serializer escapes characters such as &lt; and &amp; in
        ''' the query. The string should therefore hold the plain query text, not text that is
        ''' already escaped.
        ''' </summary>
        Private searchSQLField As String

        Private repositorySearchModeField As RepositorySearchModeType

        ''' <summary>
        ''' The repositorySearchMode attribute is written only while this is True. After reading, it
        ''' shows whether the attribute was present.
        ''' </summary>
        Private repositorySearchModeFieldSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)> _
        Public Property SearchScope() As SearchScopeType
            Get
                Return Me.searchScopeField
            End Get
            Set(value As SearchScopeType)
                Me.searchScopeField = value
                Me.RaisePropertyChanged("SearchScope")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)> _
        Public Property SearchSQL() As String
            Get
                Return Me.searchSQLField
            End Get
            Set(value As String)
                Me.searchSQLField = value
                Me.RaisePropertyChanged("SearchSQL")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property repositorySearchMode() As RepositorySearchModeType
            Get
                Return Me.repositorySearchModeField
            End Get
            Set(value As RepositorySearchModeType)
                Me.repositorySearchModeField = value
                Me.RaisePropertyChanged("repositorySearchMode")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property repositorySearchModeSpecified() As Boolean
            Get
                Return Me.repositorySearchModeFieldSpecified
            End Get
            Set(value As Boolean)
                Me.repositorySearchModeFieldSpecified = value
                Me.RaisePropertyChanged("repositorySearchModeSpecified")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The two XmlInclude entries let the serializer accept these subclasses wherever a
    ''' SearchScopeType is declared. Any other subclass assigned to such a member is rejected by
    ''' XmlSerializer because it is not listed here. MustInherit means a scope value is always one
    ''' of the subclasses.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema"), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MergedScope)), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ObjectStoreScope))> _
    Public MustInherit Class SearchScopeType
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Declared once here and shared by both scope subclasses, whose setters raise it through
        ''' RaisePropertyChanged below.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Protected, so only subclasses can notify. RaiseEvent does nothing when no handler is
        ''' attached, so setters also work with no listeners.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Combines several scopes into one. Each component is itself a SearchScopeType, so merged
    ''' scopes can nest inside each other as deep as the caller builds them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")> _
    Public Class MergedScope
        Inherits SearchScopeType

        ''' <summary>
        ''' Each array item is written as its own ComponentScope element, with no wrapper element
        ''' around them. Nothing writes none, and on reading the serializer builds a new array from
        ''' the repeated elements.
        ''' </summary>
        Private componentScopeField() As SearchScopeType

        Private mergeModeField As MergedScopeMergeMode

        ''' <summary>
        ''' Governs whether the mergeMode attribute is written. Leave it False to send the merged
        ''' scope without a mode.
        ''' </summary>
        Private mergeModeFieldSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute("ComponentScope", Order:=0)> _
        Public Property ComponentScope() As SearchScopeType()
            Get
                Return Me.componentScopeField
            End Get
            Set(value As SearchScopeType())
                ' Only the array reference is stored. Replacing items inside the array raises no
                ' PropertyChanged; only assigning a whole array does.
                Me.componentScopeField = value
                Me.RaisePropertyChanged("ComponentScope")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property mergeMode() As MergedScopeMergeMode
            Get
                Return Me.mergeModeField
            End Get
            Set(value As MergedScopeMergeMode)
                Me.mergeModeField = value
                Me.RaisePropertyChanged("mergeMode")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property mergeModeSpecified() As Boolean
            Get
                Return Me.mergeModeFieldSpecified
            End Get
            Set(value As Boolean)
                Me.mergeModeFieldSpecified = value
                Me.RaisePropertyChanged("mergeModeSpecified")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Names a single object store in an attribute. String attributes need no Specified flag: the
    ''' serializer omits the attribute when the value is Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")> _
    Public Class ObjectStoreScope
        Inherits SearchScopeType

        Private objectStoreField As String

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property objectStore() As String
            Get
                Return Me.objectStoreField
            End Get
            Set(value As String)
                Me.objectStoreField = value
                Me.RaisePropertyChanged("objectStore")
            End Set
        End Property
    End Class


    ''' <summary>
    ''' With AnonymousType set, this maps to the unnamed type of a schema element rather than to a
    ''' named type. Unlike the search classes, it implements INotifyPropertyChanged itself, with its
    ''' own event and raiser.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema", AnonymousType:=True)> _
    Public Class GetSearchMetadataRequest
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Takes the same abstract scope as RepositorySearch, so a single store or any tree of
        ''' MergedScope components can be sent.
        ''' </summary>
        Private searchScopeField As SearchScopeType

        ''' <summary>
        ''' Written second, between SearchScope and PropertyFilter. Nothing omits the element.
        ''' </summary>
        Private classFilterField As String

        Private propertyFilterField As PropertyFilterType

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)> _
        Public Property SearchScope() As SearchScopeType
            Get
                Return Me.searchScopeField
            End Get
            Set(value As SearchScopeType)
                Me.searchScopeField = value
                Me.RaisePropertyChanged("SearchScope")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)> _
        Public Property ClassFilter() As String
            Get
                Return Me.classFilterField
            End Get
            Set(value As String)
                Me.classFilterField = value
                Me.RaisePropertyChanged("ClassFilter")
            End Set
        End Property

        ''' <summary>
        ''' Written last, because its Order is 2. It is a reference type, so Nothing leaves the
        ''' element out with no Specified flag.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)> _
        Public Property PropertyFilter() As PropertyFilterType
            Get
                Return Me.propertyFilterField
            End Get
            Set(value As PropertyFilterType)
                Me.propertyFilterField = value
                Me.RaisePropertyChanged("PropertyFilter")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Called by every setter after the field is stored, so handlers that read the property see
        ''' the new value.
        ''' </summary>
        Protected Sub RaisePropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Inherits ObjectSetType and adds only the metadataEpochId attribute. Its setter relies on a
    ''' RaisePropertyChanged supplied through that base type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema", AnonymousType:=True)> _
    Public Class GetSearchMetadataResponse
        Inherits ObjectSetType

        ''' <summary>
        ''' A string attribute, so it is absent from the XML when Nothing and is read back as
        ''' Nothing when the attribute is missing.
        ''' </summary>
        Private metadataEpochIdField As String

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property metadataEpochId() As String
            Get
                Return Me.metadataEpochIdField
            End Get
            Set(value As String)
                Me.metadataEpochIdField = value
                Me.RaisePropertyChanged("metadataEpochId")
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Batches content requests. Each array item becomes a repeated ContentRequest element, in
    ''' array order, under this request's element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema", AnonymousType:=True)> _
    Public Class GetContentRequest
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Nothing writes no ContentRequest elements. An empty array also writes none, so the two
        ''' cases look the same on the wire.
        ''' </summary>
        Private contentRequestField() As ContentRequestType

        ''' <summary>
        ''' Written only together with validateOnlySpecified = True. A False value with the flag set
        ''' is sent explicitly as false.
        ''' </summary>
        Private validateOnlyField As Boolean

        Private validateOnlyFieldSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute("ContentRequest", Order:=0)> _
        Public Property ContentRequest() As ContentRequestType()
            Get
                Return Me.contentRequestField
            End Get
            Set(value As ContentRequestType())
                Me.contentRequestField = value
                Me.RaisePropertyChanged("ContentRequest")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property validateOnly() As Boolean
            Get
                Return Me.validateOnlyField
            End Get
            Set(value As Boolean)
                Me.validateOnlyField = value
                Me.RaisePropertyChanged("validateOnly")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property validateOnlySpecified() As Boolean
            Get
                Return Me.validateOnlyFieldSpecified
            End Get
            Set(value As Boolean)
                Me.validateOnlyFieldSpecified = value
                Me.RaisePropertyChanged("validateOnlySpecified")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' The same raise pattern as the other classes that implement the interface themselves;
        ''' each setter calls this after storing its field.
        ''' </summary>
        Protected Sub RaisePropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Pairs an object reference with an optional element selector, written in that order, plus
    ''' optional attributes for the request. Each optional value-type attribute again needs its
    ''' Specified flag.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")> _
    Public Class ContentRequestType
        Implements System.ComponentModel.INotifyPropertyChanged

        Private sourceSpecificationField As ObjectReference

        Private elementSpecificationField As ElementSpecificationType

        ''' <summary>
        ''' DataType ID maps this to xs:ID, whose values must be XML names that are unique within
        ''' the document. Two items in one GetContentRequest with the same id would break that rule.
        ''' </summary>
        Private idField As String

        ''' <summary>
        ''' Takes effect on the wire only while cacheAllowedFieldSpecified is True.
        ''' </summary>
        Private cacheAllowedField As Boolean

        Private cacheAllowedFieldSpecified As Boolean

        ''' <summary>
        ''' A string with no Specified flag: it is omitted when Nothing and written as given
        ''' otherwise.
        ''' </summary>
        Private continueFromField As String

        ''' <summary>
        ''' ULong maps to xs:unsignedLong, so negative offsets cannot be expressed. For example,
        ''' startOffset = 1024 with startOffsetSpecified False sends no startOffset attribute.
        ''' </summary>
        Private startOffsetField As ULong

        Private startOffsetFieldSpecified As Boolean

        ''' <summary>
        ''' Integer maps to xs:int, so the largest value that can be sent is 2147483647. Like
        ''' startOffset, it is written only while its Specified flag is True.
        ''' </summary>
        Private maxBytesField As Integer

        Private maxBytesFieldSpecified As Boolean

        <System.Xml.Serialization.XmlElementAttribute(Order:=0)> _
        Public Property SourceSpecification() As ObjectReference
            Get
                Return Me.sourceSpecificationField
            End Get
            Set(value As ObjectReference)
                Me.sourceSpecificationField = value
                Me.RaisePropertyChanged("SourceSpecification")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=1)> _
        Public Property ElementSpecification() As ElementSpecificationType
            Get
                Return Me.elementSpecificationField
            End Get
            Set(value As ElementSpecificationType)
                Me.elementSpecificationField = value
                Me.RaisePropertyChanged("ElementSpecification")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="ID")> _
        Public Property id() As String
            Get
                Return Me.idField
            End Get
            Set(value As String)
                Me.idField = value
                Me.RaisePropertyChanged("id")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property cacheAllowed() As Boolean
            Get
                Return Me.cacheAllowedField
            End Get
            Set(value As Boolean)
                Me.cacheAllowedField = value
                Me.RaisePropertyChanged("cacheAllowed")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property cacheAllowedSpecified() As Boolean
            Get
                Return Me.cacheAllowedFieldSpecified
            End Get
            Set(value As Boolean)
                Me.cacheAllowedFieldSpecified = value
                Me.RaisePropertyChanged("cacheAllowedSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property continueFrom() As String
            Get
                Return Me.continueFromField
            End Get
            Set(value As String)
                Me.continueFromField = value
                Me.RaisePropertyChanged("continueFrom")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property startOffset() As ULong
            Get
                Return Me.startOffsetField
            End Get
            Set(value As ULong)
                Me.startOffsetField = value
                Me.RaisePropertyChanged("startOffset")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property startOffsetSpecified() As Boolean
            Get
                Return Me.startOffsetFieldSpecified
            End Get
            Set(value As Boolean)
                Me.startOffsetFieldSpecified = value
                Me.RaisePropertyChanged("startOffsetSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property maxBytes() As Integer
            Get
                Return Me.maxBytesField
            End Get
            Set(value As Integer)
                Me.maxBytesField = value
                Me.RaisePropertyChanged("maxBytes")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property maxBytesSpecified() As Boolean
            Get
                Return Me.maxBytesFieldSpecified
            End Get
            Set(value As Boolean)
                Me.maxBytesFieldSpecified = value
                Me.RaisePropertyChanged("maxBytesSpecified")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Shared by all setters in this class. The event argument carries the literal property
        ''' name, so a renamed property needs its string changed too.
        ''' </summary>
        Protected Sub RaisePropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Both attributes are optional Integers with Specified flags. If neither flag is set, an
    ''' instance still serializes as an element with no attributes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.33440"), _
     System.SerializableAttribute(), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.filenet.com/ns/fnce/2006/11/ws/schema")> _
    Public Class ElementSpecificationType
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' An Integer cannot be Nothing, so itemIndex = 0 is sent only when itemIndexFieldSpecified
        ''' is True. Otherwise the receiver sees no index.
        ''' </summary>
        Private itemIndexField As Integer

        Private itemIndexFieldSpecified As Boolean

        ''' <summary>
        ''' Independent of itemIndex. Either attribute, both, or neither may be written, according
        ''' to each one's own flag.
        ''' </summary>
        Private elementSequenceNumberField As Integer

        Private elementSequenceNumberFieldSpecified As Boolean

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property itemIndex() As Integer
            Get
                Return Me.itemIndexField
            End Get
            Set(value As Integer)
                Me.itemIndexField = value
                Me.RaisePropertyChanged("itemIndex")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property itemIndexSpecified() As Boolean
            Get
                Return Me.itemIndexFieldSpecified
            End Get
            Set(value As Boolean)
                Me.itemIndexFieldSpecified = value
                Me.RaisePropertyChanged("itemIndexSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property elementSequenceNumber() As Integer
            Get
                Return Me.elementSequenceNumberField
            End Get
            Set(value As Integer)
                Me.elementSequenceNumberField = value
                Me.RaisePropertyChanged("elementSequenceNumber")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property elementSequenceNumberSpecified() As Boolean
            Get
                Return Me.elementSequenceNumberFieldSpecified
            End Get
            Set(value As Boolean)
                Me.elementSequenceNumberFieldSpecified = value
                Me.RaisePropertyChanged("elementSequenceNumberSpecified")
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Raises PropertyChanged for this class's own subscribers; RaiseEvent does nothing when
        ''' none are attached.
        ''' </summary>
        Protected Sub RaisePropertyChanged(propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

End Namespace
