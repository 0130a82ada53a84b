' Abstract base of every named property value in a PropertySet. It holds the name and isTransient
' attributes and the single PropertyChanged event that all scalar, array and rich-text subclasses
' raise through the Protected RaisePropertyChanged. The XmlInclude list names each concrete
' subclass, and ArrayProperty as an intermediate base, so an element typed as [Property] is read
' back as the right subclass from its xsi:type.
Imports System.Xml.Serialization
Imports System.CodeDom.Compiler
Imports System.ComponentModel

Namespace VirtualDocument

''' <summary>
''' The class name is bracketed because Property is a Visual Basic keyword. The brackets are needed
''' wherever the type is named.
''' </summary>
<Serializable(),  _
 DesignerCategory("code"),  _
 XmlType(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
 DebuggerStepThrough(),  _
 GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
 XmlInclude(GetType(StringProperty)),  _
 XmlInclude(GetType(NumberProperty)),  _
 XmlInclude(GetType(DateProperty)),  _
 XmlInclude(GetType(BooleanProperty)),  _
 XmlInclude(GetType(ObjectIdProperty)),  _
 XmlInclude(GetType(BooleanArrayProperty)),  _
 XmlInclude(GetType(DateArrayProperty)),  _
 XmlInclude(GetType(ObjectIdArrayProperty)),  _
 XmlInclude(GetType(ArrayProperty)),  _
 XmlInclude(GetType(StringArrayProperty)),  _
 XmlInclude(GetType(NumberArrayProperty)),  _
 XmlInclude(GetType(RichTextProperty))>  _
Public MustInherit Class [Property]
    Inherits Object
    Implements INotifyPropertyChanged
    
    Private nameField As String
    
    Private isTransientField As Boolean
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    <XmlAttribute()>  _
    Public Property name() As String
        Get
            Return Me.nameField
        End Get
        Set
            Me.nameField = value
            Me.RaisePropertyChanged("name")
        End Set
    End Property
    
    ''' <summary>
    ''' isTransient has no Specified companion, so it is always written and is False unless set.
    ''' </summary>
    <XmlAttribute()>  _
    Public Property isTransient() As Boolean
        Get
            Return Me.isTransientField
        End Get
        Set
            Me.isTransientField = value
            Me.RaisePropertyChanged("isTransient")
        End Set
    End Property
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
