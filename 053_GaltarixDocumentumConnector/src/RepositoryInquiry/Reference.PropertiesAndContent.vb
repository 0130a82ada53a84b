' Defines the data classes that XmlSerializer reads and writes for a repository-listing SOAP
' request, its options and property data, rich-text content, and a fault payload. A
' getRepositoryList request holds OperationOptions, which holds a PropertySet. The PropertySet's
' array items are concrete subclasses of the abstract Property. RichTextProperty leads to RichText
' and its abstract Content items, and ArrayProperty carries ValueAction entries. Every setter
' stores the value as given and then calls its class's RaisePropertyChanged, which passes the
' property name to PropertyChanged subscribers. No setter validates or compares values, so the
' event fires on every assignment, even one that repeats the current value.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization

Namespace RepositoryInquiry
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://rt.fs.documentum.emc.com/")>  _
    Public Class DfsAttributeHolder
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Form Unqualified on these three elements writes them with no XML namespace, while the
        ''' DfsAttributeHolder element itself belongs to the namespace given in its
        ''' XmlTypeAttribute. Each string starts as Nothing, and a Nothing string element is left
        ''' out of the written XML rather than written empty.
        ''' </summary>
        Private nameField As String
        
        ''' <summary>
        ''' The Order values 0, 1 and 2 fix the element sequence as name, type, value. Once any
        ''' element member of a type carries Order, XmlSerializer requires Order on every element
        ''' member of that type, so a new element property added here needs its own Order value.
        ''' </summary>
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
                ' Raised only after the field is stored, so a handler that reads name back sees
                ' the new value. The string passed must match the property name exactly, or bound
                ' consumers refresh the wrong member or none.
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
                Me.valueField = value
                Me.RaisePropertyChanged("value")
            End Set
        End Property
        
        ''' <summary>
        ''' Declared with Implements so code holding the object as INotifyPropertyChanged subscribes
        ''' to this same event. Visual Basic backs it with the hidden PropertyChangedEvent field
        ''' that RaisePropertyChanged reads.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Builds one PropertyChangedEventArgs from the given name and invokes the attached
        ''' handlers. It does nothing when no handler is attached, and it does not check that the
        ''' name belongs to a real property.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Copying the delegate into a local before the Nothing test means a handler removed on
            ' another thread between the test and the call cannot make the call fail with a
            ' NullReferenceException.
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://rt.fs.documentum.emc.com/")>  _
    Public Class ServiceException
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' ServiceException inherits Object rather than System.Exception, so it cannot be thrown;
        ''' it only carries fault fields to and from XML. exceptionBean is written as repeated
        ''' exceptionBean elements with no wrapper. Because it uses IsNullable, a Nothing entry
        ''' inside the array is written as an element marked xsi:nil rather than dropped, so the
        ''' entry count survives. A Nothing array writes no elements at all.
        ''' </summary>
        Private exceptionBeanField() As DfsExceptionHolder
        
        Private exceptionTypeField As String
        
        Private messageField As String
        
        ''' <summary>
        ''' Items are typed only as Object, so XmlSerializer writes each one with an xsi:type naming
        ''' its runtime type. It can only handle types it knows, such as strings and primitives, and
        ''' an item of any other type makes serialization throw InvalidOperationException. Nothing
        ''' entries get the same xsi:nil treatment as in exceptionBean.
        ''' </summary>
        Private messageArgsField() As Object
        
        Private messageIdField As String
        
        Private stackTraceAsStringField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("exceptionBean", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=true, Order:=0)>  _
        Public Property exceptionBean() As DfsExceptionHolder()
            Get
                Return Me.exceptionBeanField
            End Get
            Set
                Me.exceptionBeanField = value
                ' Stores the array reference itself, not a copy. Later changes made to the items
                ' through that same reference change what is serialized but raise no
                ' PropertyChanged.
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
                Me.stackTraceAsStringField = value
                Me.RaisePropertyChanged("stackTraceAsString")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.services.fs.documentum.emc.com/")>  _
    Public Class getRepositoryList
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' This is the only member of the request wrapper. When it is Nothing, the options element
        ''' is omitted and the getRepositoryList element is written with no children.
        ''' </summary>
        Private optionsField As OperationOptions
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property options() As OperationOptions
            Get
                Return Me.optionsField
            End Get
            Set
                Me.optionsField = value
                Me.RaisePropertyChanged("options")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Class OperationOptions
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Properties and Profiles set no Form. Unlike the Unqualified members of
        ''' DfsAttributeHolder and ServiceException, they are written qualified in the XML namespace
        ''' of OperationOptions.
        ''' </summary>
        Private propertiesField As PropertySet
        
        ''' <summary>
        ''' Profiles is flattened: each array item becomes its own Profiles element directly under
        ''' OperationOptions, with no wrapping element. A Nothing or empty array therefore writes
        ''' none.
        ''' </summary>
        Private profilesField() As Profile
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Properties() As PropertySet
            Get
                Return Me.propertiesField
            End Get
            Set
                Me.propertiesField = value
                Me.RaisePropertyChanged("Properties")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Profiles", Order:=1)>  _
        Public Property Profiles() As Profile()
            Get
                Return Me.profilesField
            End Get
            Set
                Me.profilesField = value
                Me.RaisePropertyChanged("Profiles")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class PropertySet
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Items are declared as the abstract Property, so each one is written as a Properties
        ''' element whose xsi:type names its concrete subclass. The XmlInclude list on Property is
        ''' what lets XmlSerializer map those type names in both directions.
        ''' </summary>
        Private propertiesField() As [Property]
        
        ''' <summary>
        ''' isInternal is a plain Boolean attribute with no Specified companion, so it is always
        ''' written, as false when never assigned.
        ''' </summary>
        Private isInternalField As Boolean
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Properties", Order:=0)>  _
        Public Property Properties() As [Property]()
            Get
                Return Me.propertiesField
            End Get
            Set
                Me.propertiesField = value
                Me.RaisePropertyChanged("Properties")
            End Set
        End Property
        
        '''<remarks/>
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
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(NumberProperty)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(NumberArrayProperty)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BooleanArrayProperty)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StringArrayProperty)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RichTextProperty)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StringProperty)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ArrayProperty)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BooleanProperty)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ObjectIdProperty)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DateProperty)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DateArrayProperty)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ObjectIdArrayProperty))>  _
    Public MustInherit Class [Property]
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Property is MustInherit, so XmlSerializer cannot create it directly. A Properties
        ''' element read without an xsi:type naming one of the included subclasses fails to
        ''' deserialize. A new subclass must be added to the XmlInclude list on this class before it
        ''' can be written or read where Property is the declared type.
        ''' </summary>
        Private nameField As String
        
        ''' <summary>
        ''' name and isTransient are XML attributes, so they take no Order. A Nothing name simply
        ''' omits its attribute, while isTransient, lacking a Specified flag, is always written, as
        ''' false by default.
        ''' </summary>
        Private isTransientField As Boolean
        
        '''<remarks/>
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
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isTransient() As Boolean
            Get
                Return Me.isTransientField
            End Get
            Set
                Me.isTransientField = value
                Me.RaisePropertyChanged("isTransient")
            End Set
        End Property
        
        ''' <summary>
        ''' The event is declared only here, and every subclass in this document inherits it rather
        ''' than declaring its own.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, so setters in subclasses such as RichTextProperty.Value and
        ''' ArrayProperty.ValueActions notify through this one inherited event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class RichTextProperty
        Inherits [Property]
        
        ''' <summary>
        ''' Value holds a single RichText element. The string "Value" passed by its setter is the
        ''' name that subscribers of the inherited PropertyChanged event receive.
        ''' </summary>
        Private valueField As RichText
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Value() As RichText
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
                Me.RaisePropertyChanged("Value")
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>  _
    Public Class RichText
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Body is one Content and Contents is a flattened list of Content elements. Both are
        ''' declared as the abstract Content, so each written element carries an xsi:type naming
        ''' UrlContent, UcfContent, BinaryContent or DataHandlerContent.
        ''' </summary>
        Private bodyField As Content
        
        Private contentsField() As Content
        
        ''' <summary>
        ''' format is an attribute, so it appears in the RichText start tag. It therefore comes
        ''' ahead of the Body and Contents children regardless of declaration order, and it is
        ''' omitted when Nothing.
        ''' </summary>
        Private formatField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Body() As Content
            Get
                Return Me.bodyField
            End Get
            Set
                Me.bodyField = value
                Me.RaisePropertyChanged("Body")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Contents", Order:=1)>  _
        Public Property Contents() As Content()
            Get
                Return Me.contentsField
            End Get
            Set
                Me.contentsField = value
                Me.RaisePropertyChanged("Contents")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property format() As String
            Get
                Return Me.formatField
            End Get
            Set
                Me.formatField = value
                Me.RaisePropertyChanged("format")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            ' Each call allocates a fresh PropertyChangedEventArgs. When several handlers are
            ' attached, all of them receive that same instance, invoked in the order they
            ' subscribed.
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UcfContent)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UrlContent)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BinaryContent)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DataHandlerContent))>  _
    Public MustInherit Class Content
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' renditionType pairs a Nullable value with a Specified flag. With renditionTypeSpecified
        ''' False, the element is left out. With it True and the value Nothing, IsNullable writes an
        ''' element marked xsi:nil. With it True and a value set, the enum's XML name is written.
        ''' </summary>
        Private renditionTypeField As System.Nullable(Of RenditionType)
        
        ''' <summary>
        ''' The Specified flags are XmlIgnore'd, so they never appear in the XML themselves; on
        ''' reading, XmlSerializer sets each to True when its element or attribute was present.
        ''' Assigning a value does not touch its flag, so callers must set both for the value to be
        ''' sent.
        ''' </summary>
        Private renditionTypeFieldSpecified As Boolean
        
        ''' <summary>
        ''' intentModifier follows the same three-way rule as renditionType, driven by
        ''' intentModifierSpecified.
        ''' </summary>
        Private intentModifierField As System.Nullable(Of ContentIntentModifier)
        
        Private intentModifierFieldSpecified As Boolean
        
        Private formatField As String
        
        ''' <summary>
        ''' pageNumber has no Specified flag, so it is always written as an attribute, as 0 when
        ''' never assigned. A reader therefore always gets a number, never an absent value.
        ''' </summary>
        Private pageNumberField As Integer
        
        Private pageModifierField As String
        
        ''' <summary>
        ''' contentTransferMode is a non-nullable enum attribute. Unless
        ''' contentTransferModeSpecified is True, it is omitted even after assignment. On reading,
        ''' its text must match one of the enum's XML names, or deserialization throws.
        ''' </summary>
        Private contentTransferModeField As ContentTransferMode
        
        Private contentTransferModeFieldSpecified As Boolean
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
        Public Property renditionType() As System.Nullable(Of RenditionType)
            Get
                Return Me.renditionTypeField
            End Get
            Set
                Me.renditionTypeField = value
                Me.RaisePropertyChanged("renditionType")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property renditionTypeSpecified() As Boolean
            Get
                Return Me.renditionTypeFieldSpecified
            End Get
            Set
                Me.renditionTypeFieldSpecified = value
                Me.RaisePropertyChanged("renditionTypeSpecified")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=1)>  _
        Public Property intentModifier() As System.Nullable(Of ContentIntentModifier)
            Get
                Return Me.intentModifierField
            End Get
            Set
                Me.intentModifierField = value
                Me.RaisePropertyChanged("intentModifier")
            End Set
        End Property
        
        '''<remarks/>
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
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property format() As String
            Get
                Return Me.formatField
            End Get
            Set
                Me.formatField = value
                Me.RaisePropertyChanged("format")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property pageNumber() As Integer
            Get
                Return Me.pageNumberField
            End Get
            Set
                Me.pageNumberField = value
                ' Any Integer is stored as given, including negative values; no range check
                ' happens before the event is raised.
                Me.RaisePropertyChanged("pageNumber")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property pageModifier() As String
            Get
                Return Me.pageModifierField
            End Get
            Set
                Me.pageModifierField = value
                Me.RaisePropertyChanged("pageModifier")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property contentTransferMode() As ContentTransferMode
            Get
                Return Me.contentTransferModeField
            End Get
            Set
                Me.contentTransferModeField = value
                Me.RaisePropertyChanged("contentTransferMode")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property contentTransferModeSpecified() As Boolean
            Get
                Return Me.contentTransferModeFieldSpecified
            End Get
            Set
                Me.contentTransferModeFieldSpecified = value
                Me.RaisePropertyChanged("contentTransferModeSpecified")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, so the setters of UrlContent, UcfContent, DataHandlerContent and
        ''' BinaryContent notify through the event declared on Content.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class UrlContent
        Inherits Content
        
        ''' <summary>
        ''' url is an attribute that joins the ones inherited from Content. Since this class adds no
        ''' child elements, its element holds only the inherited renditionType and intentModifier
        ''' children, and only when their Specified flags are True.
        ''' </summary>
        Private urlField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property url() As String
            Get
                Return Me.urlField
            End Get
            Set
                Me.urlField = value
                Me.RaisePropertyChanged("url")
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class UcfContent
        Inherits Content
        
        ''' <summary>
        ''' LocalFilePath and ActivityInfo are elements ordered 0 and 1 within this subclass.
        ''' XmlSerializer writes the inherited Content elements first and these two after them.
        ''' </summary>
        Private localFilePathField As String
        
        ''' <summary>
        ''' Holds a nested ActivityInfo object; when it is Nothing, its element is omitted.
        ''' </summary>
        Private activityInfoField As ActivityInfo
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property LocalFilePath() As String
            Get
                Return Me.localFilePathField
            End Get
            Set
                Me.localFilePathField = value
                Me.RaisePropertyChanged("LocalFilePath")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property ActivityInfo() As ActivityInfo
            Get
                Return Me.activityInfoField
            End Get
            Set
                Me.activityInfoField = value
                Me.RaisePropertyChanged("ActivityInfo")
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ActivityInfo
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Every member of ActivityInfo is an XML attribute, so it is written as a single element
        ''' with no children. Each string attribute is omitted when Nothing.
        ''' </summary>
        Private sessionIdField As String
        
        Private initiatorSessionIdField As String
        
        Private activityIdField As String
        
        ''' <summary>
        ''' The two Booleans have no Specified flags, so autoCloseConnection and closed are always
        ''' written, as false when never assigned.
        ''' </summary>
        Private autoCloseConnectionField As Boolean
        
        Private closedField As Boolean
        
        Private targetDeploymentIdField As String
        
        Private initiatorDeploymentIdField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property sessionId() As String
            Get
                Return Me.sessionIdField
            End Get
            Set
                Me.sessionIdField = value
                Me.RaisePropertyChanged("sessionId")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property initiatorSessionId() As String
            Get
                Return Me.initiatorSessionIdField
            End Get
            Set
                Me.initiatorSessionIdField = value
                Me.RaisePropertyChanged("initiatorSessionId")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property activityId() As String
            Get
                Return Me.activityIdField
            End Get
            Set
                Me.activityIdField = value
                Me.RaisePropertyChanged("activityId")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property autoCloseConnection() As Boolean
            Get
                Return Me.autoCloseConnectionField
            End Get
            Set
                Me.autoCloseConnectionField = value
                Me.RaisePropertyChanged("autoCloseConnection")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property closed() As Boolean
            Get
                Return Me.closedField
            End Get
            Set
                Me.closedField = value
                Me.RaisePropertyChanged("closed")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property targetDeploymentId() As String
            Get
                Return Me.targetDeploymentIdField
            End Get
            Set
                Me.targetDeploymentIdField = value
                Me.RaisePropertyChanged("targetDeploymentId")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property initiatorDeploymentId() As String
            Get
                Return Me.initiatorDeploymentIdField
            End Get
            Set
                Me.initiatorDeploymentIdField = value
                Me.RaisePropertyChanged("initiatorDeploymentId")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class DataHandlerContent
        Inherits Content
        
        ''' <summary>
        ''' DataType base64Binary makes XmlSerializer write the bytes as one base64 text element and
        ''' decode that text back on reading. For example, the three bytes 1, 2, 3 are written as
        ''' AQID. A Nothing array omits the Value element.
        ''' </summary>
        Private valueField() As Byte
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary", Order:=0)>  _
        Public Property Value() As Byte()
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
                ' The whole payload is held in memory as one array reference. Editing that array
                ' later changes what is serialized without raising PropertyChanged.
                Me.RaisePropertyChanged("Value")
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class BinaryContent
        Inherits Content
        
        ''' <summary>
        ''' BinaryContent has the same shape as DataHandlerContent but is a separate XML type. The
        ''' xsi:type on the written element therefore decides which of the two classes a reader
        ''' creates.
        ''' </summary>
        Private valueField() As Byte
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary", Order:=0)>  _
        Public Property Value() As Byte()
            Get
                Return Me.valueField
            End Get
            Set
                Me.valueField = value
                Me.RaisePropertyChanged("Value")
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StringArrayProperty)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(NumberArrayProperty)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(BooleanArrayProperty)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DateArrayProperty)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ObjectIdArrayProperty))>  _
    Public MustInherit Class ArrayProperty
        Inherits [Property]
        
        ''' <summary>
        ''' Each subclass listed on ArrayProperty is also listed on Property, so an xsi:type
        ''' resolves whether the declared type is Property, as in PropertySet.Properties, or
        ''' ArrayProperty. A new array subclass must be added to both lists.
        ''' </summary>
        Private valueActionsField() As ValueAction
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("ValueActions", Order:=0)>  _
        Public Property ValueActions() As ValueAction()
            Get
                ' ValueActions is flattened into repeated ValueActions elements directly under the
                ' property's element, with no wrapper. A Nothing or empty array writes none.
                Return Me.valueActionsField
            End Get
            Set
                Me.valueActionsField = value
                Me.RaisePropertyChanged("ValueActions")
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>  _
    Public Class ValueAction
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' type and index are both attributes. index is an Integer with no Specified flag, so it is
        ''' always written, as 0 when never assigned, and it is stored without any bounds check.
        ''' </summary>
        Private typeField As ValueActionType
        
        Private indexField As Integer
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property type() As ValueActionType
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
                Me.RaisePropertyChanged("type")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property index() As Integer
            Get
                Return Me.indexField
            End Get
            Set
                Me.indexField = value
                Me.RaisePropertyChanged("index")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            Dim propertyChanged As System.ComponentModel.PropertyChangedEventHandler = Me.PropertyChangedEvent
            If (Not (propertyChanged) Is Nothing) Then
                ' Handlers run synchronously on the setter's thread before the setter returns. An
                ' exception thrown by a handler propagates out of the property assignment, after
                ' the field has already changed.
                propertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
            End If
        End Sub
    End Class
End Namespace
