' Describes one repository as returned by the service's repository listing: a name and a type as
' attributes, plus a nested RepositoryProperty element. It uses a different XML namespace from
' ObjectIdentity, shared with RepositoryProperty, and each setter raises PropertyChanged after
' storing the value.
Imports System.CodeDom.Compiler

Namespace RepositoryInquiry
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
Public Class Repository
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    Private propertiesField As RepositoryProperty
    
    Private nameField As String
    
    Private typeField As RepositoryType
    
    Private typeFieldSpecified As Boolean
    
    <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
    Public Property properties() As RepositoryProperty
        Get
            Return Me.propertiesField
        End Get
        Set
            Me.propertiesField = value
            Me.RaisePropertyChanged("properties")
        End Set
    End Property
    
    ''' <summary>
    ''' A Nothing name leaves the attribute out. The XML attribute name is the property name itself,
    ''' so renaming the property changes what is read and written.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property name() As String
        Get
            Return Me.nameField
        End Get
        Set
            Me.nameField = value
            Me.RaisePropertyChanged("name")
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property type() As RepositoryType
        Get
            Return Me.typeField
        End Get
        Set
            Me.typeField = value
            Me.RaisePropertyChanged("type")
        End Set
    End Property
    
    ''' <summary>
    ''' The serializer writes type only when this is True and sets it when the attribute is present;
    ''' without it, a reader cannot tell an absent type from the enum's default value.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property typeSpecified() As Boolean
        Get
            Return Me.typeFieldSpecified
        End Get
        Set
            Me.typeFieldSpecified = value
            Me.RaisePropertyChanged("typeSpecified")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

End Namespace
