' Groups an object's property values as a list of [Property] items plus an isInternal flag
' attribute. Each item is written as a repeated Properties element whose xsi:type names its
' subclass. DataObject.Properties and CompositeObjectId.PropertySet both hold one of these.
Imports System.Xml.Serialization
Imports System.CodeDom.Compiler
Imports System.ComponentModel

Namespace VirtualDocument

<Serializable(),  _
 DebuggerStepThrough(),  _
 DesignerCategory("code"),  _
 XmlType(Namespace:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
 GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public Class PropertySet
    Inherits Object
    Implements INotifyPropertyChanged
    
    Private propertiesField() As [Property]
    
    Private isInternalField As Boolean
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    <XmlElement("Properties", Order:=0)>  _
    Public Property Properties() As [Property]()
        Get
            Return Me.propertiesField
        End Get
        Set
            ' The array is stored by reference, so replacing one element in place raises no event;
            ' assign a new array to notify listeners. Duplicate names are not checked.
            Me.propertiesField = value
            Me.RaisePropertyChanged("Properties")
        End Set
    End Property
    
    <XmlAttribute()>  _
    Public Property isInternal() As Boolean
        Get
            Return Me.isInternalField
        End Get
        Set
            Me.isInternalField = value
            Me.RaisePropertyChanged("isInternal")
        End Set
    End Property
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
