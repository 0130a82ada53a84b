' Carries the isAsyncCall switch as a Boolean attribute of a SearchProfile element; it is always
' serialized, is False unless set, and raises a change notification on each assignment.
Imports System.Diagnostics
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace VersionControl
  <XmlType([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
  <Serializable()> _
  <DebuggerStepThrough()> _
  <DesignerCategory("code")> _
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
  Public Class SearchProfile
    Inherits Profile

    Private isAsyncCallField As Boolean

    <XmlAttribute()> _
    Public Property isAsyncCall() As Boolean
      Get
        Return Me.isAsyncCallField
      End Get
      Set(ByVal value As Boolean)
        Me.isAsyncCallField = value
        ' The literal must stay equal to the property name for bound listeners to update.
        Me.RaisePropertyChanged("isAsyncCall")
      End Set
    End Property
  End Class
End Namespace
