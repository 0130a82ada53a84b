' Describes one action on an array property's values, as a type plus a position index.
' ArrayProperty.ValueActions carries these actions as a list. Both members are XML attributes.
Namespace ContextRegistry
<Global.System.SerializableAttribute(),  _
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public Class ValueAction
    Implements Global.System.ComponentModel.INotifyPropertyChanged
    
    Private typeField As ValueActionType
    
    Private indexField As Integer
    
    ''' <summary>
    ''' Brackets are needed because type is a VB keyword. The notification name at the raise call is
    ''' the plain "type".
    ''' </summary>
    <Global.System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property [type]() As ValueActionType
        Get
            Return Me.typeField
        End Get
        Set
            Me.typeField = value
            Me.RaisePropertyChanged("type")
        End Set
    End Property
    
    ''' <summary>
    ''' Integer with no Specified flag, so index is always written, as 0 when unset.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property index() As Integer
        Get
            Return Me.indexField
        End Get
        Set
            Me.indexField = value
            Me.RaisePropertyChanged("index")
        End Set
    End Property
    
    Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Called by both setters after the field is stored.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
