' ObjectRelationship is a Relationship whose target is a whole DataObject embedded as the Target
' element, so a DataObject can nest further DataObjects through its Relationships array. Setting
' Target notifies through the base class's RaisePropertyChanged.
Imports System.CodeDom.Compiler
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.ServiceModel
Namespace VersionControl
<GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
<SerializableAttribute()> _
<DebuggerStepThroughAttribute()> _
<DesignerCategoryAttribute("code")> _
<XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")> _
Public Class ObjectRelationship
  Inherits Relationship

  Private targetField As DataObject

  <XmlElementAttribute(Order:=0)> _
  Public Property Target() As DataObject
    Get
      Return Me.targetField
    End Get
    Set(ByVal value As DataObject)
      Me.targetField = value
      Me.RaisePropertyChanged("Target")
    End Set
  End Property
End Class
End Namespace
