' Carries delete options as attributes of a DeleteProfile element: five Boolean switches and an
' optional version strategy of type DeleteVersionStrategy. The Booleans are always written, while
' versionStrategy follows the XmlSerializer Specified convention through versionStrategySpecified.
' A caller who sets versionStrategy but leaves the flag False sends no strategy, and on read the
' flag tells whether one was supplied.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Diagnostics

Namespace VersionControl

  <XmlType([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
  <Serializable()> _
  <DebuggerStepThrough()> _
  <DesignerCategory("code")> _
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
  Public Class DeleteProfile
    Inherits Profile

    ''' <summary>
    ''' Like the other Boolean options, this defaults to False and is serialized even when never
    ''' assigned, so an unset switch and an explicit False look the same to the receiver.
    ''' </summary>
    Private isDeepDeleteFoldersField As Boolean

    Private isDeepDeleteVdmInFoldersField As Boolean

    Private isPopulateWithReferencesField As Boolean

    Private isDeepDeleteChildrenInFoldersField As Boolean

    Private isDeleteVdmField As Boolean

    Private versionStrategyField As DeleteVersionStrategy

    ''' <summary>
    ''' Presence is tracked apart from the value because an enum field always holds some value,
    ''' usually its zero member, and could not otherwise express "not given".
    ''' </summary>
    Private versionStrategyFieldSpecified As Boolean

    <XmlAttribute()> _
    Public Property isDeepDeleteFolders() As Boolean
      Get
        Return Me.isDeepDeleteFoldersField
      End Get
      Set(ByVal value As Boolean)
        Me.isDeepDeleteFoldersField = value
        Me.RaisePropertyChanged("isDeepDeleteFolders")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property isDeepDeleteVdmInFolders() As Boolean
      Get
        Return Me.isDeepDeleteVdmInFoldersField
      End Get
      Set(ByVal value As Boolean)
        Me.isDeepDeleteVdmInFoldersField = value
        Me.RaisePropertyChanged("isDeepDeleteVdmInFolders")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property isPopulateWithReferences() As Boolean
      Get
        Return Me.isPopulateWithReferencesField
      End Get
      Set(ByVal value As Boolean)
        Me.isPopulateWithReferencesField = value
        Me.RaisePropertyChanged("isPopulateWithReferences")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property isDeepDeleteChildrenInFolders() As Boolean
      Get
        Return Me.isDeepDeleteChildrenInFoldersField
      End Get
      Set(ByVal value As Boolean)
        Me.isDeepDeleteChildrenInFoldersField = value
        Me.RaisePropertyChanged("isDeepDeleteChildrenInFolders")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property isDeleteVdm() As Boolean
      Get
        Return Me.isDeleteVdmField
      End Get
      Set(ByVal value As Boolean)
        Me.isDeleteVdmField = value
        Me.RaisePropertyChanged("isDeleteVdm")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property versionStrategy() As DeleteVersionStrategy
      Get
        Return Me.versionStrategyField
      End Get
      Set(ByVal value As DeleteVersionStrategy)
        ' Assigning the strategy does not set versionStrategySpecified; the two setters are
        ' independent, and each raises its own change notification.
        Me.versionStrategyField = value
        Me.RaisePropertyChanged("versionStrategy")
      End Set
    End Property

    <XmlIgnore()> _
    Public Property versionStrategySpecified() As Boolean
      Get
        Return Me.versionStrategyFieldSpecified
      End Get
      Set(ByVal value As Boolean)
        Me.versionStrategyFieldSpecified = value
        Me.RaisePropertyChanged("versionStrategySpecified")
      End Set
    End Property
  End Class
End Namespace
