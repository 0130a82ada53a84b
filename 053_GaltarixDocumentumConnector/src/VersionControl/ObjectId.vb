' ObjectId wraps a single identifier string written as the id attribute, and setting id raises
' PropertyChanged with the name "id". It appears as one of the identity choices in ObjectIdentity
' and as the element type of ObjectIdProperty and ObjectIdArrayProperty. A Nothing id leaves the
' attribute out.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace VersionControl
<GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
<SerializableAttribute()> _
<DebuggerStepThroughAttribute()> _
<DesignerCategoryAttribute("code")> _
<XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")> _
Public Class ObjectId
  Implements System.ComponentModel.INotifyPropertyChanged

  Private idField As String

  Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

  <XmlAttributeAttribute()> _
  Public Property id() As String
    Get
      Return Me.idField
    End Get
    Set(ByVal value As String)
      Me.idField = value
      Me.RaisePropertyChanged("id")
    End Set
  End Property

  Protected Sub RaisePropertyChanged(ByVal propertyName As String)
    RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
  End Sub
End Class
End Namespace
