' Holds two retrieval options, shouldFollowAssembly and binding, serialized as attributes of a
' VdmRetrieveProfile element and announced through the inherited PropertyChanged event when set.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Diagnostics

Namespace VersionControl

  <XmlType([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
  <Serializable()> _
  <DebuggerStepThrough()> _
  <DesignerCategory("code")> _
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
  Public Class VdmRetrieveProfile
    Inherits Profile

    Private shouldFollowAssemblyField As Boolean

    Private bindingField As String

    <XmlAttribute()> _
    Public Property shouldFollowAssembly() As Boolean
      Get
        Return shouldFollowAssemblyField
      End Get
      Set(ByVal value As Boolean)
        Me.shouldFollowAssemblyField = value
        RaisePropertyChanged("shouldFollowAssembly")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property binding() As String
      Get
        ' Leaving out Me in these getters and calls changes nothing, since the names resolve to
        ' the same members. A null binding omits the attribute.
        Return bindingField
      End Get
      Set(ByVal value As String)
        Me.bindingField = value
        RaisePropertyChanged("binding")
      End Set
    End Property
  End Class
End Namespace
