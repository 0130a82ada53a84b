' ReferenceRelationship is a Relationship that points at its target by ObjectIdentity only, unlike
' ObjectRelationship which embeds the full DataObject. Target is the single child element, and
' assigning it notifies listeners through the inherited RaisePropertyChanged.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace VersionControl
<GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
<SerializableAttribute()> _
<DebuggerStepThroughAttribute()> _
<DesignerCategoryAttribute("code")> _
<XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")> _
Public Class ReferenceRelationship
  Inherits Relationship

  Private targetField As ObjectIdentity

  <XmlElementAttribute(Order:=0)> _
  Public Property Target() As ObjectIdentity
    Get
      Return Me.targetField
    End Get
    Set(ByVal value As ObjectIdentity)
      Me.targetField = value
      Me.RaisePropertyChanged("Target")
    End Set
  End Property
End Class
End Namespace
