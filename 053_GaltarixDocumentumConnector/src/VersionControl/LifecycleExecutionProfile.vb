' Holds three lifecycle execution switches, testOnly, bypassEntryCriteria and resetToBase,
' serialized as Boolean attributes in the profiles namespace. Each setter saves the value and then
' raises the inherited PropertyChanged with the property's own name.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Diagnostics

Namespace VersionControl

  <XmlType([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
  <Serializable()> _
  <DebuggerStepThrough()> _
  <DesignerCategory("code")> _
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
  Public Class LifecycleExecutionProfile
    Inherits Profile

    ''' <summary>
    ''' All three fields default to False, and none has a Specified flag, so they are always emitted
    ''' and a receiver cannot tell an unset switch from an explicit False.
    ''' </summary>
    Private testOnlyField As Boolean

    Private bypassEntryCriteriaField As Boolean

    Private resetToBaseField As Boolean

    <XmlAttribute()> _
    Public Property testOnly() As Boolean
      Get
        Return Me.testOnlyField
      End Get
      Set(ByVal value As Boolean)
        Me.testOnlyField = value
        Me.RaisePropertyChanged("testOnly")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property bypassEntryCriteria() As Boolean
      Get
        Return Me.bypassEntryCriteriaField
      End Get
      Set(ByVal value As Boolean)
        Me.bypassEntryCriteriaField = value
        Me.RaisePropertyChanged("bypassEntryCriteria")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property resetToBase() As Boolean
      Get
        Return Me.resetToBaseField
      End Get
      Set(ByVal value As Boolean)
        Me.resetToBaseField = value
        Me.RaisePropertyChanged("resetToBase")
      End Set
    End Property
  End Class
End Namespace
