' Says which object is meant, in exactly one of six forms held in the untyped Item, plus a
' repository name and an optional value-type attribute. The serializer picks the element name from
' Item's runtime type: an ObjectId is written as ObjectId, a String as StringUri, and a
' CompositeObjectId as CompositeObjectId. On reading, the element name picks the type back.
Imports System.Xml.Serialization
Imports System.CodeDom.Compiler
Imports System.ComponentModel

Namespace VirtualDocument

<Serializable(),  _
 DebuggerStepThrough(),  _
 DesignerCategory("code"),  _
 XmlType(Namespace:="http://core.datamodel.fs.documentum.emc.com/"),  _
 GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public Class ObjectIdentity
    Inherits Object
    Implements INotifyPropertyChanged
    
    Private itemField As Object
    
    Private valueTypeField As ObjectIdentityType
    
    Private valueTypeFieldSpecified As Boolean
    
    Private repositoryNameField As String
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Only the six listed types can be serialized. Assigning any other type compiles, but writing
    ''' the object then fails.
    ''' </summary>
    <XmlElement("ObjectPath", GetType(ObjectPath), Order:=0),  _
     XmlElement("ObjectKey", GetType(ObjectKey), Order:=0),  _
     XmlElement("ObjectId", GetType(ObjectId), Order:=0),  _
     XmlElement("Qualification", GetType(Qualification), Order:=0),  _
     XmlElement("StringUri", GetType(String), Order:=0),  _
     XmlElement("CompositeObjectId", GetType(CompositeObjectId), Order:=0)>  _
    Public Property Item() As Object
        Get
            Return Me.itemField
        End Get
        Set
            Me.itemField = value
            Me.RaisePropertyChanged("Item")
        End Set
    End Property
    
    <XmlAttribute()>  _
    Public Property valueType() As ObjectIdentityType
        Get
            Return Me.valueTypeField
        End Get
        Set
            Me.valueTypeField = value
            Me.RaisePropertyChanged("valueType")
        End Set
    End Property
    
    ''' <summary>
    ''' valueType is written only while this flag is True, and setting valueType alone leaves the
    ''' flag False. Nothing here ties valueType to the actual type of Item, so keeping the two
    ''' consistent is left to the caller.
    ''' </summary>
    <XmlIgnore()>  _
    Public Property valueTypeSpecified() As Boolean
        Get
            Return Me.valueTypeFieldSpecified
        End Get
        Set
            Me.valueTypeFieldSpecified = value
            Me.RaisePropertyChanged("valueTypeSpecified")
        End Set
    End Property
    
    <XmlAttribute()>  _
    Public Property repositoryName() As String
        Get
            Return Me.repositoryNameField
        End Get
        Set
            Me.repositoryNameField = value
            Me.RaisePropertyChanged("repositoryName")
        End Set
    End Property
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
