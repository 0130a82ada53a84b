' Represents the name-lookup response as an XML type whose single return element holds an
' ObjectIdentitySet, raising PropertyChanged when that value is replaced.
Imports System.CodeDom.Compiler

Namespace RepositoryInquiry
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/")>  _
Public Class getRepositoryNameByObjectIdResponse
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    Private returnField As ObjectIdentitySet
    
    ''' <summary>
    ''' The brackets only escape the keyword in Visual Basic. The property, the element and the
    ''' notified name are all plain return, and the element has no namespace of its own.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
    Public Property [return]() As ObjectIdentitySet
        Get
            Return Me.returnField
        End Get
        Set
            Me.returnField = value
            Me.RaisePropertyChanged("return")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

End Namespace
