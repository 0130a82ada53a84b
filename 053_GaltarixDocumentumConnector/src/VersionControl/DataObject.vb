' DataObject is the central record exchanged in XML: it bundles an identity, a property set, and
' arrays of aspects, relationships, contents and permissions, plus type and transientId
' attributes. The element Order values 0 to 5 fix the sequence in which the serializer writes and
' expects the child elements. Every setter replaces the stored reference and raises
' PropertyChanged, so a caller that edits an array in place gets no notification.
Imports System.CodeDom.Compiler
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.ServiceModel


Namespace VersionControl
<GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
<SerializableAttribute()> _
<DebuggerStepThroughAttribute()> _
<DesignerCategoryAttribute("code")> _
<XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")> _
Public Class DataObject
  Implements System.ComponentModel.INotifyPropertyChanged

  ''' <summary>
  ''' Array properties are written as repeated sibling elements with no wrapper; a Nothing array
  ''' writes no elements, and on reading an absent element leaves the field Nothing rather than an
  ''' empty array.
  ''' </summary>
  Private aspectsField() As Aspect

  Private identityField As ObjectIdentity

  Private propertiesField As PropertySet

  Private relationshipsField() As Relationship

  Private contentsField() As Content

  Private permissionsField() As Permission

  Private typeField As String

  Private transientIdField As String

  Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

  <XmlElementAttribute("Aspects", Order:=0)> _
  Public Property Aspects() As Aspect()
    Get
      Return Me.aspectsField
    End Get
    Set(ByVal value As Aspect())
      Me.aspectsField = value
      Me.RaisePropertyChanged("Aspects")
    End Set
  End Property

  ''' <summary>
  ''' Identity sits between Aspects and Properties in the element sequence; changing its Order
  ''' shifts the XML shape the other side expects.
  ''' </summary>
  <XmlElementAttribute(Order:=1)> _
  Public Property Identity() As ObjectIdentity
    Get
      Return Me.identityField
    End Get
    Set(ByVal value As ObjectIdentity)
      Me.identityField = value
      Me.RaisePropertyChanged("Identity")
    End Set
  End Property

  <XmlElementAttribute(Order:=2)> _
  Public Property Properties() As PropertySet
    Get
      Return Me.propertiesField
    End Get
    Set(ByVal value As PropertySet)
      Me.propertiesField = value
      Me.RaisePropertyChanged("Properties")
    End Set
  End Property

  <XmlElementAttribute("Relationships", Order:=3)> _
  Public Property Relationships() As Relationship()
    Get
      Return Me.relationshipsField
    End Get
    Set(ByVal value As Relationship())
      Me.relationshipsField = value
      Me.RaisePropertyChanged("Relationships")
    End Set
  End Property

  <XmlElementAttribute("Contents", Order:=4)> _
  Public Property Contents() As Content()
    Get
      Return Me.contentsField
    End Get
    Set(ByVal value As Content())
      Me.contentsField = value
      Me.RaisePropertyChanged("Contents")
    End Set
  End Property

  <XmlElementAttribute("Permissions", Order:=5)> _
  Public Property Permissions() As Permission()
    Get
      Return Me.permissionsField
    End Get
    Set(ByVal value As Permission())
      Me.permissionsField = value
      Me.RaisePropertyChanged("Permissions")
    End Set
  End Property

  <XmlAttributeAttribute()> _
  Public Property type() As String
    Get
      Return Me.typeField
    End Get
    Set(ByVal value As String)
      Me.typeField = value
      Me.RaisePropertyChanged("type")
    End Set
  End Property

  <XmlAttributeAttribute()> _
  Public Property transientId() As String
    Get
      Return Me.transientIdField
    End Get
    Set(ByVal value As String)
      Me.transientIdField = value
      Me.RaisePropertyChanged("transientId")
    End Set
  End Property

  ''' <summary>
  ''' RaiseEvent does nothing when no handler is attached, so setters work on objects that were
  ''' never bound.
  ''' </summary>
  Protected Sub RaisePropertyChanged(ByVal propertyName As String)
    RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
  End Sub
End Class
End Namespace
