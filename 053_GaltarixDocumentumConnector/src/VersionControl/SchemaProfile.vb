' Describes which schema information to request: four Boolean include switches, an optional
' propertyFilter of type PropertyInfoFilter and a free-form scope string, all as attributes of a
' SchemaProfile element. The Booleans are always written, propertyFilter is written only while
' propertyFilterSpecified is True, and a null scope produces no attribute. Setters store the value
' first and then raise the inherited change event.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Diagnostics

Namespace VersionControl

  <XmlType([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
  <Serializable()> _
  <DebuggerStepThrough()> _
  <DesignerCategory("code")> _
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
  Public Class SchemaProfile
    Inherits Profile

    ''' <summary>
    ''' This defaults to False, and that value is sent unless a caller assigns the property, since
    ''' no Specified flag can suppress it.
    ''' </summary>
    Private includeTypesField As Boolean

    Private includePropertiesField As Boolean

    Private propertyFilterField As PropertyInfoFilter

    ''' <summary>
    ''' This flag is needed because propertyFilter is a value type that always holds something; it
    ''' separates "no filter given" from a filter that happens to equal the enum's zero member.
    ''' </summary>
    Private propertyFilterFieldSpecified As Boolean

    Private includeValuesField As Boolean

    Private includeRelationshipsField As Boolean

    Private scopeField As String

    <XmlAttribute()> _
    Public Property includeTypes() As Boolean
      Get
        Return Me.includeTypesField
      End Get
      Set(ByVal value As Boolean)
        Me.includeTypesField = value
        Me.RaisePropertyChanged("includeTypes")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property includeProperties() As Boolean
      Get
        Return Me.includePropertiesField
      End Get
      Set(ByVal value As Boolean)
        Me.includePropertiesField = value
        Me.RaisePropertyChanged("includeProperties")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property propertyFilter() As PropertyInfoFilter
      Get
        Return Me.propertyFilterField
      End Get
      Set(ByVal value As PropertyInfoFilter)
        Me.propertyFilterField = value
        Me.RaisePropertyChanged("propertyFilter")
      End Set
    End Property

    <XmlIgnore()> _
    Public Property propertyFilterSpecified() As Boolean
      Get
        Return Me.propertyFilterFieldSpecified
      End Get
      Set(ByVal value As Boolean)
        Me.propertyFilterFieldSpecified = value
        Me.RaisePropertyChanged("propertyFilterSpecified")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property includeValues() As Boolean
      Get
        Return Me.includeValuesField
      End Get
      Set(ByVal value As Boolean)
        Me.includeValuesField = value
        Me.RaisePropertyChanged("includeValues")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property includeRelationships() As Boolean
      Get
        Return Me.includeRelationshipsField
      End Get
      Set(ByVal value As Boolean)
        Me.includeRelationshipsField = value
        Me.RaisePropertyChanged("includeRelationships")
      End Set
    End Property

    ''' <summary>
    ''' No validation happens here: whatever string is assigned is serialized as it is, and Nothing
    ''' omits the attribute.
    ''' </summary>
    <XmlAttribute()> _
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
End Namespace
