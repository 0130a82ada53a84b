' Bundles an array of DataObject items with the name of their repository, serialized in the core
' data-model namespace. Unlike the profile classes, it implements INotifyPropertyChanged itself
' rather than through a base class, declaring its own event and helper.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Diagnostics

Namespace VersionControl

  <XmlType([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")> _
  <Serializable()> _
  <DebuggerStepThrough()> _
  <DesignerCategory("code")> _
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
  Public Class DataPackage
    Implements INotifyPropertyChanged

    Private dataObjectsField() As DataObject

    Private repositoryNameField As String

    <XmlElement("DataObjects", Order:=0)> _
    Public Property DataObjects() As DataObject()
      Get
        ' The getter hands out the stored array itself, so a caller who changes its elements
        ' raises no PropertyChanged; only replacing the whole array through the setter notifies.
        Return Me.dataObjectsField
      End Get
      Set(ByVal value() As DataObject)
        Me.dataObjectsField = value
        Me.RaisePropertyChanged("DataObjects")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property repositoryName() As String
      Get
        Return Me.repositoryNameField
      End Get
      Set(ByVal value As String)
        Me.repositoryNameField = value
        Me.RaisePropertyChanged("repositoryName")
      End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
      RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
  End Class
End Namespace
