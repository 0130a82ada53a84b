' Describes an error reported by the remote service for XML exchange. It holds a list of exception
' holder entries, then type, message and message id strings, written as unqualified child elements
' in that order. It shares its XML namespace with StackTraceHolder but sits in the VersionControl
' namespace. Each setter stores the value and raises PropertyChanged.
Imports System.CodeDom.Compiler

Namespace VersionControl
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://rt.fs.documentum.emc.com/")>  _
Public Class SerializableException
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    Private exceptionBeanField() As DfsExceptionHolder
    
    Private exceptionTypeField As String
    
    Private messageField As String
    
    Private messageIdField As String
    
    ''' <summary>
    ''' IsNullable makes a Nothing entry in the array be written as an empty element marked nil
    ''' instead of being dropped, so positions in the array survive a round trip.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute("exceptionBean", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=0)>  _
    Public Property exceptionBean() As DfsExceptionHolder()
        Get
            Return Me.exceptionBeanField
        End Get
        Set
            Me.exceptionBeanField = value
            Me.RaisePropertyChanged("exceptionBean")
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
    Public Property exceptionType() As String
        Get
            Return Me.exceptionTypeField
        End Get
        Set
            Me.exceptionTypeField = value
            Me.RaisePropertyChanged("exceptionType")
        End Set
    End Property
    
    ''' <summary>
    ''' The string elements have no Specified companions; a Nothing value is left out of the output
    ''' and reads back as Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
    Public Property message() As String
        Get
            Return Me.messageField
        End Get
        Set
            Me.messageField = value
            Me.RaisePropertyChanged("message")
        End Set
    End Property
    
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
    Public Property messageId() As String
        Get
            Return Me.messageIdField
        End Get
        Set
            Me.messageIdField = value
            Me.RaisePropertyChanged("messageId")
        End Set
    End Property
    
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

End Namespace
