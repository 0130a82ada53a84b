' Serves as the abstract base for query grouping strategies, supplying the PropertyChanged event
' and the RaisePropertyChanged helper that subclass setters call. The XmlInclude attribute lets
' XmlSerializer accept a ClusteringStrategy, tagged with xsi:type, wherever a GroupingStrategy is
' declared.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Diagnostics

Namespace VersionControl

  <XmlType([Namespace]:="http://query.core.datamodel.fs.documentum.emc.com/")> _
  <Serializable()> _
  <DebuggerStepThrough()> _
  <DesignerCategory("code")> _
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
  <XmlInclude(GetType(ClusteringStrategy))> _
  Public MustInherit Class GroupingStrategy
    Implements INotifyPropertyChanged


    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
      RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
  End Class
End Namespace
