' Abstract root of all named properties, which supplies the name and transient flag and the change
' notification that every subclass setter calls. The twelve XmlInclude entries cover both the
' scalar and the array subclasses. A member declared as [Property] can then serialize and
' deserialize any of them through xsi:type. The class name is bracketed because Property is a VB
' keyword.
Namespace ContextRegistry
<Global.System.SerializableAttribute(),  _
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(StringProperty)),  _
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(NumberProperty)),  _
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(DateProperty)),  _
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(ObjectIdProperty)),  _
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(BooleanProperty)),  _
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(RichTextProperty)),  _
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(ArrayProperty)),  _
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(StringArrayProperty)),  _
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(NumberArrayProperty)),  _
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(DateArrayProperty)),  _
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(ObjectIdArrayProperty)),  _
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(BooleanArrayProperty)),  _
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public MustInherit Class [Property]
    Implements Global.System.ComponentModel.INotifyPropertyChanged
    
    Private nameField As String
    
    ''' <summary>
    ''' Boolean attribute with no Specified flag, so isTransient is written on every serialization,
    ''' as false by default.
    ''' </summary>
    Private isTransientField As Boolean
    
    ''' <summary>
    ''' Written as an attribute, so a Nothing name simply omits it.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property name() As String
        Get
            Return Me.nameField
        End Get
        Set
            Me.nameField = value
            Me.RaisePropertyChanged("name")
        End Set
    End Property
    
    <Global.System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property isTransient() As Boolean
        Get
            Return Me.isTransientField
        End Get
        Set
            Me.isTransientField = value
            Me.RaisePropertyChanged("isTransient")
        End Set
    End Property
    
    Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Protected so that ArrayProperty and the concrete property classes can notify through the
    ''' single event declared here.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
