' Defines XML-serializable data classes that carry fault details, per-repository query status,
' permissions and relationships. Each class keeps every value in a private field behind a public
' property, and each setter writes the field and then raises PropertyChanged with that property's
' name. XmlSerializer attributes set the wire shape: Order fixes the element sequence,
' XmlAttribute puts scalars on the start tag, and Boolean companions marked XmlIgnore decide
' whether value-type attributes are written at all. Objects nest through arrays:
' SerializableException holds DfsExceptionHolder items, each with attribute and stack-frame
' holders; QueryStatus holds RepositoryStatusInfo items, each with RepositoryEvent items;
' Relationship holds a PropertySet of Property items. Option Strict Off allows implicit narrowing
' conversions and late binding anywhere in the file.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

Namespace DQuery
    
    ''' <summary>
    ''' Outer fault record holding a type name, message and message id as text, with the detailed
    ''' exception chain in exceptionBean. XmlType places the type in the fault schema namespace, but
    ''' the Unqualified form on every element below means the child elements carry no namespace.
    ''' Serializable also allows runtime serialization of the fields, separate from the XML shape.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://rt.fs.documentum.emc.com/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute()>  _
    Public Class SerializableException
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Backing array for exceptionBean. It is Nothing by default, so readers must handle a
        ''' missing array as well as an empty one.
        ''' </summary>
        Private exceptionBeanField() As DfsExceptionHolder
        
        Private exceptionTypeField As String
        
        Private messageField As String
        
        Private messageIdField As String
        
        ''' <summary>
        ''' XmlElement on an array flattens it: each item is written as its own repeated
        ''' exceptionBean element with no wrapper element. IsNullable writes a Nothing item as an
        ''' element marked xsi:nil instead of dropping it, so item positions survive a round trip.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("exceptionBean", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=0)>  _
        Public Property exceptionBean() As DfsExceptionHolder()
            Get
                Return Me.exceptionBeanField
            End Get
            Set
                Me.exceptionBeanField = value
                ' The event fires after the field is written, so handlers that read the property
                ' see the new value. It fires on every assignment, including one that repeats the
                ' current value.
                Me.RaisePropertyChanged("exceptionBean")
            End Set
        End Property
        
        ''' <summary>
        ''' Order values 0 to 3 fix the sequence as exceptionBean, exceptionType, message,
        ''' messageId. Once any member uses Order, XmlSerializer requires it on every element
        ''' member, so a new element property here needs Order 4.
        ''' </summary>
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
        
        ''' <summary>
        ''' Implements the interface event. RaiseEvent does nothing when no handler is attached, so
        ''' a setter with no listeners only writes its field.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected so a derived class can raise the event for its own properties. The string must
        ''' match the property name exactly, because binding code matches on that text.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Sender is Me, so a handler shared by several instances can tell which object
            ' changed. A new event-args object is allocated on each raise.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' One exception in the chain held by SerializableException.exceptionBean: class, generic type
    ''' text, message, message id, named attribute values and stack frames, written in element order
    ''' 0 to 5.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://rt.fs.documentum.emc.com/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute()>  _
    Public Class DfsExceptionHolder
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Backing array for the attribute elements. Each entry is a name, type and value triple,
        ''' all held as strings.
        ''' </summary>
        Private attributeField() As DfsAttributeHolder
        
        Private exceptionClassField As String
        
        Private genericTypeField As String
        
        Private messageField As String
        
        Private messageIdField As String
        
        Private stackTraceField() As StackTraceHolder
        
        ''' <summary>
        ''' Flattened into repeated attribute elements, like exceptionBean. Because IsNullable is
        ''' set, a Nothing entry is kept as a nil element instead of being skipped.
        ''' </summary>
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
        
        ''' <summary>
        ''' Order 1 places exceptionClass after all attribute elements and before genericType in the
        ''' XML.
        ''' </summary>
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
        
        ''' <summary>
        ''' Order 5 makes the stack frames the last elements. As with attribute, a Nothing frame is
        ''' written as a nil element rather than left out.
        ''' </summary>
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
    
    ''' <summary>
    ''' One named attribute of an exception. Type and value are both kept as text, and nothing in
    ''' this class converts the value to the named type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://rt.fs.documentum.emc.com/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute()>  _
    Public Class DfsAttributeHolder
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private nameField As String
        
        Private typeField As String
        
        Private valueField As String
        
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
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property value() As String
            Get
                Return Me.valueField
            End Get
            Set
                ' Inside Set, the name value refers to the setter's implicit parameter, not to
                ' this property of the same name, so this line stores the incoming value.
                Me.valueField = value
                Me.RaisePropertyChanged("value")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' One stack frame: class, file, line number and method name, in element order 0 to 3.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://rt.fs.documentum.emc.com/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute()>  _
    Public Class StackTraceHolder
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private classNameField As String
        
        Private fileNameField As String
        
        ''' <summary>
        ''' An Integer cannot be Nothing and has no Specified companion, so lineNumber is always
        ''' written. It reads back as 0 when the element is absent.
        ''' </summary>
        Private lineNumberField As Integer
        
        Private methodNameField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property className() As String
            Get
                Return Me.classNameField
            End Get
            Set
                Me.classNameField = value
                Me.RaisePropertyChanged("className")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property fileName() As String
            Get
                Return Me.fileNameField
            End Get
            Set
                Me.fileNameField = value
                Me.RaisePropertyChanged("fileName")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property lineNumber() As Integer
            Get
                Return Me.lineNumberField
            End Get
            Set
                Me.lineNumberField = value
                Me.RaisePropertyChanged("lineNumber")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property methodName() As String
            Get
                Return Me.methodNameField
            End Get
            Set
                Me.methodNameField = value
                Me.RaisePropertyChanged("methodName")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' One event reported by a repository. Unlike the fault holders, exception is its only child
    ''' element, and the other values are attributes on the start tag. This type uses a different
    ''' schema namespace from the fault types, and its element takes the default qualified form.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://query.core.datamodel.fs.documentum.emc.com/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute()>  _
    Public Class RepositoryEvent
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private exceptionField As String
        
        Private sourceField As String
        
        ''' <summary>
        ''' Date is a value type and cannot be Nothing, so the separate timeFieldSpecified flag
        ''' records whether a time is present.
        ''' </summary>
        Private timeField As Date
        
        Private timeFieldSpecified As Boolean
        
        Private eventIdField As RepositoryEventId
        
        Private eventIdFieldSpecified As Boolean
        
        Private eventSubIdField As RepositoryEventSubId
        
        Private eventSubIdFieldSpecified As Boolean
        
        Private messageField As String
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property exception() As String
            Get
                Return Me.exceptionField
            End Get
            Set
                Me.exceptionField = value
                Me.RaisePropertyChanged("exception")
            End Set
        End Property
        
        ''' <summary>
        ''' A string attribute. When source is Nothing, the attribute is omitted.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property source() As String
            Get
                Return Me.sourceField
            End Get
            Set
                Me.sourceField = value
                Me.RaisePropertyChanged("source")
            End Set
        End Property
        
        ''' <summary>
        ''' The serializer writes time only when timeSpecified is True. For example, setting time
        ''' alone leaves timeSpecified False and the attribute is dropped, so callers must set both.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property time() As Date
            Get
                Return Me.timeField
            End Get
            Set
                Me.timeField = value
                Me.RaisePropertyChanged("time")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlIgnore keeps this flag out of the XML. XmlSerializer pairs it with time by the name
        ''' pattern property name plus Specified, and sets it True when it reads a time attribute.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property timeSpecified() As Boolean
            Get
                Return Me.timeFieldSpecified
            End Get
            Set
                Me.timeFieldSpecified = value
                Me.RaisePropertyChanged("timeSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' An enum attribute written as the enum's XML name. If eventIdSpecified is False, it is
        ''' omitted even when eventId holds a non-default value.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property eventId() As RepositoryEventId
            Get
                Return Me.eventIdField
            End Get
            Set
                Me.eventIdField = value
                Me.RaisePropertyChanged("eventId")
            End Set
        End Property
        
        ''' <summary>
        ''' The pairing works by name alone. Renaming eventId without also renaming this flag would
        ''' make eventId written on every serialization.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property eventIdSpecified() As Boolean
            Get
                Return Me.eventIdFieldSpecified
            End Get
            Set
                Me.eventIdFieldSpecified = value
                Me.RaisePropertyChanged("eventIdSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property eventSubId() As RepositoryEventSubId
            Get
                Return Me.eventSubIdField
            End Get
            Set
                Me.eventSubIdField = value
                Me.RaisePropertyChanged("eventSubId")
            End Set
        End Property
        
        ''' <summary>
        ''' Governs eventSubId the same way, independently of eventIdSpecified, so either id can be
        ''' sent without the other.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property eventSubIdSpecified() As Boolean
            Get
                Return Me.eventSubIdFieldSpecified
            End Get
            Set
                Me.eventSubIdFieldSpecified = value
                Me.RaisePropertyChanged("eventSubIdSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' Here message is an attribute, while SerializableException and DfsExceptionHolder carry
        ''' message as a child element. Code that maps between these types cannot assume one XML
        ''' shape.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
                Me.RaisePropertyChanged("message")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Status of one repository: an optional errorTrace and the RepositoryEvents as elements, then
    ''' name, coarse and detailed status, error message, counts and flags as attributes. QueryStatus
    ''' collects these in RepositoryStatusInfos.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://query.core.datamodel.fs.documentum.emc.com/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute()>  _
    Public Class RepositoryStatusInfo
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private errorTraceField As String
        
        Private repositoryEventsField() As RepositoryEvent
        
        Private nameField As String
        
        ''' <summary>
        ''' Status is an enum, so it needs statusFieldSpecified to mark absence. Nothing is not
        ''' available for a value type.
        ''' </summary>
        Private statusField As Status
        
        Private statusFieldSpecified As Boolean
        
        Private detailedStatusField As RepositoryStatus
        
        Private detailedStatusFieldSpecified As Boolean
        
        Private errorMessageField As String
        
        ''' <summary>
        ''' hitCount and resultsCount are plain Integers with no Specified flag. They are written on
        ''' every serialization, as 0 when never assigned, and a missing attribute reads back as 0,
        ''' so a reader cannot tell zero from absent.
        ''' </summary>
        Private hitCountField As Integer
        
        Private resultsCountField As Integer
        
        ''' <summary>
        ''' Booleans without a Specified flag are likewise always written, as False by default. This
        ''' holds for hasMoreResults and both facet flags.
        ''' </summary>
        Private hasMoreResultsField As Boolean
        
        Private isFacetRetrievedField As Boolean
        
        Private isFacetResultsTruncatedField As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property errorTrace() As String
            Get
                Return Me.errorTraceField
            End Get
            Set
                Me.errorTraceField = value
                Me.RaisePropertyChanged("errorTrace")
            End Set
        End Property
        
        ''' <summary>
        ''' Each RepositoryEvent becomes a sibling RepositoryEvents element with no wrapper. Without
        ''' IsNullable, a Nothing entry is skipped on write: an array of 3 with one Nothing writes 2
        ''' elements and reads back with length 2.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("RepositoryEvents", Order:=1)>  _
        Public Property RepositoryEvents() As RepositoryEvent()
            Get
                Return Me.repositoryEventsField
            End Get
            Set
                ' Stores the array reference it is given. Later changes to that array's items
                ' raise no PropertyChanged; only assigning a whole array does.
                Me.repositoryEventsField = value
                Me.RaisePropertyChanged("RepositoryEvents")
            End Set
        End Property
        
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
        
        ''' <summary>
        ''' Written only when statusSpecified is True, even if status was assigned.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property status() As Status
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
                Me.RaisePropertyChanged("status")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property statusSpecified() As Boolean
            Get
                Return Me.statusFieldSpecified
            End Get
            Set
                Me.statusFieldSpecified = value
                Me.RaisePropertyChanged("statusSpecified")
            End Set
        End Property
        
        ''' <summary>
        ''' detailedStatus has its own flag, so it can be sent while status is not, or the reverse.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property detailedStatus() As RepositoryStatus
            Get
                Return Me.detailedStatusField
            End Get
            Set
                Me.detailedStatusField = value
                Me.RaisePropertyChanged("detailedStatus")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property detailedStatusSpecified() As Boolean
            Get
                Return Me.detailedStatusFieldSpecified
            End Get
            Set
                Me.detailedStatusFieldSpecified = value
                Me.RaisePropertyChanged("detailedStatusSpecified")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property errorMessage() As String
            Get
                Return Me.errorMessageField
            End Get
            Set
                Me.errorMessageField = value
                Me.RaisePropertyChanged("errorMessage")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property hitCount() As Integer
            Get
                Return Me.hitCountField
            End Get
            Set
                Me.hitCountField = value
                Me.RaisePropertyChanged("hitCount")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property resultsCount() As Integer
            Get
                Return Me.resultsCountField
            End Get
            Set
                Me.resultsCountField = value
                Me.RaisePropertyChanged("resultsCount")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property hasMoreResults() As Boolean
            Get
                Return Me.hasMoreResultsField
            End Get
            Set
                Me.hasMoreResultsField = value
                Me.RaisePropertyChanged("hasMoreResults")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isFacetRetrieved() As Boolean
            Get
                Return Me.isFacetRetrievedField
            End Get
            Set
                Me.isFacetRetrievedField = value
                Me.RaisePropertyChanged("isFacetRetrieved")
            End Set
        End Property
        
        ''' <summary>
        ''' Always written, like the other Booleans here; False if never set or absent on read.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isFacetResultsTruncated() As Boolean
            Get
                Return Me.isFacetResultsTruncatedField
            End Get
            Set
                Me.isFacetResultsTruncatedField = value
                Me.RaisePropertyChanged("isFacetResultsTruncated")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Top-level query state: RepositoryStatusInfos elements plus attributes for more results,
    ''' completion and a global count. No code here sums per-repository counts into
    ''' globalResultsCount or combines their hasMoreResults values; each property holds exactly what
    ''' was assigned or read.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://query.core.datamodel.fs.documentum.emc.com/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute()>  _
    Public Class QueryStatus
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private repositoryStatusInfosField() As RepositoryStatusInfo
        
        Private hasMoreResultsField As Boolean
        
        Private isCompletedField As Boolean
        
        Private globalResultsCountField As Integer
        
        ''' <summary>
        ''' Flattened like RepositoryEvents: one repeated RepositoryStatusInfos element per item, no
        ''' wrapper, and Nothing items are skipped on write.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("RepositoryStatusInfos", Order:=0)>  _
        Public Property RepositoryStatusInfos() As RepositoryStatusInfo()
            Get
                Return Me.repositoryStatusInfosField
            End Get
            Set
                Me.repositoryStatusInfosField = value
                Me.RaisePropertyChanged("RepositoryStatusInfos")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property hasMoreResults() As Boolean
            Get
                Return Me.hasMoreResultsField
            End Get
            Set
                Me.hasMoreResultsField = value
                Me.RaisePropertyChanged("hasMoreResults")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isCompleted() As Boolean
            Get
                Return Me.isCompletedField
            End Get
            Set
                Me.isCompletedField = value
                Me.RaisePropertyChanged("isCompleted")
            End Set
        End Property
        
        ''' <summary>
        ''' An Integer with no Specified flag, so it is always written, and 0 cannot be told apart
        ''' from a missing value.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property globalResultsCount() As Integer
            Get
                Return Me.globalResultsCountField
            End Get
            Set
                Me.globalResultsCountField = value
                Me.RaisePropertyChanged("globalResultsCount")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' A named permission and its PermissionType, both attributes of one element with no child
    ''' elements. It uses yet another schema namespace, shared with Relationship.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute()>  _
    Public Class Permission
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private typeField As PermissionType
        
        Private nameField As String
        
        ''' <summary>
        ''' type has no Specified flag, so it is always written, using the enum's default value when
        ''' never set.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property type() As PermissionType
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
                Me.RaisePropertyChanged("type")
            End Set
        End Property
        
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
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Abstract base for relationships: MustInherit blocks direct instances. XmlInclude lists
    ''' ReferenceRelationship and ObjectRelationship so the serializer accepts them where a
    ''' Relationship is declared; it writes xsi:type to name the concrete class and uses it on read
    ''' to choose which class to create.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ReferenceRelationship)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ObjectRelationship)),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute()>  _
    Public MustInherit Class Relationship
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' A single PropertySet, not an array, so the whole set sits in one RelationshipProperties
        ''' element. A Nothing set writes no element.
        ''' </summary>
        Private relationshipPropertiesField As PropertySet
        
        Private nameField As String
        
        Private targetRoleField As String
        
        Private intentModifierField As RelationshipIntentModifier
        
        Private intentModifierFieldSpecified As Boolean
        
        ''' <summary>
        ''' The only child element of Relationship. Order 0 must stay on it, and any new element
        ''' property needs a higher Order.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property RelationshipProperties() As PropertySet
            Get
                Return Me.relationshipPropertiesField
            End Get
            Set
                Me.relationshipPropertiesField = value
                Me.RaisePropertyChanged("RelationshipProperties")
            End Set
        End Property
        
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
        Public Property targetRole() As String
            Get
                Return Me.targetRoleField
            End Get
            Set
                Me.targetRoleField = value
                Me.RaisePropertyChanged("targetRole")
            End Set
        End Property
        
        ''' <summary>
        ''' An enum attribute. It is omitted unless intentModifierSpecified is True, following the
        ''' same name-based pairing as RepositoryEvent.time.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property intentModifier() As RelationshipIntentModifier
            Get
                Return Me.intentModifierField
            End Get
            Set
                Me.intentModifierField = value
                Me.RaisePropertyChanged("intentModifier")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property intentModifierSpecified() As Boolean
            Get
                Return Me.intentModifierFieldSpecified
            End Get
            Set
                Me.intentModifierFieldSpecified = value
                Me.RaisePropertyChanged("intentModifierSpecified")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Protected, so derived relationship classes can raise PropertyChanged for their own
            ' properties with the same name-matching rule.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' A list of Property items plus an isInternal flag, in its own schema namespace.
    ''' Relationship.RelationshipProperties holds one of these.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.SerializableAttribute()>  _
    Public Class PropertySet
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Property is a Visual Basic keyword, so the brackets make this refer to the type named
        ''' Property rather than the keyword.
        ''' </summary>
        Private propertiesField() As [Property]
        
        Private isInternalField As Boolean
        
        ''' <summary>
        ''' Each item is written as a repeated Properties element; the plural name appears once per
        ''' item, and no wrapper element is written.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute("Properties", Order:=0)>  _
        Public Property Properties() As [Property]()
            Get
                Return Me.propertiesField
            End Get
            Set
                ' Stores the given array reference. Editing items in place raises no
                ' PropertyChanged; only assigning a new array does.
                Me.propertiesField = value
                Me.RaisePropertyChanged("Properties")
            End Set
        End Property
        
        ''' <summary>
        ''' A Boolean with no Specified flag, so isInternal is always written, as False by default.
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
