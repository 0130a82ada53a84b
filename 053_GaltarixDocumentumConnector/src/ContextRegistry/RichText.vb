' Holds rich text as one body content plus any number of further content parts, with a format
' string as an attribute. Body and Contents are typed as the abstract Content. The concrete kind
' of each part is therefore carried by xsi:type, which the XmlInclude list on Content allows.
Namespace ContextRegistry
<Global.System.SerializableAttribute(),  _
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/"),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public Class RichText
    Implements Global.System.ComponentModel.INotifyPropertyChanged
    
    Private bodyField As Content
    
    Private contentsField() As Content
    
    Private formatField As String
    
    ''' <summary>
    ''' Order 0 puts Body before the Contents elements. Changing the Order values changes the
    ''' element sequence on the wire.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property Body() As Content
        Get
            Return Me.bodyField
        End Get
        Set
            Me.bodyField = value
            Me.RaisePropertyChanged("Body")
        End Set
    End Property
    
    ''' <summary>
    ''' With no wrapper element, each part becomes a repeated Contents element. A Nothing array
    ''' writes none.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlElementAttribute("Contents", Order:=1)>  _
    Public Property Contents() As Content()
        Get
            Return Me.contentsField
        End Get
        Set
            Me.contentsField = value
            Me.RaisePropertyChanged("Contents")
        End Set
    End Property
    
    ''' <summary>
    ''' Serialized as an attribute of the RichText element, independent of the format attribute on
    ''' each Content part.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property format() As String
        Get
            Return Me.formatField
        End Get
        Set
            Me.formatField = value
            Me.RaisePropertyChanged("format")
        End Set
    End Property
    
    Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
