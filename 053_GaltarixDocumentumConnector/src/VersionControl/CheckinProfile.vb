' Holds the three check-in options as a data object that XmlSerializer writes as attributes of a
' CheckinProfile element in the profiles namespace. Each property setter stores the value and then
' calls the inherited RaisePropertyChanged, so listeners see every assignment, even one that
' leaves the value unchanged.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Diagnostics

Namespace VersionControl

  <XmlType([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
  <Serializable()> _
  <DebuggerStepThrough()> _
  <DesignerCategory("code")> _
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
  Public Class CheckinProfile
    Inherits Profile

    Private deleteLocalFileHintField As Boolean

    Private makeCurrentField As Boolean

    Private checkinOnlyVDMRootField As Boolean

    <XmlAttribute()> _
    Public Property deleteLocalFileHint() As Boolean
      Get
        Return Me.deleteLocalFileHintField
      End Get
      Set(ByVal value As Boolean)
        Me.deleteLocalFileHintField = value
        ' The string passed here must match the property name exactly, and renaming the property
        ' without changing it leaves bound listeners watching a name that no longer exists.
        Me.RaisePropertyChanged("deleteLocalFileHint")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property makeCurrent() As Boolean
      Get
        Return Me.makeCurrentField
      End Get
      Set(ByVal value As Boolean)
        Me.makeCurrentField = value
        Me.RaisePropertyChanged("makeCurrent")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property checkinOnlyVDMRoot() As Boolean
      Get
        Return Me.checkinOnlyVDMRootField
      End Get
      Set(ByVal value As Boolean)
        Me.checkinOnlyVDMRootField = value
        Me.RaisePropertyChanged("checkinOnlyVDMRoot")
      End Set
    End Property
  End Class
End Namespace
