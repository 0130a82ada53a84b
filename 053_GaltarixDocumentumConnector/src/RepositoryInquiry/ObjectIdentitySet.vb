' Wraps a list of ObjectIdentity values and an isInternal flag for XML exchange; each setter
' stores the value and raises PropertyChanged under the property's name.
Imports System.CodeDom.Compiler

Namespace RepositoryInquiry
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
Public Class ObjectIdentitySet
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    Private identitiesField() As ObjectIdentity
    
    Private isInternalField As Boolean
    
    ''' <summary>
    ''' The array is written as repeated Identities elements with no wrapping element, so a Nothing
    ''' or empty array writes none. Changing an element inside the array raises no notification;
    ''' only assigning a new array does.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("Identities", Order:=0)>  _
    Public Property Identities() As ObjectIdentity()
        Get
            Return Me.identitiesField
        End Get
        Set
            Me.identitiesField = value
            Me.RaisePropertyChanged("Identities")
        End Set
    End Property
    
    ''' <summary>
    ''' This is a Boolean with no matching Specified member, so the attribute is always written, as
    ''' false when never set.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property isInternal() As Boolean
        Get
            Return Me.isInternalField
        End Get
        Set
            Me.isInternalField = value
            Me.RaisePropertyChanged("isInternal")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

End Namespace
