' ObjectKey names an object by its type and a set of key property values, with PropertySet as the
' single child element and objectType as an attribute. Its shape matches CompositeObjectId, yet
' the two are distinct XML types, and ObjectIdentity tells them apart by element name, ObjectKey
' versus CompositeObjectId.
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
Public Class ObjectKey
  Implements System.ComponentModel.INotifyPropertyChanged

  Private propertySetField As PropertySet

  Private objectTypeField As String

  Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

  <XmlElementAttribute(Order:=0)> _
  Public Property PropertySet() As PropertySet
    Get
      Return Me.propertySetField
    End Get
    Set(ByVal value As PropertySet)
      Me.propertySetField = value
      Me.RaisePropertyChanged("PropertySet")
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

  ''' <summary>
  ''' Called by each setter after the field is stored, so handlers reading the property see the new
  ''' value.
  ''' </summary>
  Protected Sub RaisePropertyChanged(ByVal propertyName As String)
    RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
  End Sub
End Class
End Namespace
