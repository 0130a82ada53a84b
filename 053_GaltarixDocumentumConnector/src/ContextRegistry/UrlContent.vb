' Content variant that points at its data through a url attribute instead of carrying the data
' itself.
Namespace ContextRegistry
<Global.System.SerializableAttribute(),  _
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/"),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public Class UrlContent
    Inherits Content
    
    Private urlField As String
    
    ''' <summary>
    ''' A Nothing url leaves the attribute out, so the content then has no reference to its data.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property url() As String
        Get
            Return Me.urlField
        End Get
        Set
            Me.urlField = value
            Me.RaisePropertyChanged("url")
        End Set
    End Property
End Class
End Namespace
