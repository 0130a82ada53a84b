' ObjectIdentity says which repository object is meant, using one of six forms held in the untyped
' Item: an ObjectId, ObjectKey, ObjectPath, Qualification, CompositeObjectId or a plain string.
' The serializer picks the XML element name from the runtime type of Item when writing, and the
' .NET type from the element name when reading. valueType and valueTypeSpecified travel together,
' and repositoryName is an attribute that is left out when Nothing.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace VersionControl
    <GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
    <SerializableAttribute()> _
    <DebuggerStepThroughAttribute()> _
    <DesignerCategoryAttribute("code")> _
    <XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")> _
    Public Class ObjectIdentity
        Implements System.ComponentModel.INotifyPropertyChanged

        Private itemField As Object

        Private valueTypeField As ObjectIdentityType

        ''' <summary>
        ''' The valueType attribute is written only when this is True; reading sets it True when the
        ''' attribute is present, so check it before trusting valueType.
        ''' </summary>
        Private valueTypeFieldSpecified As Boolean

        Private repositoryNameField As String

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Item must hold one of the six mapped types or Nothing; for example a String is written
        ''' as a StringUri element, while any other type, such as an Integer, makes serialization
        ''' throw.
        ''' </summary>
        <XmlElementAttribute("ObjectKey", GetType(ObjectKey), Order:=0)> _
        <XmlElementAttribute("ObjectPath", GetType(ObjectPath), Order:=0)> _
        <XmlElementAttribute("Qualification", GetType(Qualification), Order:=0)> _
        <XmlElementAttribute("CompositeObjectId", GetType(CompositeObjectId), Order:=0)> _
        <XmlElementAttribute("StringUri", GetType(String), Order:=0)> _
        <XmlElementAttribute("ObjectId", GetType(ObjectId), Order:=0)> _
        Public Property Item() As Object
            Get
                Return Me.itemField
            End Get
            Set(ByVal value As Object)
                Me.itemField = value
                Me.RaisePropertyChanged("Item")
            End Set
        End Property

        <XmlAttributeAttribute()> _
        Public Property valueType() As ObjectIdentityType
            Get
                Return Me.valueTypeField
            End Get
            Set(ByVal value As ObjectIdentityType)
                Me.valueTypeField = value
                Me.RaisePropertyChanged("valueType")
            End Set
        End Property

        <XmlIgnoreAttribute()> _
        Public Property valueTypeSpecified() As Boolean
            Get
                Return Me.valueTypeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.valueTypeFieldSpecified = value
                Me.RaisePropertyChanged("valueTypeSpecified")
            End Set
        End Property

        <XmlAttributeAttribute()> _
        Public Property repositoryName() As String
            Get
                Return Me.repositoryNameField
            End Get
            Set(ByVal value As String)
                Me.repositoryNameField = value
                Me.RaisePropertyChanged("repositoryName")
            End Set
        End Property

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
