' Content variant that refers to a local file path and carries the activity details for the
' transfer, instead of inline bytes.
Namespace ContextRegistry
<Global.System.SerializableAttribute(),  _
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/"),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public Class UcfContent
    Inherits Content
    
    Private localFilePathField As String
    
    Private activityInfoField As ActivityInfo
    
    ''' <summary>
    ''' Order 0 writes the path element before the ActivityInfo element.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property LocalFilePath() As String
        Get
            Return Me.localFilePathField
        End Get
        Set
            Me.localFilePathField = value
            Me.RaisePropertyChanged("LocalFilePath")
        End Set
    End Property
    
    ''' <summary>
    ''' The property shares its name with its type, which VB allows. A Nothing value omits the
    ''' element.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
    Public Property ActivityInfo() As ActivityInfo
        Get
            Return Me.activityInfoField
        End Get
        Set
            Me.activityInfoField = value
            Me.RaisePropertyChanged("ActivityInfo")
        End Set
    End Property
End Class
End Namespace
