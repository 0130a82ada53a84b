' Groups six copy options as Boolean attributes of a CopyProfile element, serialized by
' XmlSerializer in the profiles namespace and registered on the Profile base through XmlInclude,
' so a CopyProfile can be used wherever a Profile is expected. None of the flags has a Specified
' companion, so all six are written on every serialization and an absent attribute reads back as
' False. Setters store the value and then notify through the base class.
Imports System.Diagnostics
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace VersionControl

  <XmlType([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
  <Serializable()> _
  <DebuggerStepThrough()> _
  <DesignerCategory("code")> _
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
  Public Class CopyProfile
    Inherits Profile

    ''' <summary>
    ''' Each backing field starts at False, and that is the value sent when a caller never assigns
    ''' the matching property.
    ''' </summary>
    Private nonCurrentObjectAllowedField As Boolean

    Private deepCopyFoldersField As Boolean

    Private copyOnlyVDMRootField As Boolean

    Private leaveAssembliesField As Boolean

    Private leaveRelationshipsField As Boolean

    Private copyChildrenAsReferencesField As Boolean

    <XmlAttribute()> _
    Public Property nonCurrentObjectAllowed() As Boolean
      Get
        Return Me.nonCurrentObjectAllowedField
      End Get
      Set(ByVal value As Boolean)
        ' The field is written before the notification, so a handler that reads the property
        ' inside the event sees the new value.
        Me.nonCurrentObjectAllowedField = value
        Me.RaisePropertyChanged("nonCurrentObjectAllowed")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property deepCopyFolders() As Boolean
      Get
        Return Me.deepCopyFoldersField
      End Get
      Set(ByVal value As Boolean)
        Me.deepCopyFoldersField = value
        Me.RaisePropertyChanged("deepCopyFolders")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property copyOnlyVDMRoot() As Boolean
      Get
        Return Me.copyOnlyVDMRootField
      End Get
      Set(ByVal value As Boolean)
        Me.copyOnlyVDMRootField = value
        Me.RaisePropertyChanged("copyOnlyVDMRoot")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property leaveAssemblies() As Boolean
      Get
        Return Me.leaveAssembliesField
      End Get
      Set(ByVal value As Boolean)
        Me.leaveAssembliesField = value
        Me.RaisePropertyChanged("leaveAssemblies")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property leaveRelationships() As Boolean
      Get
        Return Me.leaveRelationshipsField
      End Get
      Set(ByVal value As Boolean)
        Me.leaveRelationshipsField = value
        Me.RaisePropertyChanged("leaveRelationships")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property copyChildrenAsReferences() As Boolean
      Get
        Return Me.copyChildrenAsReferencesField
      End Get
      Set(ByVal value As Boolean)
        ' Setting a property to its current value still raises PropertyChanged, because no
        ' comparison is made before notifying.
        Me.copyChildrenAsReferencesField = value
        Me.RaisePropertyChanged("copyChildrenAsReferences")
      End Set
    End Property
  End Class
End Namespace
