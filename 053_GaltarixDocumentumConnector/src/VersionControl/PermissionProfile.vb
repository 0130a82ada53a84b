' Holds permission options: two optional enum attributes, permissionTypeFilter and permissionType,
' and one Boolean, isUseCompoundPermissions. Each enum has an XmlIgnore Specified partner that
' XmlSerializer checks before writing the enum and sets when reading it, so callers must keep each
' pair in step.
Imports System.Diagnostics
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace VersionControl

  <XmlType([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
  <Serializable()> _
  <DebuggerStepThrough()> _
  <DesignerCategory("code")> _
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
  Public Class PermissionProfile
    Inherits Profile

    Private permissionTypeFilterField As PermissionTypeFilter

    Private permissionTypeFilterFieldSpecified As Boolean

    Private permissionTypeField As PermissionType

    Private permissionTypeFieldSpecified As Boolean

    Private isUseCompoundPermissionsField As Boolean

    <XmlAttribute()> _
    Public Property permissionTypeFilter() As PermissionTypeFilter
      Get
        Return Me.permissionTypeFilterField
      End Get
      Set(ByVal value As PermissionTypeFilter)
        Me.permissionTypeFilterField = value
        Me.RaisePropertyChanged("permissionTypeFilter")
      End Set
    End Property

    ''' <summary>
    ''' For example, setting permissionTypeFilter and leaving this False emits no
    ''' permissionTypeFilter attribute, while setting both emits it. On read, a missing attribute
    ''' leaves this False and the enum at its zero value.
    ''' </summary>
    <XmlIgnore()> _
    Public Property permissionTypeFilterSpecified() As Boolean
      Get
        Return Me.permissionTypeFilterFieldSpecified
      End Get
      Set(ByVal value As Boolean)
        Me.permissionTypeFilterFieldSpecified = value
        Me.RaisePropertyChanged("permissionTypeFilterSpecified")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property permissionType() As PermissionType
      Get
        Return Me.permissionTypeField
      End Get
      Set(ByVal value As PermissionType)
        Me.permissionTypeField = value
        Me.RaisePropertyChanged("permissionType")
      End Set
    End Property

    ''' <summary>
    ''' This works the same way as permissionTypeFilterSpecified but independently of it, so either
    ''' enum can be sent without the other.
    ''' </summary>
    <XmlIgnore()> _
    Public Property permissionTypeSpecified() As Boolean
      Get
        Return Me.permissionTypeFieldSpecified
      End Get
      Set(ByVal value As Boolean)
        Me.permissionTypeFieldSpecified = value
        Me.RaisePropertyChanged("permissionTypeSpecified")
      End Set
    End Property

    ''' <summary>
    ''' This has no Specified partner, so it is always written, with False as its default.
    ''' </summary>
    <XmlAttribute()> _
    Public Property isUseCompoundPermissions() As Boolean
      Get
        Return Me.isUseCompoundPermissionsField
      End Get
      Set(ByVal value As Boolean)
        Me.isUseCompoundPermissionsField = value
        Me.RaisePropertyChanged("isUseCompoundPermissions")
      End Set
    End Property
  End Class
End Namespace
