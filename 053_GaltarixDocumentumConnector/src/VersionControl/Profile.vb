' Defines the abstract base for all operation profiles, giving each subclass a PropertyChanged
' event and the RaisePropertyChanged helper that its setters call. The XmlInclude list tells
' XmlSerializer about each listed subclass, so a member typed as Profile can be written and read
' as any of them, identified by xsi:type. A new subclass must be added to this list, or
' serializing it through a Profile member throws.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Diagnostics

Namespace VersionControl

  <XmlType([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
  <Serializable()> _
  <DebuggerStepThrough()> _
  <DesignerCategory("code")> _
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
  <XmlInclude(GetType(ContentTransferProfile))> _
  <XmlInclude(GetType(PropertyProfile))> _
  <XmlInclude(GetType(ContentProfile))> _
  <XmlInclude(GetType(ClusteringProfile))> _
  <XmlInclude(GetType(PermissionProfile))> _
  <XmlInclude(GetType(SchemaProfile))> _
  <XmlInclude(GetType(DeleteProfile))> _
  <XmlInclude(GetType(CheckinProfile))> _
  <XmlInclude(GetType(CheckoutProfile))> _
  <XmlInclude(GetType(CopyProfile))> _
  <XmlInclude(GetType(RichTextProfile))> _
  <XmlInclude(GetType(SearchProfile))> _
  <XmlInclude(GetType(LifecycleExecutionProfile))> _
  <XmlInclude(GetType(VdmUpdateProfile))> _
  <XmlInclude(GetType(VdmRetrieveProfile))> _
  <XmlInclude(GetType(CreateProfile))> _
  <XmlInclude(GetType(RelationshipProfile))> _
  <XmlInclude(GetType(MoveProfile))> _
  Public MustInherit Class Profile
    Implements INotifyPropertyChanged


    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Raising the event with no subscribers does nothing, because RaiseEvent in Visual Basic skips
    ''' a handler that is Nothing.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
      RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
  End Class
End Namespace
