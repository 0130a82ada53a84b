' Holds creation options: a list of labels sent as repeated DocumentLabels child elements and a
' documentCheckout attribute, and both raise the inherited change event when set.
Imports System.Diagnostics
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace VersionControl

  <XmlType([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
  <Serializable()> _
  <DebuggerStepThrough()> _
  <DesignerCategory("code")> _
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
  Public Class CreateProfile
    Inherits Profile

    Private documentLabelsField() As String

    Private documentCheckoutField As Boolean

    ''' <summary>
    ''' Order 0 places the labels before any other element. Because XmlElement is on the array
    ''' itself, the items are not wrapped, and a null array writes nothing.
    ''' </summary>
    <XmlElement("DocumentLabels", Order:=0)> _
    Public Property DocumentLabels() As String()
      Get
        Return Me.documentLabelsField
      End Get
      Set(ByVal value() As String)
        Me.documentLabelsField = value
        Me.RaisePropertyChanged("DocumentLabels")
      End Set
    End Property

    <XmlAttribute()> _
    Public Property documentCheckout() As Boolean
      Get
        Return Me.documentCheckoutField
      End Get
      Set(ByVal value As Boolean)
        Me.documentCheckoutField = value
        Me.RaisePropertyChanged("documentCheckout")
      End Set
    End Property
  End Class
End Namespace
