' Carries a content's bytes inline, adding them as a base64-encoded Value element to the metadata
' inherited from Content.
Imports System.Xml.Serialization
Imports System.CodeDom.Compiler
Imports System.ComponentModel

Namespace VirtualDocument

<Serializable(),  _
 DebuggerStepThrough(),  _
 DesignerCategory("code"),  _
 XmlType(Namespace:="http://content.core.datamodel.fs.documentum.emc.com/"),  _
 GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public Class BinaryContent
    Inherits Content
    
    Private valueField() As Byte
    
    ''' <summary>
    ''' A Nothing array writes no Value element, while a zero-length array writes an empty one.
    ''' </summary>
    <XmlElement(DataType:="base64Binary", Order:=0)>  _
    Public Property Value() As Byte()
        Get
            Return Me.valueField
        End Get
        Set
            Me.valueField = value
            Me.RaisePropertyChanged("Value")
        End Set
    End Property
End Class
End Namespace
