' A Content that points to its bytes by URL instead of carrying them, adding a single url
' attribute to the inherited metadata; a Nothing url leaves the attribute out.
Imports System.Xml.Serialization
Imports System.CodeDom.Compiler
Imports System.ComponentModel

Namespace VirtualDocument

<Serializable(),  _
 DebuggerStepThrough(),  _
 DesignerCategory("code"),  _
 XmlType(Namespace:="http://content.core.datamodel.fs.documentum.emc.com/"),  _
 GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public Class UrlContent
    Inherits Content
    
    Private urlField As String
    
    <XmlAttribute()>  _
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
