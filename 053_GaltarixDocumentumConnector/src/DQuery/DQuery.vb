' Models the request and response of a remote SOAP query service, along with the WCF client that
' calls it. A caller fills either a PassthroughQuery or a StructuredQuery, both derived from the
' abstract Query, and adds RepositoryScope entries to a structured query as needed. The caller
' then passes the query, with its execution and options objects, to
' QueryServicePortClient.execute. That overload packs the three into an executeRequest, sends it
' through the client channel, and returns the QueryResult taken from the executeResponse. Each
' property setter in the data classes stores the value and then raises PropertyChanged, so bound
' views see edits; the two message classes use plain fields and raise nothing.
Imports System.Xml.Serialization
Imports System.ServiceModel
Imports System.ComponentModel


Namespace DQuery
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://query.core.datamodel.fs.documentum.emc.com/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class RepositoryScope
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Serialized as an XML attribute of the scope element, not as a child element; while it is
        ''' Nothing, the serializer leaves the attribute out.
        ''' </summary>
        Private repositoryNameField As String
        
        ''' <summary>
        ''' Follows the same attribute rule as repositoryName: Nothing means the attribute is absent
        ''' from the request.
        ''' </summary>
        Private locationPathField As String
        
        ''' <summary>
        ''' Boolean attributes have no Nothing state, so both flags are always written and an
        ''' untouched scope sends False for each.
        ''' </summary>
        Private isDescendField As Boolean
        
        Private isExcludedField As Boolean
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property repositoryName() As String
            Get
                Return Me.repositoryNameField
            End Get
            Set
                ' The field is assigned before the event fires, so a handler that reads the
                ' property back gets the new value.
                Me.repositoryNameField = value
                ' The event fires on every set, including one that stores the same value again;
                ' the name string has to match the property name exactly for bound listeners to
                ' react.
                Me.RaisePropertyChanged("repositoryName")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property locationPath() As String
            Get
                Return Me.locationPathField
            End Get
            Set
                Me.locationPathField = value
                Me.RaisePropertyChanged("locationPath")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isDescend() As Boolean
            Get
                Return Me.isDescendField
            End Get
            Set
                Me.isDescendField = value
                Me.RaisePropertyChanged("isDescend")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isExcluded() As Boolean
            Get
                Return Me.isExcludedField
            End Get
            Set
                Me.isExcludedField = value
                Me.RaisePropertyChanged("isExcluded")
            End Set
        End Property
        
        ''' <summary>
        ''' Listeners attach here; with none attached, RaiseEvent does nothing, so setters work the
        ''' same before any binding exists.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Shared by all four setters; it builds a fresh PropertyChangedEventArgs for each change
        ''' and passes Me as the sender.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://query.core.datamodel.fs.documentum.emc.com/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StructuredQuery)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PassthroughQuery))>  _
    Partial Public MustInherit Class Query
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' A request field typed as Query holds one of its two subclasses, and the XmlInclude
        ''' entries let the serializer write that subclass with an xsi:type marker. The repositories
        ''' array is written as one repeated repositories element per string, with no wrapper, and
        ''' an empty or Nothing array writes none.
        ''' </summary>
        Private repositoriesField() As String
        
        Private transientIdField As String
        
        ''' <summary>
        ''' Order 0 and 1 fix repositories before transientId in the XML; once one element of a type
        ''' carries Order, the serializer requires it on all of that type's elements.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("repositories", Order:=0)>  _
        Public Property repositories() As String()
            Get
                Return Me.repositoriesField
            End Get
            Set
                Me.repositoriesField = value
                Me.RaisePropertyChanged("repositories")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property transientId() As String
            Get
                Return Me.transientIdField
            End Get
            Set
                Me.transientIdField = value
                Me.RaisePropertyChanged("transientId")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected rather than private because a Visual Basic class can raise only events it
        ''' declares itself; PassthroughQuery and StructuredQuery call this to announce changes to
        ''' their own properties.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
    Partial Public Class PassthroughQuery
        Inherits Query
        
        ''' <summary>
        ''' The query text travels as an attribute of the query element, so the serializer escapes
        ''' XML special characters in it and callers pass the raw text.
        ''' </summary>
        Private queryStringField As String
        
        ''' <summary>
        ''' Also an attribute; when left Nothing it is omitted from the request.
        ''' </summary>
        Private typeAliasField As String
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property queryString() As String
            Get
                Return Me.queryStringField
            End Get
            Set
                ' The inherited RaisePropertyChanged fires Query's PropertyChanged, so listeners
                ' attached to the base event also see subclass changes.
                Me.queryStringField = value
                Me.RaisePropertyChanged("queryString")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property typeAlias() As String
            Get
                Return Me.typeAliasField
            End Get
            Set
                Me.typeAliasField = value
                Me.RaisePropertyChanged("typeAlias")
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://query.core.datamodel.fs.documentum.emc.com/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class StructuredQuery
        Inherits Query
        
        ''' <summary>
        ''' The six array and object members below are child elements with Order 0 to 5, placed
        ''' after the inherited repositories and transientId elements; every remaining member is an
        ''' attribute.
        ''' </summary>
        Private scopesField() As RepositoryScope
        
        Private partitionScopesField() As PartitionScope
        
        Private expressionScopesField() As ExpressionScope
        
        ''' <summary>
        ''' A single nested element rather than an array; Nothing omits it from the request.
        ''' </summary>
        Private rootExpressionSetField As ExpressionSet
        
        Private orderByClausesField() As OrderByClause
        
        Private facetDefinitionsField() As FacetDefinition
        
        ''' <summary>
        ''' objectType and dateFormat are optional string attributes, and Nothing omits them.
        ''' </summary>
        Private objectTypeField As String
        
        Private dateFormatField As String
        
        ''' <summary>
        ''' These Boolean flags are always sent, so False is transmitted explicitly even when a flag
        ''' was never set.
        ''' </summary>
        Private isDatabaseSearchField As Boolean
        
        Private isIncludeAllVersionsField As Boolean
        
        Private isIncludeHiddenField As Boolean
        
        ''' <summary>
        ''' Integer attributes are always written, so a never-assigned count goes out as 0; the code
        ''' itself places no range on it.
        ''' </summary>
        Private maxResultsForFacetsField As Integer
        
        Private isHitcountRetrievedField As Boolean
        
        ''' <summary>
        ''' Like maxResultsForFacets, this is sent as 0 unless set, and no check here ties it to
        ''' isHitcountRetrieved.
        ''' </summary>
        Private maxHitcountField As Integer
        
        ''' <summary>
        ''' Each RepositoryScope in the array becomes its own scopes element, carrying the
        ''' attributes defined on RepositoryScope.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("scopes", Order:=0)>  _
        Public Property scopes() As RepositoryScope()
            Get
                Return Me.scopesField
            End Get
            Set
                Me.scopesField = value
                Me.RaisePropertyChanged("scopes")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("partitionScopes", Order:=1)>  _
        Public Property partitionScopes() As PartitionScope()
            Get
                Return Me.partitionScopesField
            End Get
            Set
                Me.partitionScopesField = value
                Me.RaisePropertyChanged("partitionScopes")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("expressionScopes", Order:=2)>  _
        Public Property expressionScopes() As ExpressionScope()
            Get
                Return Me.expressionScopesField
            End Get
            Set
                Me.expressionScopesField = value
                Me.RaisePropertyChanged("expressionScopes")
            End Set
        End Property
        
        ''' <summary>
        ''' With no name given, the element takes the property name rootExpressionSet.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property rootExpressionSet() As ExpressionSet
            Get
                Return Me.rootExpressionSetField
            End Get
            Set
                Me.rootExpressionSetField = value
                Me.RaisePropertyChanged("rootExpressionSet")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("orderByClauses", Order:=4)>  _
        Public Property orderByClauses() As OrderByClause()
            Get
                Return Me.orderByClausesField
            End Get
            Set
                Me.orderByClausesField = value
                Me.RaisePropertyChanged("orderByClauses")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("facetDefinitions", Order:=5)>  _
        Public Property facetDefinitions() As FacetDefinition()
            Get
                Return Me.facetDefinitionsField
            End Get
            Set
                Me.facetDefinitionsField = value
                Me.RaisePropertyChanged("facetDefinitions")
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
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property dateFormat() As String
            Get
                Return Me.dateFormatField
            End Get
            Set
                Me.dateFormatField = value
                Me.RaisePropertyChanged("dateFormat")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isDatabaseSearch() As Boolean
            Get
                Return Me.isDatabaseSearchField
            End Get
            Set
                Me.isDatabaseSearchField = value
                Me.RaisePropertyChanged("isDatabaseSearch")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isIncludeAllVersions() As Boolean
            Get
                Return Me.isIncludeAllVersionsField
            End Get
            Set
                Me.isIncludeAllVersionsField = value
                Me.RaisePropertyChanged("isIncludeAllVersions")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isIncludeHidden() As Boolean
            Get
                Return Me.isIncludeHiddenField
            End Get
            Set
                Me.isIncludeHiddenField = value
                Me.RaisePropertyChanged("isIncludeHidden")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property maxResultsForFacets() As Integer
            Get
                Return Me.maxResultsForFacetsField
            End Get
            Set
                Me.maxResultsForFacetsField = value
                Me.RaisePropertyChanged("maxResultsForFacets")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isHitcountRetrieved() As Boolean
            Get
                Return Me.isHitcountRetrievedField
            End Get
            Set
                Me.isHitcountRetrievedField = value
                Me.RaisePropertyChanged("isHitcountRetrieved")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property maxHitcount() As Integer
            Get
                Return Me.maxHitcountField
            End Get
            Set
                Me.maxHitcountField = value
                Me.RaisePropertyChanged("maxHitcount")
            End Set
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="execute", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Partial Public Class executeRequest
        
        ''' <summary>
        ''' The contract is wrapped, so the body is one execute element holding query, execution and
        ''' options in Order 0, 1 and 2; Unqualified form writes these three child names outside the
        ''' service namespace.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public query As Query
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=1),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public execution As QueryExecution
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=2),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public options As OperationOptions
        
        ''' <summary>
        ''' Leaves all three parts Nothing; because the fields are public, callers can fill them one
        ''' by one, as the client's three-argument execute does.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the given references directly with no checks, so a Nothing argument becomes an
        ''' absent part of the message.
        ''' </summary>
        Public Sub New(ByVal query As Query, ByVal execution As QueryExecution, ByVal options As OperationOptions)
            MyBase.New
            Me.query = query
            Me.execution = execution
            Me.options = options
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="executeResponse", WrapperNamespace:="http://core.services.fs.documentum.emc.com/", IsWrapped:=true)>  _
    Partial Public Class executeResponse
        
        ''' <summary>
        ''' The brackets escape the Visual Basic keyword Return; the XML element name stays return
        ''' and holds the service's QueryResult.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return] As QueryResult
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal [return] As QueryResult)
            MyBase.New
            Me.return = [return]
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Partial Public Class QueryServicePortClient
        Inherits System.ServiceModel.ClientBase(Of DQuery.QueryServicePort)
        Implements DQuery.QueryServicePort
        
        ''' <summary>
        ''' With no arguments, ClientBase reads the endpoint for this contract from application
        ''' configuration, which must then define exactly one such endpoint.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects a named endpoint section from configuration.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes binding and behaviors from the named configuration but sends to the given address
        ''' instead of the configured one.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client from code alone, with no configuration file involved.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Overloads Function execute(ByVal request As DQuery.executeRequest) As DQuery.executeResponse Implements DQuery.QueryServicePort.execute
            ' ClientBase creates the channel on first use. The call blocks until the service
            ' replies, and a SOAP fault or transport failure surfaces as an exception rather than
            ' as a response.
            Return MyBase.Channel.execute(request)
        End Function
        
        ''' <summary>
        ''' This overload hides the message wrapper from callers: the three arguments go into a new
        ''' executeRequest, and only the inner QueryResult comes back.
        ''' </summary>
        Public Overloads Function execute(ByVal query As Query, ByVal execution As QueryExecution, ByVal options As OperationOptions) As QueryResult
            Dim inValue As DQuery.executeRequest = New DQuery.executeRequest()
            inValue.query = query
            inValue.execution = execution
            inValue.options = options
            ' Calling through the QueryServicePort interface routes to the message-contract
            ' overload above rather than back into this one.
            Dim retVal As DQuery.executeResponse = CType(Me,DQuery.QueryServicePort).execute(inValue)
            ' Unwraps the single return member; the executeResponse object itself is discarded.
            Return retVal.[return]
        End Function
    End Class
    
End Namespace
