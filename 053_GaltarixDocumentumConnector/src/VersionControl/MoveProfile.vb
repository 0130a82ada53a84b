' Carries a single move option, isNonCurrentObjectAllowed, as a Boolean attribute of a MoveProfile
' element; it is written on every serialization and defaults to False.
Imports System.Diagnostics
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace VersionControl

  <XmlType([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
  <Serializable()> _
  <DebuggerStepThrough()> _
  <DesignerCategory("code")> _
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
  Public Class MoveProfile
    Inherits Profile

    Private isNonCurrentObjectAllowedField As Boolean

    <XmlAttribute()> _
    Public Property isNonCurrentObjectAllowed() As Boolean
      Get
        Return Me.isNonCurrentObjectAllowedField
      End Get
      Set(ByVal value As Boolean)
        ' The event fires after the field is updated, on every assignment.
        Me.isNonCurrentObjectAllowedField = value
        Me.RaisePropertyChanged("isNonCurrentObjectAllowed")
      End Set
    End Property
  End Class
End Namespace
