' Qualification carries a string in its String element, tagged with an optional
' qualificationValueType attribute and an objectType attribute, and is one of the identity forms
' ObjectIdentity can hold. Each setter stores its value and then raises PropertyChanged with the
' property's name.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace VersionControl
<GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
<SerializableAttribute()> _
<DebuggerStepThroughAttribute()> _
<DesignerCategoryAttribute("code")> _
<XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")> _
Public Class Qualification
  Implements System.ComponentModel.INotifyPropertyChanged

  Private stringField As String

  Private qualificationValueTypeField As QualificationValueType

  ''' <summary>
  ''' When False the serializer omits qualificationValueType, so an unset enum is not sent as its
  ''' default member; reading the attribute sets this True.
  ''' </summary>
  Private qualificationValueTypeFieldSpecified As Boolean

  Private objectTypeField As String

  Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

  ''' <summary>
  ''' The brackets escape the String keyword so the property and its element are both named String;
  ''' the notification passes "String" without brackets.
  ''' </summary>
  <XmlElementAttribute(Order:=0)> _
  Public Property [String]() As String
    Get
      Return Me.stringField
    End Get
    Set(ByVal value As String)
      Me.stringField = value
      Me.RaisePropertyChanged("String")
    End Set
  End Property

  <XmlAttributeAttribute()> _
  Public Property qualificationValueType() As QualificationValueType
    Get
      Return Me.qualificationValueTypeField
    End Get
    Set(ByVal value As QualificationValueType)
      Me.qualificationValueTypeField = value
      Me.RaisePropertyChanged("qualificationValueType")
    End Set
  End Property

  <XmlIgnoreAttribute()> _
  Public Property qualificationValueTypeSpecified() As Boolean
    Get
      Return Me.qualificationValueTypeFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.qualificationValueTypeFieldSpecified = value
      Me.RaisePropertyChanged("qualificationValueTypeSpecified")
    End Set
  End Property

  <XmlAttributeAttribute()> _
  Public Property objectType() As String
    Get
      Return Me.objectTypeField
    End Get
    Set(ByVal value As String)
      Me.objectTypeField = value
      Me.RaisePropertyChanged("objectType")
    End Set
  End Property

  Protected Sub RaisePropertyChanged(ByVal propertyName As String)
    RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
  End Sub
End Class
End Namespace
