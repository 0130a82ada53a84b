' ObjectPath identifies an object by a path string carried in the path attribute, and is one of
' the choices ObjectIdentity can hold. Setting path stores the string and raises PropertyChanged
' with "path"; no format check is made, so any string is accepted and sent as is.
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
Public Class ObjectPath
  Implements System.ComponentModel.INotifyPropertyChanged

  Private pathField As String

  Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

  <XmlAttributeAttribute()> _
  Public Property path() As String
    Get
      Return Me.pathField
    End Get
    Set(ByVal value As String)
      Me.pathField = value
      Me.RaisePropertyChanged("path")
    End Set
  End Property

  Protected Sub RaisePropertyChanged(ByVal propertyName As String)
    RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
  End Sub
End Class
End Namespace
