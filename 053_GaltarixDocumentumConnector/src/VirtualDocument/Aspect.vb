' Names one aspect attached to a DataObject and carries an optional intent modifier, both as XML
' attributes. intentModifier is a non-nullable enum, so intentModifierSpecified decides whether it
' is written. The serializer emits the attribute only when that flag is True, and it sets the flag
' when it reads the attribute.
Imports System.Xml.Serialization
Imports System.CodeDom.Compiler
Imports System.ComponentModel

Namespace VirtualDocument

<Serializable(),  _
 DebuggerStepThrough(),  _
 DesignerCategory("code"),  _
 XmlType(Namespace:="http://core.datamodel.fs.documentum.emc.com/"),  _
 GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public Class Aspect
    Inherits Object
    Implements INotifyPropertyChanged
    
    Private nameField As String
    
    Private intentModifierField As AspectIntentModifier
    
    Private intentModifierFieldSpecified As Boolean
    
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
    
    <XmlAttribute()>  _
    Public Property intentModifier() As AspectIntentModifier
        Get
            Return Me.intentModifierField
        End Get
        Set
            Me.intentModifierField = value
            Me.RaisePropertyChanged("intentModifier")
        End Set
    End Property
    
    ''' <summary>
    ''' Setting intentModifier does not set this flag. A caller must set both, or the chosen
    ''' modifier is not written. The flag also raises its own change event under the name
    ''' intentModifierSpecified.
    ''' </summary>
    <XmlIgnore()>  _
    Public Property intentModifierSpecified() As Boolean
        Get
            Return Me.intentModifierFieldSpecified
        End Get
        Set
            Me.intentModifierFieldSpecified = value
            Me.RaisePropertyChanged("intentModifierSpecified")
        End Set
    End Property
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
