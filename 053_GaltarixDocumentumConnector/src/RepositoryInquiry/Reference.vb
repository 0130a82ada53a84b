' Holds error details that a core service sends back, as two XML-serializable classes with change
' notification. CoreServiceException carries an exception type, message, message id, argument list
' and a stack trace as one string, plus an array of DfsExceptionHolder entries. Each
' DfsExceptionHolder carries its own class name, generic type, message and message id, with arrays
' of DfsAttributeHolder and StackTraceHolder entries. Both classes write their elements in a fixed
' Order sequence and raise PropertyChanged from each setter.
Namespace RepositoryInquiry
    
    ''' <summary>
    ''' Elements are written unqualified and in Order 0 to 5: exceptionBean, exceptionType, message,
    ''' messageArgs, messageId, stackTraceAsString.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/")>  _
    Public Class CoreServiceException
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' IsNullable lets a Nothing entry in the array be written as an element marked xsi:nil
        ''' instead of being skipped, so the entry count and positions carry over.
        ''' </summary>
        Private exceptionBeanField() As DfsExceptionHolder
        
        Private exceptionTypeField As String
        
        Private messageField As String
        
        ''' <summary>
        ''' Typed as Object, so each argument is written with an xsi:type naming its runtime type,
        ''' and Nothing entries are written as nil elements as for exceptionBean.
        ''' </summary>
        Private messageArgsField() As Object
        
        Private messageIdField As String
        
        ''' <summary>
        ''' The stack trace as one string, separate from the structured stackTrace array that each
        ''' DfsExceptionHolder carries.
        ''' </summary>
        Private stackTraceAsStringField As String
        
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
        
        <System.Xml.Serialization.XmlElementAttribute("messageArgs", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=3)>  _
        Public Property messageArgs() As Object()
            Get
                Return Me.messageArgsField
            End Get
            Set
                Me.messageArgsField = value
                Me.RaisePropertyChanged("messageArgs")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property messageId() As String
            Get
                Return Me.messageIdField
            End Get
            Set
                Me.messageIdField = value
                Me.RaisePropertyChanged("messageId")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
        Public Property stackTraceAsString() As String
            Get
                Return Me.stackTraceAsStringField
            End Get
            Set
                Me.stackTraceAsStringField = value
                Me.RaisePropertyChanged("stackTraceAsString")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Passes the name given by each setter unchanged to every attached handler; with no
        ''' handler attached RaiseEvent does nothing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Typed in a different XML namespace from CoreServiceException, so its type name is qualified
    ''' by that namespace wherever it appears in exceptionBean.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://rt.fs.documentum.emc.com/")>  _
    Public Class DfsExceptionHolder
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Written as one attribute element per entry; IsNullable keeps Nothing entries as nil
        ''' elements.
        ''' </summary>
        Private attributeField() As DfsAttributeHolder
        
        Private exceptionClassField As String
        
        Private genericTypeField As String
        
        Private messageField As String
        
        Private messageIdField As String
        
        ''' <summary>
        ''' Each frame is a separate stackTrace element in array order, written last because of
        ''' Order 5.
        ''' </summary>
        Private stackTraceField() As StackTraceHolder
        
        <System.Xml.Serialization.XmlElementAttribute("attribute", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=0)>  _
        Public Property attribute() As DfsAttributeHolder()
            Get
                Return Me.attributeField
            End Get
            Set
                Me.attributeField = value
                Me.RaisePropertyChanged("attribute")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property exceptionClass() As String
            Get
                Return Me.exceptionClassField
            End Get
            Set
                Me.exceptionClassField = value
                Me.RaisePropertyChanged("exceptionClass")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property genericType() As String
            Get
                Return Me.genericTypeField
            End Get
            Set
                Me.genericTypeField = value
                Me.RaisePropertyChanged("genericType")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
                Me.RaisePropertyChanged("message")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property messageId() As String
            Get
                Return Me.messageIdField
            End Get
            Set
                Me.messageIdField = value
                Me.RaisePropertyChanged("messageId")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute("stackTrace", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=5)>  _
        Public Property stackTrace() As StackTraceHolder()
            Get
                Return Me.stackTraceField
            End Get
            Set
                Me.stackTraceField = value
                Me.RaisePropertyChanged("stackTrace")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
