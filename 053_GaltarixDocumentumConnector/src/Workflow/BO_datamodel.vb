' Defines XML-serializable classes for a remote service's data model. They cover typed properties
' (single values and arrays of booleans, dates, numbers, object ids, strings and rich text) and
' content (inline bytes, a URL, or a local file path with activity info). XmlSerializer maps each
' class into one of three XML namespaces. The XmlInclude lists on the abstract bases [Property],
' ArrayProperty and Content let a member typed as a base hold any listed subclass, tagged on the
' wire with xsi:type. Every setter stores its value and then raises PropertyChanged with the
' member's name through a protected helper on the root class, and paired ...Specified flags decide
' whether optional values are written at all.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Workflow

  ''' <summary>
  ''' Abstract base for the multi-valued properties; the XmlInclude list names its five concrete
  ''' subclasses, so a member typed ArrayProperty or [Property] is read back as the right subclass
  ''' from its xsi:type.
  ''' </summary>
  <Serializable()>
  <GeneratedCode("System.Xml", "4.0.30319.233")>
  <XmlInclude(GetType(BooleanArrayProperty))>
  <XmlInclude(GetType(DateArrayProperty))>
  <XmlInclude(GetType(ObjectIdArrayProperty))>
  <DesignerCategory("code")>
  <XmlType([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>
  <DebuggerStepThrough()>
  <XmlInclude(GetType(StringArrayProperty))>
  <XmlInclude(GetType(NumberArrayProperty))>
  Public MustInherit Class ArrayProperty
    Inherits [Property]

    ''' <summary>
    ''' Holds the ValueAction entries shared by every array subclass; stays Nothing until assigned
    ''' or read from XML.
    ''' </summary>
    Private valueActionsField As ValueAction()

    ''' <summary>
    ''' A named XmlElement on an array writes each entry as a sibling ValueActions element with no
    ''' wrapper. Base-class elements are written before the subclass's, so these come ahead of
    ''' Values or Items. A Nothing array writes nothing and is read back as Nothing.
    ''' </summary>
    <XmlElement("ValueActions", Order:=0)>
    Public Property ValueActions() As ValueAction()
      Get
        Return valueActionsField
      End Get
      Set(value As ValueAction())
        valueActionsField = value
        ' Raised after the store so handlers that read ValueActions see the new array; it fires on
        ' every assignment, even when the same array is assigned again.
        RaisePropertyChanged("ValueActions")
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Boolean list whose entries may be empty, written after any inherited ValueActions.
  ''' </summary>
  <Serializable()>
  <GeneratedCode("System.Xml", "4.0.30319.233")>
  <DesignerCategory("code")>
  <XmlType([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>
  <DebuggerStepThrough()>
  Public Class BooleanArrayProperty
    Inherits ArrayProperty

    ''' <summary>
    ''' Nullable entries let a position hold no value without shifting the positions after it.
    ''' </summary>
    Private valuesField As Nullable(Of Boolean)()

    ''' <summary>
    ''' IsNullable writes a Nothing entry as an element marked xsi:nil instead of dropping it. For
    ''' example {True, Nothing, False} becomes three Values elements with the middle one nil, and
    ''' reads back as the same three-entry array.
    ''' </summary>
    <XmlElement("Values", IsNullable:=True, Order:=0)>
    Public Property Values() As Nullable(Of Boolean)()
      Get
        Return valuesField
      End Get
      Set(value As Nullable(Of Boolean)())
        valuesField = value
        RaisePropertyChanged("Values")
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Single boolean value with no Specified flag, so Value is always written, as False when never
  ''' set.
  ''' </summary>
  <Serializable()>
  <GeneratedCode("System.Xml", "4.0.30319.233")>
  <DesignerCategory("code")>
  <DebuggerStepThrough()>
  <XmlType([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>
  Public Class BooleanProperty
    Inherits [Property]

    Private valueField As Boolean

    <XmlElement(Order:=0)>
    Public Property Value() As Boolean
      Get
        Return valueField
      End Get
      Set(value As Boolean)
        valueField = value
        RaisePropertyChanged("Value")
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Date list with the same nil handling as the boolean list, so empty positions survive a round
  ''' trip.
  ''' </summary>
  <Serializable()>
  <GeneratedCode("System.Xml", "4.0.30319.233")>
  <DebuggerStepThrough()>
  <DesignerCategory("code")>
  <XmlType([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>
  Public Class DateArrayProperty
    Inherits ArrayProperty

    Private valuesField As Nullable(Of DateTime)()

    <XmlElement("Values", IsNullable:=True, Order:=0)>
    Public Property Values() As Nullable(Of DateTime)()
      Get
        Return valuesField
      End Get
      Set(value As Nullable(Of DateTime)())
        valuesField = value
        RaisePropertyChanged("Values")
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Single date; because DateTime cannot be Nothing, ValueSpecified decides whether Value is
  ''' written.
  ''' </summary>
  <Serializable()>
  <GeneratedCode("System.Xml", "4.0.30319.233")>
  <DebuggerStepThrough()>
  <XmlType([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>
  <DesignerCategory("code")>
  Public Class DateProperty
    Inherits [Property]

    Private valueField As DateTime
    ''' <summary>
    ''' Defaults to False, so a new DateProperty writes no Value element until the caller sets
    ''' ValueSpecified to True; setting Value alone leaves it unchanged.
    ''' </summary>
    Private valueFieldSpecified As Boolean

    <XmlElement(Order:=0)>
    Public Property Value() As DateTime
      Get
        Return valueField
      End Get
      Set(value As DateTime)
        valueField = value
        RaisePropertyChanged("Value")
      End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps the flag itself out of the XML. XmlSerializer finds it by the ValueSpecified
    ''' naming convention, checks it before writing Value, and sets it to True when a Value element
    ''' is read.
    ''' </summary>
    <XmlIgnore()>
    Public Property ValueSpecified() As Boolean
      Get
        Return valueFieldSpecified
      End Get
      Set(value As Boolean)
        valueFieldSpecified = value
        RaisePropertyChanged("ValueSpecified")
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Number list whose entries may mix integer, short, long and double values in one array.
  ''' </summary>
  <Serializable()>
  <GeneratedCode("System.Xml", "4.0.30319.233")>
  <DebuggerStepThrough()>
  <XmlType([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>
  <DesignerCategory("code")>
  Public Class NumberArrayProperty
    Inherits ArrayProperty

    ''' <summary>
    ''' Object() because the element type is chosen per entry rather than fixed for the array.
    ''' </summary>
    Private itemsField As Object()

    ''' <summary>
    ''' On write, the element name is chosen from each entry's type. For example Items = {CShort(3),
    ''' 1.5} becomes a Short element holding 3 and a Double element holding 1.5. On read, the
    ''' element name picks the type. An entry of any other type, such as Decimal, has no mapping,
    ''' and XmlSerializer throws InvalidOperationException.
    ''' </summary>
    <XmlElement("Integer", GetType(Nullable(Of Integer)), Order:=0)>
    <XmlElement("Double", GetType(Nullable(Of Double)), Order:=0)>
    <XmlElement("Short", GetType(Nullable(Of Short)), Order:=0)>
    <XmlElement("Long", GetType(Nullable(Of Long)), Order:=0)>
    Public Property Items() As Object()
      Get
        Return itemsField
      End Get
      Set(value As Object())
        itemsField = value
        RaisePropertyChanged("Items")
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Single number held as one of four primitive types; the element name records which one.
  ''' </summary>
  <Serializable()>
  <GeneratedCode("System.Xml", "4.0.30319.233")>
  <DebuggerStepThrough()>
  <XmlType([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>
  <DesignerCategory("code")>
  Public Class NumberProperty
    Inherits [Property]

    ''' <summary>
    ''' Holds the boxed number; Nothing means no value element is written.
    ''' </summary>
    Private itemField As Object

    ''' <summary>
    ''' Same name-by-type mapping as the array form, but with non-nullable types. An Integer 7 is
    ''' written as an Integer element, and a Long element is read back as a boxed Long.
    ''' </summary>
    <XmlElement("Integer", GetType(Integer), Order:=0)>
    <XmlElement("Short", GetType(Short), Order:=0)>
    <XmlElement("Double", GetType(Double), Order:=0)>
    <XmlElement("Long", GetType(Long), Order:=0)>
    Public Property Item() As Object
      Get
        Return itemField
      End Get
      Set(value As Object)
        itemField = value
        RaisePropertyChanged("Item")
      End Set
    End Property
  End Class

  ''' <summary>
  ''' List of ObjectId references; Nothing entries are written as nil Values elements, so positions
  ''' are kept.
  ''' </summary>
  <Serializable()>
  <GeneratedCode("System.Xml", "4.0.30319.233")>
  <DebuggerStepThrough()>
  <DesignerCategory("code")>
  <XmlType([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>
  Public Class ObjectIdArrayProperty
    Inherits ArrayProperty

    Private valuesField As ObjectId()

    <XmlElement("Values", IsNullable:=True, Order:=0)>
    Public Property Values() As ObjectId()
      Get
        Return valuesField
      End Get
      Set(value As ObjectId())
        valuesField = value
        RaisePropertyChanged("Values")
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Single ObjectId reference written as a nested element carrying an id attribute; a Nothing
  ''' Value omits the element.
  ''' </summary>
  <Serializable()>
  <GeneratedCode("System.Xml", "4.0.30319.233")>
  <DebuggerStepThrough()>
  <XmlType([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>
  <DesignerCategory("code")>
  Public Class ObjectIdProperty
    Inherits [Property]

    Private valueField As ObjectId

    <XmlElement(Order:=0)>
    Public Property Value() As ObjectId
      Get
        Return valueField
      End Get
      Set(value As ObjectId)
        valueField = value
        RaisePropertyChanged("Value")
      End Set
    End Property
  End Class

  ''' <summary>
  ''' String list; a Nothing entry is written as a nil element rather than dropped, so entry count
  ''' and order survive a round trip.
  ''' </summary>
  <Serializable()>
  <GeneratedCode("System.Xml", "4.0.30319.233")>
  <DebuggerStepThrough()>
  <DesignerCategory("code")>
  <XmlType([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>
  Public Class StringArrayProperty
    Inherits ArrayProperty

    Private valuesField As String()

    <XmlElement("Values", IsNullable:=True, Order:=0)>
    Public Property Values() As String()
      Get
        Return valuesField
      End Get
      Set(value As String())
        valuesField = value
        RaisePropertyChanged("Values")
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Single string value; when Value is Nothing the element is left out, because IsNullable
  ''' defaults to False.
  ''' </summary>
  <Serializable()>
  <GeneratedCode("System.Xml", "4.0.30319.233")>
  <DebuggerStepThrough()>
  <DesignerCategory("code")>
  <XmlType([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>
  Public Class StringProperty
    Inherits [Property]

    Private valueField As String

    <XmlElement(Order:=0)>
    Public Property Value() As String
      Get
        Return valueField
      End Get
      Set(value As String)
        valueField = value
        RaisePropertyChanged("Value")
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Abstract base for content carried by RichText. Its XmlInclude list names the four subclasses,
  ''' so Body and Contents are written and read with the concrete type in xsi:type.
  ''' </summary>
  <Serializable()>
  <XmlInclude(GetType(BinaryContent))>
  <XmlInclude(GetType(DataHandlerContent))>
  <XmlInclude(GetType(UrlContent))>
  <XmlInclude(GetType(UcfContent))>
  <GeneratedCode("System.Xml", "4.0.30319.233")>
  <XmlType([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")>
  <DesignerCategory("code")>
  <DebuggerStepThrough()>
  Public MustInherit Class Content
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Each nullable element below has a Specified partner. When the flag is False the element is
    ''' not written. When it is True and the value is Nothing, an xsi:nil element is written. When
    ''' it is True and a value is set, the value is written.
    ''' </summary>
    Private renditionTypeField As Nullable(Of RenditionType)
    Private renditionTypeFieldSpecified As Boolean
    Private intentModifierField As Nullable(Of ContentIntentModifier)
    Private intentModifierFieldSpecified As Boolean
    Private formatField As String
    ''' <summary>
    ''' Has no Specified partner, so pageNumber is always written as an attribute, as 0 when never
    ''' set.
    ''' </summary>
    Private pageNumberField As Integer
    Private pageModifierField As String
    ''' <summary>
    ''' A non-nullable enum attribute that is written only while contentTransferModeSpecified is
    ''' True.
    ''' </summary>
    Private contentTransferModeField As ContentTransferMode
    Private contentTransferModeFieldSpecified As Boolean

    ''' <summary>
    ''' Order 0 and 1 fix renditionType before intentModifier, and any subclass elements follow
    ''' both.
    ''' </summary>
    <XmlElement(Order:=0, IsNullable:=True)>
    Public Property renditionType() As Nullable(Of RenditionType)
      Get
        Return renditionTypeField
      End Get
      Set(value As Nullable(Of RenditionType))
        renditionTypeField = value
        RaisePropertyChanged("renditionType")
      End Set
    End Property

    ''' <summary>
    ''' XmlSerializer sets this flag to True when renditionType is present on read and checks it
    ''' before writing; setting renditionType does not set it.
    ''' </summary>
    <XmlIgnore()>
    Public Property renditionTypeSpecified() As Boolean
      Get
        Return renditionTypeFieldSpecified
      End Get
      Set(value As Boolean)
        renditionTypeFieldSpecified = value
        RaisePropertyChanged("renditionTypeSpecified")
      End Set
    End Property

    <XmlElement(Order:=1, IsNullable:=True)>
    Public Property intentModifier() As Nullable(Of ContentIntentModifier)
      Get
        Return intentModifierField
      End Get
      Set(value As Nullable(Of ContentIntentModifier))
        intentModifierField = value
        RaisePropertyChanged("intentModifier")
      End Set
    End Property

    <XmlIgnore()>
    Public Property intentModifierSpecified() As Boolean
      Get
        Return intentModifierFieldSpecified
      End Get
      Set(value As Boolean)
        intentModifierFieldSpecified = value
        RaisePropertyChanged("intentModifierSpecified")
      End Set
    End Property

    ''' <summary>
    ''' String attribute; a Nothing value leaves the attribute out.
    ''' </summary>
    <XmlAttribute()>
    Public Property format() As String
      Get
        Return formatField
      End Get
      Set(value As String)
        formatField = value
        RaisePropertyChanged("format")
      End Set
    End Property

    ''' <summary>
    ''' Integer attribute with no Specified partner, always emitted.
    ''' </summary>
    <XmlAttribute()>
    Public Property pageNumber() As Integer
      Get
        Return pageNumberField
      End Get
      Set(value As Integer)
        pageNumberField = value
        RaisePropertyChanged("pageNumber")
      End Set
    End Property

    <XmlAttribute()>
    Public Property pageModifier() As String
      Get
        Return pageModifierField
      End Get
      Set(value As String)
        pageModifierField = value
        RaisePropertyChanged("pageModifier")
      End Set
    End Property

    ''' <summary>
    ''' Written only when contentTransferModeSpecified is True, since an enum attribute cannot be
    ''' Nothing.
    ''' </summary>
    <XmlAttribute()>
    Public Property contentTransferMode() As ContentTransferMode
      Get
        Return contentTransferModeField
      End Get
      Set(value As ContentTransferMode)
        contentTransferModeField = value
        RaisePropertyChanged("contentTransferMode")
      End Set
    End Property

    <XmlIgnore()>
    Public Property contentTransferModeSpecified() As Boolean
      Get
        Return contentTransferModeFieldSpecified
      End Get
      Set(value As Boolean)
        contentTransferModeFieldSpecified = value
        RaisePropertyChanged("contentTransferModeSpecified")
      End Set
    End Property

    ''' <summary>
    ''' Declared on this root so every Content subclass notifies through one event.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' In VB an event can be raised only inside its declaring class, so subclass setters call this
    ''' helper instead. RaiseEvent with no handlers attached does nothing.
    ''' </summary>
    Protected Sub RaisePropertyChanged(propertyName As String)
      RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
  End Class

  ''' <summary>
  ''' Content whose bytes travel inline in the XML.
  ''' </summary>
  <Serializable()>
  <GeneratedCode("System.Xml", "4.0.30319.233")>
  <XmlType([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")>
  <DebuggerStepThrough()>
  <DesignerCategory("code")>
  Public Class BinaryContent
    Inherits Content

    Private valueField As Byte()

    ''' <summary>
    ''' DataType base64Binary writes the byte array as base64 text and decodes it on read; a Nothing
    ''' array omits the element.
    ''' </summary>
    <XmlElement(Order:=0, DataType:="base64Binary")>
    Public Property Value() As Byte()
      Get
        Return valueField
      End Get
      Set(value As Byte())
        valueField = value
        RaisePropertyChanged("Value")
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Content given as a local file path plus an ActivityInfo block rather than inline bytes.
  ''' </summary>
  <Serializable()>
  <GeneratedCode("System.Xml", "4.0.30319.233")>
  <DebuggerStepThrough()>
  <XmlType([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")>
  <DesignerCategory("code")>
  Public Class UcfContent
    Inherits Content

    Private localFilePathField As String
    ''' <summary>
    ''' Nested ActivityInfo element, written after LocalFilePath because of Order 1.
    ''' </summary>
    Private activityInfoField As ActivityInfo

    <XmlElement(Order:=0)>
    Public Property LocalFilePath() As String
      Get
        Return localFilePathField
      End Get
      Set(value As String)
        localFilePathField = value
        RaisePropertyChanged("LocalFilePath")
      End Set
    End Property

    <XmlElement(Order:=1)>
    Public Property ActivityInfo() As ActivityInfo
      Get
        Return activityInfoField
      End Get
      Set(value As ActivityInfo)
        activityInfoField = value
        RaisePropertyChanged("ActivityInfo")
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Session and activity identifiers, all written as attributes. String attributes are omitted
  ''' when Nothing, while both booleans are always written.
  ''' </summary>
  <Serializable()>
  <GeneratedCode("System.Xml", "4.0.30319.233")>
  <DesignerCategory("code")>
  <XmlType([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")>
  <DebuggerStepThrough()>
  Public Class ActivityInfo
    Implements INotifyPropertyChanged

    Private sessionIdField As String
    Private initiatorSessionIdField As String
    Private activityIdField As String
    Private autoCloseConnectionField As Boolean
    Private closedField As Boolean
    Private targetDeploymentIdField As String
    Private initiatorDeploymentIdField As String

    <XmlAttribute()>
    Public Property sessionId() As String
      Get
        Return sessionIdField
      End Get
      Set(value As String)
        sessionIdField = value
        RaisePropertyChanged("sessionId")
      End Set
    End Property

    <XmlAttribute()>
    Public Property initiatorSessionId() As String
      Get
        Return initiatorSessionIdField
      End Get
      Set(value As String)
        initiatorSessionIdField = value
        RaisePropertyChanged("initiatorSessionId")
      End Set
    End Property

    <XmlAttribute()>
    Public Property activityId() As String
      Get
        Return activityIdField
      End Get
      Set(value As String)
        activityIdField = value
        RaisePropertyChanged("activityId")
      End Set
    End Property

    ''' <summary>
    ''' Boolean attribute with no Specified partner, so it appears as false unless set.
    ''' </summary>
    <XmlAttribute()>
    Public Property autoCloseConnection() As Boolean
      Get
        Return autoCloseConnectionField
      End Get
      Set(value As Boolean)
        autoCloseConnectionField = value
        RaisePropertyChanged("autoCloseConnection")
      End Set
    End Property

    <XmlAttribute()>
    Public Property closed() As Boolean
      Get
        Return closedField
      End Get
      Set(value As Boolean)
        closedField = value
        RaisePropertyChanged("closed")
      End Set
    End Property

    <XmlAttribute()>
    Public Property targetDeploymentId() As String
      Get
        Return targetDeploymentIdField
      End Get
      Set(value As String)
        targetDeploymentIdField = value
        RaisePropertyChanged("targetDeploymentId")
      End Set
    End Property

    <XmlAttribute()>
    Public Property initiatorDeploymentId() As String
      Get
        Return initiatorDeploymentIdField
      End Get
      Set(value As String)
        initiatorDeploymentIdField = value
        RaisePropertyChanged("initiatorDeploymentId")
      End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(propertyName As String)
      RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
  End Class

  ''' <summary>
  ''' Root of every property type; the brackets are needed because Property is a VB keyword. The
  ''' XmlInclude list covers all twelve direct and indirect subclasses, so a member typed [Property]
  ''' can resolve any of them from xsi:type.
  ''' </summary>
  <Serializable()>
  <XmlInclude(GetType(RichTextProperty))>
  <XmlInclude(GetType(ArrayProperty))>
  <XmlInclude(GetType(DateProperty))>
  <XmlInclude(GetType(StringProperty))>
  <XmlInclude(GetType(NumberProperty))>
  <XmlInclude(GetType(StringArrayProperty))>
  <XmlInclude(GetType(BooleanProperty))>
  <XmlInclude(GetType(ObjectIdProperty))>
  <XmlInclude(GetType(BooleanArrayProperty))>
  <XmlInclude(GetType(ObjectIdArrayProperty))>
  <XmlInclude(GetType(NumberArrayProperty))>
  <XmlInclude(GetType(DateArrayProperty))>
  <GeneratedCode("System.Xml", "4.0.30319.233")>
  <DesignerCategory("code")>
  <XmlType([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>
  <DebuggerStepThrough()>
  Public MustInherit Class [Property]
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' name becomes an attribute; when it is Nothing the attribute is left out.
    ''' </summary>
    Private nameField As String
    Private isTransientField As Boolean

    <XmlAttribute()>
    Public Property name() As String
      Get
        Return nameField
      End Get
      Set(value As String)
        nameField = value
        RaisePropertyChanged("name")
      End Set
    End Property

    ''' <summary>
    ''' Boolean attribute with no Specified partner, so it is always written.
    ''' </summary>
    <XmlAttribute()>
    Public Property isTransient() As Boolean
      Get
        Return isTransientField
      End Get
      Set(value As Boolean)
        isTransientField = value
        RaisePropertyChanged("isTransient")
      End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Shared by every property subclass, including those reached through ArrayProperty, because
    ''' they cannot raise this class's event directly.
    ''' </summary>
    Protected Sub RaisePropertyChanged(propertyName As String)
      RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
  End Class

  ''' <summary>
  ''' Property whose value is a RichText element with its own body and contents.
  ''' </summary>
  <Serializable()>
  <GeneratedCode("System.Xml", "4.0.30319.233")>
  <DebuggerStepThrough()>
  <DesignerCategory("code")>
  <XmlType([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>
  Public Class RichTextProperty
    Inherits [Property]

    Private valueField As RichText

    <XmlElement(Order:=0)>
    Public Property Value() As RichText
      Get
        Return valueField
      End Get
      Set(value As RichText)
        valueField = value
        RaisePropertyChanged("Value")
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Reference to an object, serialized as a single id attribute in the core namespace.
  ''' </summary>
  <Serializable()>
  <GeneratedCode("System.Xml", "4.0.30319.233")>
  <DesignerCategory("code")>
  <XmlType([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>
  <DebuggerStepThrough()>
  Public Class ObjectId
    Implements INotifyPropertyChanged

    Private idField As String

    <XmlAttribute()>
    Public Property id() As String
      Get
        Return idField
      End Get
      Set(value As String)
        idField = value
        RaisePropertyChanged("id")
      End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(propertyName As String)
      RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
  End Class

  ''' <summary>
  ''' Rich text made of a body and extra contents, each typed as the abstract Content, so the
  ''' serializer records the concrete subclass with xsi:type.
  ''' </summary>
  <Serializable()>
  <GeneratedCode("System.Xml", "4.0.30319.233")>
  <DebuggerStepThrough()>
  <XmlType([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>
  <DesignerCategory("code")>
  Public Class RichText
    Implements INotifyPropertyChanged

    Private bodyField As Content
    Private contentsField As Content()
    Private formatField As String

    ''' <summary>
    ''' Body is written first (Order 0), ahead of the Contents entries (Order 1).
    ''' </summary>
    <XmlElement(Order:=0)>
    Public Property Body() As Content
      Get
        Return bodyField
      End Get
      Set(value As Content)
        bodyField = value
        RaisePropertyChanged("Body")
      End Set
    End Property

    ''' <summary>
    ''' Each entry becomes its own Contents element with no wrapper; Nothing entries are dropped,
    ''' because IsNullable defaults to False.
    ''' </summary>
    <XmlElement("Contents", Order:=1)>
    Public Property Contents() As Content()
      Get
        Return contentsField
      End Get
      Set(value As Content())
        contentsField = value
        RaisePropertyChanged("Contents")
      End Set
    End Property

    <XmlAttribute()>
    Public Property format() As String
      Get
        Return formatField
      End Get
      Set(value As String)
        formatField = value
        RaisePropertyChanged("format")
      End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(propertyName As String)
      RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
  End Class

  ''' <summary>
  ''' Relationship whose Target is a full DataObject, written as a nested element; the setter
  ''' notifies through the inherited RaisePropertyChanged.
  ''' </summary>
  <Serializable()>
  <GeneratedCode("System.Xml", "4.0.30319.233")>
  <DebuggerStepThrough()>
  <DesignerCategory("code")>
  <XmlType([Namespace]:="http://core.datamodel.fs.documentum.emc.com/")>
  Public Class ObjectRelationship
    Inherits Relationship

    Private targetField As DataObject

    <XmlElement(Order:=0)>
    Public Property Target() As DataObject
      Get
        Return targetField
      End Get
      Set(value As DataObject)
        targetField = value
        RaisePropertyChanged("Target")
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Same shape as BinaryContent, also with base64 bytes; on the wire the two are told apart only
  ''' by their xsi:type.
  ''' </summary>
  <Serializable()>
  <XmlType([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")>
  <DebuggerStepThrough()>
  <GeneratedCode("System.Xml", "4.0.30319.233")>
  <DesignerCategory("code")>
  Public Class DataHandlerContent
    Inherits Content

    Private valueField As Byte()

    <XmlElement(Order:=0, DataType:="base64Binary")>
    Public Property Value() As Byte()
      Get
        Return valueField
      End Get
      Set(value As Byte())
        valueField = value
        RaisePropertyChanged("Value")
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Content that refers to a url attribute instead of carrying bytes; a Nothing url omits the
  ''' attribute.
  ''' </summary>
  <Serializable()>
  <GeneratedCode("System.Xml", "4.0.30319.233")>
  <DebuggerStepThrough()>
  <DesignerCategory("code")>
  <XmlType([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/")>
  Public Class UrlContent
    Inherits Content

    Private urlField As String

    <XmlAttribute()>
    Public Property url() As String
      Get
        Return urlField
      End Get
      Set(value As String)
        urlField = value
        RaisePropertyChanged("url")
      End Set
    End Property
  End Class

  ''' <summary>
  ''' Pairs a ValueActionType with an integer index, both as attributes with no Specified partners,
  ''' so both are always written and index is 0 unless set.
  ''' </summary>
  <Serializable()>
  <GeneratedCode("System.Xml", "4.0.30319.233")>
  <DesignerCategory("code")>
  <DebuggerStepThrough()>
  <XmlType([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")>
  Public Class ValueAction
    Implements INotifyPropertyChanged

    Private typeField As ValueActionType
    Private indexField As Integer

    <XmlAttribute()>
    Public Property type() As ValueActionType
      Get
        Return typeField
      End Get
      Set(value As ValueActionType)
        typeField = value
        RaisePropertyChanged("type")
      End Set
    End Property

    <XmlAttribute()>
    Public Property index() As Integer
      Get
        Return indexField
      End Get
      Set(value As Integer)
        indexField = value
        RaisePropertyChanged("index")
      End Set
    End Property

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Sub RaisePropertyChanged(propertyName As String)
      RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
  End Class

End Namespace
