' Carries one check-out flag, serialized by XmlSerializer as a Boolean attribute and reported
' through the inherited change notification each time it is set.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Diagnostics

Namespace VersionControl

  <XmlType([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
  <Serializable()> _
  <DebuggerStepThrough()> _
  <DesignerCategory("code")> _
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
  Public Class CheckoutProfile
    Inherits Profile

    ''' <summary>
    ''' This is a plain Boolean with no Specified companion, so the attribute is written on every
    ''' serialization, False included.
    ''' </summary>
    Private checkoutOnlyVDMRootField As Boolean

    <XmlAttribute()> _
    Public Property checkoutOnlyVDMRoot() As Boolean
      Get
        Return Me.checkoutOnlyVDMRootField
      End Get
      Set(ByVal value As Boolean)
        Me.checkoutOnlyVDMRootField = value
        Me.RaisePropertyChanged("checkoutOnlyVDMRoot")
      End Set
    End Property
  End Class
End Namespace
