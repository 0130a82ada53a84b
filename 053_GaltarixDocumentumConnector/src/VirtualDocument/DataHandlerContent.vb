' Carries content bytes inline as a base64 Value element, with the same shape as BinaryContent but
' its own XML type name. This lets a reader tell the two apart by xsi:type.
Imports System.Xml.Serialization
Imports System.CodeDom.Compiler
Imports System.ComponentModel

Namespace VirtualDocument

<Serializable(),  _
 DebuggerStepThrough(),  _
 DesignerCategory("code"),  _
 XmlType(Namespace:="http://content.core.datamodel.fs.documentum.emc.com/"),  _
 GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public Class DataHandlerContent
    Inherits Content
    
    Private valueField() As Byte
    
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
