' Aspect holds one named aspect entry for XML exchange: name and intentModifier are written as
' attributes, and each setter raises PropertyChanged with the property's own name so bound views
' refresh. intentModifierSpecified is never written itself; the serializer consults it to decide
' whether the intentModifier attribute appears.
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
Public Class Aspect
  Implements System.ComponentModel.INotifyPropertyChanged

  Private nameField As String

  Private intentModifierField As AspectIntentModifier

  ''' <summary>
  ''' Pairs with intentModifierField: when False the serializer leaves the intentModifier attribute
  ''' out, and on reading it becomes True only if the attribute was present, so an enum default is
  ''' not sent unless asked for.
  ''' </summary>
  Private intentModifierFieldSpecified As Boolean

  Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

  <XmlAttributeAttribute()> _
  Public Property name() As String
    Get
      Return Me.nameField
    End Get
    Set(ByVal value As String)
      Me.nameField = value
      Me.RaisePropertyChanged("name")
    End Set
  End Property

  <XmlAttributeAttribute()> _
  Public Property intentModifier() As AspectIntentModifier
    Get
      Return Me.intentModifierField
    End Get
    Set(ByVal value As AspectIntentModifier)
      Me.intentModifierField = value
      Me.RaisePropertyChanged("intentModifier")
    End Set
  End Property

  <XmlIgnoreAttribute()> _
  Public Property intentModifierSpecified() As Boolean
    Get
      Return Me.intentModifierFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.intentModifierFieldSpecified = value
      Me.RaisePropertyChanged("intentModifierSpecified")
    End Set
  End Property

  Protected Sub RaisePropertyChanged(ByVal propertyName As String)
    RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
  End Sub
End Class
End Namespace
