' Represents an error that the remote services report in their runtime namespace. It carries a
' message, a message ID, a type name and an array of nested exception holders. The properties
' serialize as ordered XML elements, and each assignment is announced through PropertyChanged.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace ObjectService

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://rt.fs.documentum.emc.com/")>  _
    Public Class SerializableException
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Written as repeated exceptionBean elements with no enclosing list element; the number of
        ''' elements matches the number of array entries.
        ''' </summary>
        Private exceptionBeanField() As DfsExceptionHolder

        Private exceptionTypeField As String

        Private messageField As String

        Private messageIdField As String

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' IsNullable makes a Nothing entry appear as an element marked xsi:nil instead of being
        ''' dropped, so entry positions survive a round trip.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("exceptionBean", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=0)>  _
        Public Property exceptionBean() As DfsExceptionHolder()
            Get
                Return Me.exceptionBeanField
            End Get
            Set(ByVal value As DfsExceptionHolder())
                ' Replacing the array notifies listeners; changing its entries in place does not.
                Me.exceptionBeanField = value
                Me.RaisePropertyChanged("exceptionBean")
            End Set
        End Property

        ''' <summary>
        ''' Order 0 to 3 fixes exceptionBean, exceptionType, message and messageId as the element
        ''' sequence.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property exceptionType() As String
            Get
                Return Me.exceptionTypeField
            End Get
            Set(ByVal value As String)
                Me.exceptionTypeField = value
                Me.RaisePropertyChanged("exceptionType")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property message() As String
            Get
                Return Me.messageField
            End Get
            Set(ByVal value As String)
                Me.messageField = value
                Me.RaisePropertyChanged("message")
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property messageId() As String
            Get
                Return Me.messageIdField
            End Get
            Set(ByVal value As String)
                Me.messageIdField = value
                Me.RaisePropertyChanged("messageId")
            End Set
        End Property

        ''' <summary>
        ''' Handlers run synchronously inside each setter, and with none attached RaiseEvent does
        ''' nothing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

End Namespace
