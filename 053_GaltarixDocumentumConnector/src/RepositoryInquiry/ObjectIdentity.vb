' Models one object identity for XML exchange with a remote service. Item holds exactly one of
' several identity forms, while valueType and repositoryName travel as attributes. Each setter
' stores the value and then raises PropertyChanged with the property's name. XmlSerializer reads
' and writes the public properties rather than the private fields, and it uses valueTypeSpecified
' to decide whether valueType appears at all.
Imports System.CodeDom.Compiler
Imports System.Xml.Serialization

Namespace RepositoryInquiry
<Serializable(), _
 DebuggerStepThrough(), _
 GeneratedCode("System.Xml", "4.0.30319.233"), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 XmlType([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")> _
Public Class ObjectIdentity
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged

    Private itemField As [Object]

    Private valueTypeField As ObjectIdentityType

    Private valueTypeFieldSpecified As Boolean

    Private repositoryNameField As String

    ''' <summary>
    ''' XmlSerializer picks the element name from the runtime type of the value: an ObjectId
    ''' instance is written as an ObjectId element, a String as StringUri, and so on. Reading
    ''' reverses the mapping, and a value of any type not listed here cannot be serialized.
    ''' </summary>
    <XmlElement("ObjectId", GetType(ObjectId), Order:=0), _
     XmlElement("Qualification", GetType(Qualification), Order:=0), _
     XmlElement("CompositeObjectId", GetType(CompositeObjectId), Order:=0), _
     XmlElement("ObjectPath", GetType(ObjectPath), Order:=0), _
     XmlElement("ObjectKey", GetType(ObjectKey), Order:=0), _
     XmlElement("StringUri", GetType(String), Order:=0)> _
    Public Property Item() As [Object]
        Get
            Return Me.itemField
        End Get
        Set(ByVal value As [Object])
            Me.itemField = value
            Me.RaisePropertyChanged("Item")
        End Set
    End Property

    <XmlAttribute()> _
    Public Property valueType() As ObjectIdentityType
        Get
            Return Me.valueTypeField
        End Get
        Set(ByVal value As ObjectIdentityType)
            Me.valueTypeField = value
            Me.RaisePropertyChanged("valueType")
        End Set
    End Property

    ''' <summary>
    ''' The serializer writes valueType only when this is True, and it sets this to True when the
    ''' attribute is read, so assigning valueType alone leaves it out of the output.
    ''' </summary>
    <XmlIgnore()> _
    Public Property valueTypeSpecified() As Boolean
        Get
            Return Me.valueTypeFieldSpecified
        End Get
        Set(ByVal value As Boolean)
            Me.valueTypeFieldSpecified = value
            Me.RaisePropertyChanged("valueTypeSpecified")
        End Set
    End Property

    <XmlAttribute()> _
    Public Property repositoryName() As String
        Get
            Return Me.repositoryNameField
        End Get
        Set(ByVal value As String)
            Me.repositoryNameField = value
            Me.RaisePropertyChanged("repositoryName")
        End Set
    End Property

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached, and the event fires on every set, even
    ''' when the new value equals the old one.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

End Namespace
