' A [Property] whose value is a RichText object, written as a nested Value element. Change events
' come from the base class's RaisePropertyChanged.
Imports System.Xml.Serialization
Imports System.CodeDom.Compiler
Imports System.ComponentModel

Namespace VirtualDocument

<Serializable(),  _
 DebuggerStepThrough(),  _
 DesignerCategory("code"),  _
 XmlType(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
 GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public Class RichTextProperty
    Inherits [Property]
    
    Private valueField As RichText
    
    <XmlElement(Order:=0)>  _
    Public Property Value() As RichText
        Get
            Return Me.valueField
        End Get
        Set
            ' Only the reference is tracked here. Edits inside the RichText raise its own event,
            ' not this one.
            Me.valueField = value
            Me.RaisePropertyChanged("Value")
        End Set
    End Property
End Class
End Namespace
