' Describes a grouping strategy for queries as an XML-serializable subclass of GroupingStrategy in
' the query namespace, which the serializer finds through the XmlInclude on that base. The
' attributes and tokenizers values are written as child elements in a fixed order, and the
' remaining values become attributes of the element. The clusteringRange attribute is written only
' while clusteringRangeSpecified is True, so callers must set both together.
Imports System.Diagnostics
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace VersionControl

  <XmlType([Namespace]:="http://query.core.datamodel.fs.documentum.emc.com/")> _
  <Serializable()> _
  <DebuggerStepThrough()> _
  <DesignerCategory("code")> _
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
  Public Class ClusteringStrategy
    Inherits GroupingStrategy

    Private attributesField() As String

    Private tokenizersField As PropertySet

    Private clusteringRangeField As ClusteringRange

    Private clusteringRangeFieldSpecified As Boolean

    Private clusteringThresholdField As Integer

    Private strategyNameField As String

    Private returnIdentitySetField As Boolean

    ''' <summary>
    ''' Each string in the array is written as its own repeated attributes element with no wrapper
    ''' element, and a null or empty array writes no elements at all.
    ''' </summary>
    <XmlElement("attributes", Order:=0)> _
    Public Property attributes() As String()
      Get
        Return Me.attributesField
      End Get
      Set(ByVal value() As String)
        Me.attributesField = value
        Me.RaisePropertyChanged("attributes")
      End Set
    End Property

    <XmlElement(Order:=1)> _
    Public Property tokenizers() As PropertySet
      Get
        Return Me.tokenizersField
      End Get
      Set(ByVal value As PropertySet)
        Me.tokenizersField = value
        Me.RaisePropertyChanged("tokenizers")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property clusteringRange() As ClusteringRange
      Get
        Return Me.clusteringRangeField
      End Get
      Set(ByVal value As ClusteringRange)
        Me.clusteringRangeField = value
        Me.RaisePropertyChanged("clusteringRange")
      End Set
    End Property

    ''' <summary>
    ''' XmlSerializer reads this flag to decide whether to emit clusteringRange and sets it to True
    ''' when the attribute is present on read; if the flag stays False, the range is left out
    ''' whatever value the enum holds.
    ''' </summary>
    <XmlIgnore()> _
    Public Property clusteringRangeSpecified() As Boolean
      Get
        Return Me.clusteringRangeFieldSpecified
      End Get
      Set(ByVal value As Boolean)
        Me.clusteringRangeFieldSpecified = value
        Me.RaisePropertyChanged("clusteringRangeSpecified")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property clusteringThreshold() As Integer
      Get
        Return Me.clusteringThresholdField
      End Get
      Set(ByVal value As Integer)
        Me.clusteringThresholdField = value
        Me.RaisePropertyChanged("clusteringThreshold")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property strategyName() As String
      Get
        Return Me.strategyNameField
      End Get
      Set(ByVal value As String)
        Me.strategyNameField = value
        Me.RaisePropertyChanged("strategyName")
      End Set
    End Property

    <XmlAttribute()> _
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
End Namespace
