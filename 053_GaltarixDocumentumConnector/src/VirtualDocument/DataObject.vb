' Represents one repository object as a whole: its identity, its property values, and lists of
' aspects, relationships, contents and permissions, plus type and transientId attributes. The
' serializer writes the child elements in the Order given, 0 to 5. Each array is written as a run
' of repeated elements with no wrapper, so a Nothing array writes nothing. Every setter stores the
' reference it is given and raises PropertyChanged under its own name, and edits inside the arrays
' or nested objects raise no event here.
Imports System.Xml.Serialization
Imports System.CodeDom.Compiler
Imports System.ComponentModel

Namespace VirtualDocument

<Serializable(),  _
 DebuggerStepThrough(),  _
 DesignerCategory("code"),  _
 XmlType(Namespace:="http://core.datamodel.fs.documentum.emc.com/"),  _
 GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public Class DataObject
    Inherits Object
    Implements INotifyPropertyChanged
    
    Private aspectsField() As Aspect
    
    Private identityField As ObjectIdentity
    
    Private propertiesField As PropertySet
    
    Private relationshipsField() As Relationship
    
    Private contentsField() As Content
    
    Private permissionsField() As Permission
    
    Private typeField As String
    
    Private transientIdField As String
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    <XmlElement("Aspects", Order:=0)>  _
    Public Property Aspects() As Aspect()
        Get
            Return Me.aspectsField
        End Get
        Set
            Me.aspectsField = value
            Me.RaisePropertyChanged("Aspects")
        End Set
    End Property
    
    <XmlElement(Order:=1)>  _
    Public Property Identity() As ObjectIdentity
        Get
            Return Me.identityField
        End Get
        Set
            Me.identityField = value
            Me.RaisePropertyChanged("Identity")
        End Set
    End Property
    
    ''' <summary>
    ''' Identity and Properties are single nested elements that are left out when Nothing.
    ''' </summary>
    <XmlElement(Order:=2)>  _
    Public Property Properties() As PropertySet
        Get
            Return Me.propertiesField
        End Get
        Set
            Me.propertiesField = value
            Me.RaisePropertyChanged("Properties")
        End Set
    End Property
    
    <XmlElement("Relationships", Order:=3)>  _
    Public Property Relationships() As Relationship()
        Get
            Return Me.relationshipsField
        End Get
        Set
            Me.relationshipsField = value
            Me.RaisePropertyChanged("Relationships")
        End Set
    End Property
    
    ''' <summary>
    ''' The array is declared as the abstract Content, so each element carries an xsi:type naming
    ''' BinaryContent, UrlContent or another subclass listed on Content.
    ''' </summary>
    <XmlElement("Contents", Order:=4)>  _
    Public Property Contents() As Content()
        Get
            Return Me.contentsField
        End Get
        Set
            Me.contentsField = value
            Me.RaisePropertyChanged("Contents")
        End Set
    End Property
    
    <XmlElement("Permissions", Order:=5)>  _
    Public Property Permissions() As Permission()
        Get
            Return Me.permissionsField
        End Get
        Set
            Me.permissionsField = value
            Me.RaisePropertyChanged("Permissions")
        End Set
    End Property
    
    <XmlAttribute()>  _
    Public Property type() As String
        Get
            Return Me.typeField
        End Get
        Set
            Me.typeField = value
            Me.RaisePropertyChanged("type")
        End Set
    End Property
    
    ''' <summary>
    ''' transientId is a plain string attribute, and nothing in this class generates or checks it.
    ''' </summary>
    <XmlAttribute()>  _
    Public Property transientId() As String
        Get
            Return Me.transientIdField
        End Get
        Set
            Me.transientIdField = value
            Me.RaisePropertyChanged("transientId")
        End Set
    End Property
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
