' Defines the grouping strategies of the query namespace as XmlSerializer types. The abstract
' GroupingStrategy supplies the PropertyChanged event, and ClusteringStrategy and FacetDefinition
' derive from it. Their setters store the value and then raise that event. XmlInclude on the base
' lets a member declared as GroupingStrategy carry either subclass, marked in the XML by its type.
' FacetDefinition can hold another FacetDefinition, so facets nest to any depth.
Namespace DQuery

    ''' <summary>
    ''' Ordered child elements (an attributes list, then a tokenizers PropertySet) followed by four
    ''' attributes. clusteringRange is written only when clusteringRangeSpecified is True.
    ''' clusteringThreshold and returnIdentitySet are always written, and strategyName only when it
    ''' is not Nothing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     Serializable(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://query.core.datamodel.fs.documentum.emc.com/"), _
      System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class ClusteringStrategy
        Inherits Global.Galtarix.Documentum.Connector.DQuery.GroupingStrategy

        ''' <summary>
        ''' Written as repeated "attributes" elements, one per string, with no wrapper element;
        ''' Nothing writes none.
        ''' </summary>
        Private attributesField() As String

        Private tokenizersField As PropertySet

        Private clusteringRangeField As ClusteringRange

        Private clusteringRangeFieldSpecified As Boolean

        ''' <summary>
        ''' Integer with no Specified flag, so a new instance sends clusteringThreshold="0".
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
    ''' MustInherit, so only the subclasses are ever created. The two XmlInclude entries let
    ''' XmlSerializer write and read ClusteringStrategy and FacetDefinition wherever
    ''' GroupingStrategy is the declared type. Another subclass would need its own XmlInclude here
    ''' to serialize through such members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     Serializable(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://query.core.datamodel.fs.documentum.emc.com/"), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ClusteringStrategy)), _
      System.Xml.Serialization.XmlIncludeAttribute(GetType(FacetDefinition))> _
    Public MustInherit Class GroupingStrategy
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Shared by both subclasses and raised only through RaisePropertyChanged below.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent does nothing when no handler is attached, so setters also work on unbound
            ' instances. The sender is the instance whose property changed.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Ordered child elements attributes, facetSort, properties and subFacetDefinition, then name,
    ''' groupBy and maxFacetValues as attributes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"), _
     Serializable(), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://query.core.datamodel.fs.documentum.emc.com/"), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Diagnostics.DebuggerStepThroughAttribute()> _
    Public Class FacetDefinition
        Inherits Global.Galtarix.Documentum.Connector.DQuery.GroupingStrategy

        Private attributesField() As String

        Private facetSortField As FacetSort

        ''' <summary>
        ''' facetSort is a child element rather than an attribute, yet it is still gated: with this
        ''' flag False the element is left out even when facetSort is set.
        ''' </summary>
        Private facetSortFieldSpecified As Boolean

        Private propertiesField As PropertySet

        ''' <summary>
        ''' Each non-Nothing value nests one more FacetDefinition element, and Nothing ends the
        ''' chain. A facet that can reach itself through this chain makes XmlSerializer fail with a
        ''' circular-reference error.
        ''' </summary>
        Private subFacetDefinitionField As FacetDefinition

        Private nameField As String

        Private groupByField As String

        ''' <summary>
        ''' Integer always written, so an unset instance sends maxFacetValues="0".
        ''' </summary>
        Private maxFacetValuesField As Integer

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
        Public Property facetSort() As FacetSort
            Get
                Return Me.facetSortField
            End Get
            Set(ByVal value As FacetSort)
                Me.facetSortField = value
                Me.RaisePropertyChanged("facetSort")
            End Set
        End Property

        <System.Xml.Serialization.XmlIgnoreAttribute()> _
        Public Property facetSortSpecified() As Boolean
            Get
                Return Me.facetSortFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.facetSortFieldSpecified = value
                Me.RaisePropertyChanged("facetSortSpecified")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=2)> _
        Public Property properties() As PropertySet
            Get
                Return Me.propertiesField
            End Get
            Set(ByVal value As PropertySet)
                Me.propertiesField = value
                Me.RaisePropertyChanged("properties")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Order:=3)> _
        Public Property subFacetDefinition() As FacetDefinition
            Get
                Return Me.subFacetDefinitionField
            End Get
            Set(ByVal value As FacetDefinition)
                Me.subFacetDefinitionField = value
                Me.RaisePropertyChanged("subFacetDefinition")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property name() As String
            Get
                Return Me.nameField
            End Get
            Set(ByVal value As String)
                Me.nameField = value
                Me.RaisePropertyChanged("name")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property groupBy() As String
            Get
                Return Me.groupByField
            End Get
            Set(ByVal value As String)
                Me.groupByField = value
                Me.RaisePropertyChanged("groupBy")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute()> _
        Public Property maxFacetValues() As Integer
            Get
                Return Me.maxFacetValuesField
            End Get
            Set(ByVal value As Integer)
                Me.maxFacetValuesField = value
                Me.RaisePropertyChanged("maxFacetValues")
            End Set
        End Property
    End Class

End Namespace
