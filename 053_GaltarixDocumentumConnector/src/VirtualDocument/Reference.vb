' Declares XML-serializable data types for a virtual-document service: a retrieve reply that holds
' one DataObject, and the fault details the service reports. CoreServiceException and
' ServiceException have the same six members in the same order but belong to two different XML
' namespaces. Each holds DfsExceptionHolder entries, which in turn hold DfsAttributeHolder name,
' type and value triples and StackTraceHolder frames. Every type keeps its values in private
' fields behind properties whose setters raise PropertyChanged, and the serializer writes elements
' in the sequence the Order values give. None of these types derives from Exception; they only
' carry data.
Option Strict On
Option Explicit On


Namespace VirtualDocument
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://vdm.core.services.fs.documentum.emc.com/")>  _
    Partial Public Class CoreServiceException
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' The property names each item exceptionBean, so this array is read from repeated
        ''' exceptionBean elements with no surrounding array element.
        ''' </summary>
        Private exceptionBeanField() As DfsExceptionHolder
        
        Private exceptionTypeField As String
        
        Private messageField As String
        
        ''' <summary>
        ''' Items are typed Object, so the serializer writes each with an xsi:type and can only
        ''' handle items whose runtime types it can map.
        ''' </summary>
        Private messageArgsField() As Object
        
        Private messageIdField As String
        
        ''' <summary>
        ''' The Order values 0 to 5 fix the element sequence. XmlSerializer requires Order on every
        ''' element member once any member has one, so a property added here needs an Order too.
        ''' </summary>
        Private stackTraceAsStringField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("exceptionBean", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=0)>  _
        Public Property exceptionBean() As DfsExceptionHolder()
            Get
                Return Me.exceptionBeanField
            End Get
            Set
                ' IsNullable true on this property means a Nothing item inside the array is
                ' written as an element marked xsi:nil instead of being dropped, so array
                ' positions survive a round trip.
                Me.exceptionBeanField = value
                Me.RaisePropertyChanged("exceptionBean")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property exceptionType() As String
            Get
                Return Me.exceptionTypeField
            End Get
            Set
                Me.exceptionTypeField = value
                ' The string must equal the property name, exceptionType, for listeners that look
                ' properties up by name.
                Me.RaisePropertyChanged("exceptionType")
            End Set
        End Property
        
        '''<remarks/>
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
        
        '''<remarks/>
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
        
        '''<remarks/>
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
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
        Public Property stackTraceAsString() As String
            Get
                ' Carries the remote stack as one string, whereas DfsExceptionHolder carries it as
                ' separate StackTraceHolder entries.
                Return Me.stackTraceAsStringField
            End Get
            Set
                Me.stackTraceAsStringField = value
                Me.RaisePropertyChanged("stackTraceAsString")
            End Set
        End Property
        
        ''' <summary>
        ''' The implicit backing field PropertyChangedEvent, declared by VB for this event, is what
        ''' RaisePropertyChanged reads.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Taking a local copy keeps the Nothing test and the call working on the same handler
            ' list, even if another thread unsubscribes in between.
            Dim propertyChangedHandler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChangedHandler) Is Nothing) Then
                ' A handler that throws makes the setter throw after the new value is already
                ' stored.
                propertyChangedHandler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://rt.fs.documentum.emc.com/")>  _
    Partial Public Class DfsExceptionHolder
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Each item becomes one attribute element; with IsNullable true, a Nothing item is kept as
        ''' a nil element, so the count is preserved.
        ''' </summary>
        Private attributeField() As DfsAttributeHolder
        
        ''' <summary>
        ''' exceptionClass and genericType are plain strings read from the fault; nothing here
        ''' resolves them to types.
        ''' </summary>
        Private exceptionClassField As String
        
        Private genericTypeField As String
        
        Private messageField As String
        
        Private messageIdField As String
        
        ''' <summary>
        ''' Holds the frames of the remote stack, one stackTrace element per StackTraceHolder, in
        ''' the order the reply gives them.
        ''' </summary>
        Private stackTraceField() As StackTraceHolder
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("attribute", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=0)>  _
        Public Property attribute() As DfsAttributeHolder()
            Get
                Return Me.attributeField
            End Get
            Set
                ' As in the other types, the field is set first and the event follows, even when
                ' the value has not changed.
                Me.attributeField = value
                Me.RaisePropertyChanged("attribute")
            End Set
        End Property
        
        '''<remarks/>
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
        
        '''<remarks/>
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
        
        '''<remarks/>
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
        
        '''<remarks/>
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
        
        '''<remarks/>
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
            ' The handler list is captured once, so a concurrent unsubscribe cannot turn the call
            ' into a call on Nothing.
            Dim propertyChangedHandler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChangedHandler) Is Nothing) Then
                propertyChangedHandler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://rt.fs.documentum.emc.com/")>  _
    Partial Public Class DfsAttributeHolder
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' name, type and value are all kept as text; nothing here parses value according to type.
        ''' </summary>
        Private nameField As String
        
        Private typeField As String
        
        Private valueField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
                Me.RaisePropertyChanged("name")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property type() As String
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
                Me.RaisePropertyChanged("type")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property value() As String
            Get
                Return Me.valueField
            End Get
            Set
                ' Inside this setter, value names the implicit setter parameter, not the property,
                ' so this line stores the incoming string rather than reading the property.
                Me.valueField = value
                ' The event string is value, the property's own name, which listeners compare
                ' against.
                Me.RaisePropertyChanged("value")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChangedHandler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChangedHandler) Is Nothing) Then
                propertyChangedHandler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://rt.fs.documentum.emc.com/")>  _
    Partial Public Class ServiceException
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Has the same members and Order as CoreServiceException but sits under a different XML
        ''' namespace. The serializer tells the two apart by namespace, and a change to one class
        ''' does not carry over to the other.
        ''' </summary>
        Private exceptionBeanField() As DfsExceptionHolder
        
        Private exceptionTypeField As String
        
        Private messageField As String
        
        Private messageArgsField() As Object
        
        Private messageIdField As String
        
        ''' <summary>
        ''' The stack arrives as one string here, unlike the per-frame entries in
        ''' DfsExceptionHolder.
        ''' </summary>
        Private stackTraceAsStringField As String
        
        '''<remarks/>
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
        
        '''<remarks/>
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
        
        '''<remarks/>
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
        
        '''<remarks/>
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
        
        '''<remarks/>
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
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
        Public Property stackTraceAsString() As String
            Get
                Return Me.stackTraceAsStringField
            End Get
            Set
                ' The field is stored before the notification, so a handler that reads
                ' stackTraceAsString sees the new text.
                Me.stackTraceAsStringField = value
                Me.RaisePropertyChanged("stackTraceAsString")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Copying the delegate first means that losing the last subscriber on another thread
            ' does not cause a call on Nothing.
            Dim propertyChangedHandler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChangedHandler) Is Nothing) Then
                propertyChangedHandler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://vdm.core.services.fs.documentum.emc.com/")>  _
    Partial Public Class retrieveResponse
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Unlike the message-contract responses, this reply is a plain XmlSerializer type, so its
        ''' single return element is mapped through the property below.
        ''' </summary>
        Private returnField As DataObject
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property [return]() As DataObject
            Get
                Return Me.returnField
            End Get
            Set
                ' The property is bracketed because Return is a keyword; both the wire element and
                ' the event string use the plain word return.
                Me.returnField = value
                Me.RaisePropertyChanged("return")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The same local copy of the handler list guards against a concurrent unsubscribe
            ' here, as in the other types.
            Dim propertyChangedHandler As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChangedHandler) Is Nothing) Then
                propertyChangedHandler(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
End Namespace
