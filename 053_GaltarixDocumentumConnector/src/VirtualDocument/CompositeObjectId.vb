' Identifies an object by its type name together with a set of property values rather than by a
' single key. It is one of the forms ObjectIdentity.Item can hold. The PropertySet is written as a
' child element and objectType as an attribute, and each setter raises PropertyChanged under its
' own property name.
Imports System.Xml.Serialization
Imports System.CodeDom.Compiler
Imports System.ComponentModel

Namespace VirtualDocument

<Serializable(),  _
 DebuggerStepThrough(),  _
 DesignerCategory("code"),  _
 XmlType(Namespace:="http://core.datamodel.fs.documentum.emc.com/"),  _
 GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public Class CompositeObjectId
    Inherits Object
    Implements INotifyPropertyChanged
    
    Private propertySetField As PropertySet
    
    Private objectTypeField As String
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Only the reference is tracked here. Changes inside the PropertySet raise that object's
    ''' event, not this one's.
    ''' </summary>
    <XmlElement(Order:=0)>  _
    Public Property PropertySet() As PropertySet
        Get
            Return Me.propertySetField
        End Get
        Set
            Me.propertySetField = value
            Me.RaisePropertyChanged("PropertySet")
        End Set
    End Property
    
    <XmlAttribute()>  _
    Public Property objectType() As String
        Get
            Return Me.objectTypeField
        End Get
        Set
            Me.objectTypeField = value
            Me.RaisePropertyChanged("objectType")
        End Set
    End Property
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
