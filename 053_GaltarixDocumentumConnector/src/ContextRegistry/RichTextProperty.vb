Namespace ContextRegistry
''' <summary>
''' Serialized as an XML type in the given namespace; as a subclass of [Property], it carries one
''' RichText payload written as its own first element, Value.
''' </summary>
<Global.System.SerializableAttribute(),  _
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public Class RichTextProperty
    Inherits [Property]
    
    ''' <summary>
    ''' Backing store for Value; it stays Nothing until the setter runs.
    ''' </summary>
    Private valueField As RichText
    
    ''' <summary>
    ''' Without IsNullable, a Nothing Value omits the element rather than writing xsi:nil.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property Value() As RichText
        Get
            Return Me.valueField
        End Get
        Set
            Me.valueField = value
            ' The field is stored before the base class notification is raised, so a handler that
            ' reads Value sees the new RichText.
            Me.RaisePropertyChanged("Value")
        End Set
    End Property
End Class
End Namespace
