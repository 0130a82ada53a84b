' Content variant with an inline byte payload. It has the same shape as BinaryContent and differs
' from it only by its xsi:type name.
Namespace ContextRegistry
<Global.System.SerializableAttribute(),  _
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/"),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public Class DataHandlerContent
    Inherits Content
    
    Private valueField() As Byte
    
    ''' <summary>
    ''' Encoded as base64 text in a single Value element, and left out when the array is Nothing.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary", Order:=0)>  _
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
