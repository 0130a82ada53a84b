' Holds rich-text options: two string templates written as child elements and a transferContent
' Boolean written as an attribute, all in the profiles namespace.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Diagnostics

Namespace VersionControl

  <XmlType([Namespace]:="http://profiles.core.datamodel.fs.documentum.emc.com/")> _
  <Serializable()> _
  <DebuggerStepThrough()> _
  <DesignerCategory("code")> _
  <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
  Public Class RichTextProfile
    Inherits Profile

    Private imageUrlTemplateField As String

    Private anchorUrlTemplateField As String

    Private transferContentField As Boolean

    ''' <summary>
    ''' Orders 0 and 1 place ImageUrlTemplate before AnchorUrlTemplate in the output, and once one
    ''' element member carries an Order, XmlSerializer requires all of them to. A null template
    ''' writes no element.
    ''' </summary>
    <XmlElement(Order:=0)> _
    Public Property ImageUrlTemplate() As String
      Get
        Return Me.imageUrlTemplateField
      End Get
      Set(ByVal value As String)
        Me.imageUrlTemplateField = value
        Me.RaisePropertyChanged("ImageUrlTemplate")
      End Set
    End Property

    <XmlElement(Order:=1)> _
    Public Property AnchorUrlTemplate() As String
      Get
        Return Me.anchorUrlTemplateField
      End Get
      Set(ByVal value As String)
        Me.anchorUrlTemplateField = value
        Me.RaisePropertyChanged("AnchorUrlTemplate")
      End Set
    End Property

    ''' <summary>
    ''' Attributes are not ordered, so this member carries no Order value.
    ''' </summary>
    <XmlAttribute()> _
    Public Property transferContent() As Boolean
      Get
        Return Me.transferContentField
      End Get
      Set(ByVal value As Boolean)
        Me.transferContentField = value
        Me.RaisePropertyChanged("transferContent")
      End Set
    End Property
  End Class
End Namespace
