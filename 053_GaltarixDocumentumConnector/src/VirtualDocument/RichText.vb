' Holds a formatted text value as a Body content plus any further Contents, with a format
' attribute, and is the value carried by RichTextProperty. Body and each Contents entry are typed
' as the abstract Content, so each one is written with an xsi:type naming its subclass.
Imports System.Xml.Serialization
Imports System.CodeDom.Compiler
Imports System.ComponentModel

Namespace VirtualDocument

<Serializable(),  _
 DebuggerStepThrough(),  _
 DesignerCategory("code"),  _
 XmlType(Namespace:="http://core.datamodel.fs.documentum.emc.com/"),  _
 GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public Class RichText
    Inherits Object
    Implements INotifyPropertyChanged
    
    Private bodyField As Content
    
    Private contentsField() As Content
    
    Private formatField As String
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    <XmlElement(Order:=0)>  _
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
    ''' Contents is written as repeated Contents elements after Body, with no wrapper, and Nothing
    ''' writes none.
    ''' </summary>
    <XmlElement("Contents", Order:=1)>  _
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
    ''' format is a free string. The class does not check it against the format attribute on Body.
    ''' </summary>
    <XmlAttribute()>  _
    Public Property format() As String
        Get
            Return Me.formatField
        End Get
        Set
            Me.formatField = value
            Me.RaisePropertyChanged("format")
        End Set
    End Property
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
