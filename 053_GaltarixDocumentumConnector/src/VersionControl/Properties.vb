' Defines the typed property values that go inside property sets: single-value kinds for strings,
' numbers, booleans, dates and object ids, and array kinds built on the abstract ArrayProperty.
' Every class derives from Property and notifies through its RaisePropertyChanged after storing a
' value. The XmlInclude list on ArrayProperty lets the serializer recognise the five array
' subclasses when a field is typed as the base, marking each with xsi:type. ValueAction pairs an
' action type with an index and rides along with an array's values.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace VersionControl
''' <summary>
''' Only these five subclasses can be written or read through an ArrayProperty-typed reference; a
''' new array kind needs its own XmlInclude here or serializing it fails.
''' </summary>
<GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
<SerializableAttribute()> _
<DebuggerStepThroughAttribute()> _
<DesignerCategoryAttribute("code")> _
<XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")> _
<XmlIncludeAttribute(GetType(StringArrayProperty))> _
<XmlIncludeAttribute(GetType(NumberArrayProperty))> _
<XmlIncludeAttribute(GetType(ObjectIdArrayProperty))> _
<XmlIncludeAttribute(GetType(DateArrayProperty))> _
<XmlIncludeAttribute(GetType(BooleanArrayProperty))> _
Public MustInherit Class ArrayProperty
Inherits [Property]

    ''' <summary>
    ''' Base-class elements are written before those of the subclass, so ValueActions precede the
    ''' Values or Items elements of the concrete array kind.
    ''' </summary>
    Private valueActionsField() As ValueAction

    <XmlElementAttribute("ValueActions", Order:=0)> _
    Public Property ValueActions() As ValueAction()
        Get
            Return Me.valueActionsField
        End Get
        Set(ByVal value As ValueAction())
            Me.valueActionsField = value
            Me.RaisePropertyChanged("ValueActions")
        End Set
    End Property
End Class

<GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
<SerializableAttribute()> _
<DebuggerStepThroughAttribute()> _
<DesignerCategoryAttribute("code")> _
<XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")> _
Public Class ObjectIdArrayProperty
Inherits ArrayProperty

  Private valuesField As ObjectId()

  ''' <summary>
  ''' IsNullable lets a Nothing entry be written as an element marked xsi:nil, so an array like
  ''' {id1, Nothing} keeps two positions on the wire instead of dropping the gap.
  ''' </summary>
  <XmlElementAttribute("Values", IsNullable:=True, Order:=0)> _
  Public Property Values() As ObjectId()
    Get
      Return Me.valuesField
    End Get
    Set(ByVal value As ObjectId())
      Me.valuesField = value
      Me.RaisePropertyChanged("Values")
    End Set
  End Property
End Class

<GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
<SerializableAttribute()> _
<DebuggerStepThroughAttribute()> _
<DesignerCategoryAttribute("code")> _
<XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")> _
Public Class ValueAction
  Implements System.ComponentModel.INotifyPropertyChanged

  Private typeField As ValueActionType

  ''' <summary>
  ''' index is an Integer attribute with no Specified flag, so it is always written, as 0 when never
  ''' set.
  ''' </summary>
  Private indexField As Integer

  Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

  <XmlAttributeAttribute()> _
  Public Property type() As ValueActionType
    Get
      Return Me.typeField
    End Get
    Set(ByVal value As ValueActionType)
      Me.typeField = value
      Me.RaisePropertyChanged("type")
    End Set
  End Property

  <XmlAttributeAttribute()> _
  Public Property index() As Integer
    Get
      Return Me.indexField
    End Get
    Set(ByVal value As Integer)
      Me.indexField = value
      Me.RaisePropertyChanged("index")
    End Set
  End Property

  Protected Sub RaisePropertyChanged(ByVal propertyName As String)
    RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
  End Sub
End Class

<GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
<SerializableAttribute()> _
<DebuggerStepThroughAttribute()> _
<DesignerCategoryAttribute("code")> _
<XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")> _
Public Class DateArrayProperty
Inherits ArrayProperty

  ''' <summary>
  ''' Nullable entries let a single position hold no date; such an entry is written as a nil Values
  ''' element rather than skipped.
  ''' </summary>
  Private valuesField() As System.Nullable(Of Date)

  <XmlElementAttribute("Values", IsNullable:=True, Order:=0)> _
  Public Property Values() As System.Nullable(Of Date)()
    Get
      Return Me.valuesField
    End Get
    Set(ByVal value As System.Nullable(Of Date)())
      Me.valuesField = value
      Me.RaisePropertyChanged("Values")
    End Set
  End Property
End Class

<GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
<SerializableAttribute()> _
<DebuggerStepThroughAttribute()> _
<DesignerCategoryAttribute("code")> _
<XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")> _
Public Class BooleanArrayProperty
Inherits ArrayProperty

  Private valuesField() As System.Nullable(Of Boolean)

  <XmlElementAttribute("Values", IsNullable:=True, Order:=0)> _
  Public Property Values() As System.Nullable(Of Boolean)()
    Get
      Return Me.valuesField
    End Get
    Set(ByVal value As System.Nullable(Of Boolean)())
      Me.valuesField = value
      Me.RaisePropertyChanged("Values")
    End Set
  End Property
End Class

<GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
<SerializableAttribute()> _
<DebuggerStepThroughAttribute()> _
<DesignerCategoryAttribute("code")> _
<XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")> _
Public Class NumberArrayProperty
Inherits ArrayProperty

  ''' <summary>
  ''' Each entry's runtime type chooses its element name, so mixed arrays are allowed: {3, 2.5}
  ''' boxed as Integer and Double becomes an Integer element then a Double element, and reading
  ''' restores each boxed type from the element name. A value of an unmapped type such as Decimal
  ''' makes serialization throw.
  ''' </summary>
  Private itemsField() As Object

  <XmlElementAttribute("Integer", GetType(System.Nullable(Of Integer)), Order:=0)> _
  <XmlElementAttribute("Double", GetType(System.Nullable(Of Double)), Order:=0)> _
  <XmlElementAttribute("Long", GetType(System.Nullable(Of Long)), Order:=0)> _
  <XmlElementAttribute("Short", GetType(System.Nullable(Of Short)), Order:=0)> _
  Public Property Items() As Object()
    Get
      Return Me.itemsField
    End Get
    Set(ByVal value As Object())
      Me.itemsField = value
      Me.RaisePropertyChanged("Items")
    End Set
  End Property
End Class

<GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
<SerializableAttribute()> _
<DebuggerStepThroughAttribute()> _
<DesignerCategoryAttribute("code")> _
<XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")> _
Public Class StringArrayProperty
Inherits ArrayProperty

  ''' <summary>
  ''' Values keeps Nothing entries as nil elements, so a string list with gaps round-trips position
  ''' for position.
  ''' </summary>
  Private valuesField() As String

  <XmlElementAttribute("Values", IsNullable:=True, Order:=0)> _
  Public Property Values() As String()
    Get
      Return Me.valuesField
    End Get
    Set(ByVal value As String())
      Me.valuesField = value
      Me.RaisePropertyChanged("Values")
    End Set
  End Property
End Class

<GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
<SerializableAttribute()> _
<DebuggerStepThroughAttribute()> _
<DesignerCategoryAttribute("code")> _
<XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")> _
Public Class ObjectIdProperty
  Inherits [Property]

  ''' <summary>
  ''' ObjectIdProperty wraps one ObjectId as its Value element, the single-value counterpart of
  ''' ObjectIdArrayProperty.
  ''' </summary>
  Private valueField As ObjectId

  <XmlElementAttribute(Order:=0)> _
  Public Property Value() As ObjectId
    Get
      Return Me.valueField
    End Get
    Set(ByVal value As ObjectId)
      Me.valueField = value
      Me.RaisePropertyChanged("Value")
    End Set
  End Property
End Class

<GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
<SerializableAttribute()> _
<DebuggerStepThroughAttribute()> _
<DesignerCategoryAttribute("code")> _
<XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")> _
Public Class BooleanProperty
  Inherits [Property]

  ''' <summary>
  ''' Value has no Specified partner, so it is always written; an unset BooleanProperty sends False.
  ''' </summary>
  Private valueField As Boolean

  <XmlElementAttribute(Order:=0)> _
  Public Property Value() As Boolean
    Get
      Return Me.valueField
    End Get
    Set(ByVal value As Boolean)
      Me.valueField = value
      Me.RaisePropertyChanged("Value")
    End Set
  End Property
End Class

<GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
<SerializableAttribute()> _
<DebuggerStepThroughAttribute()> _
<DesignerCategoryAttribute("code")> _
<XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")> _
Public Class DateProperty
  Inherits [Property]

  Private valueField As Date

  ''' <summary>
  ''' Value is written only when this is True; setting Value alone does not set it, so callers must
  ''' set both for the date to appear.
  ''' </summary>
  Private valueFieldSpecified As Boolean

  <XmlElementAttribute(Order:=0)> _
  Public Property Value() As Date
    Get
      Return Me.valueField
    End Get
    Set(ByVal value As Date)
      Me.valueField = value
      Me.RaisePropertyChanged("Value")
    End Set
  End Property

  <XmlIgnoreAttribute()> _
  Public Property ValueSpecified() As Boolean
    Get
      Return Me.valueFieldSpecified
    End Get
    Set(ByVal value As Boolean)
      Me.valueFieldSpecified = value
      Me.RaisePropertyChanged("ValueSpecified")
    End Set
  End Property
End Class

<GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
<SerializableAttribute()> _
<DebuggerStepThroughAttribute()> _
<DesignerCategoryAttribute("code")> _
<XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")> _
Public Class NumberProperty
  Inherits [Property]

  ''' <summary>
  ''' Item holds a boxed Long, Double, Short or Integer; for example Item = 42L is written as a Long
  ''' element, and a Nothing Item writes no element.
  ''' </summary>
  Private itemField As Object

  <XmlElementAttribute("Long", GetType(Long), Order:=0)> _
  <XmlElementAttribute("Double", GetType(Double), Order:=0)> _
  <XmlElementAttribute("Short", GetType(Short), Order:=0)> _
  <XmlElementAttribute("Integer", GetType(Integer), Order:=0)> _
  Public Property Item() As Object
    Get
      Return Me.itemField
    End Get
    Set(ByVal value As Object)
      Me.itemField = value
      Me.RaisePropertyChanged("Item")
    End Set
  End Property
End Class

<GeneratedCodeAttribute("System.Xml", "4.0.30319.233")> _
<SerializableAttribute()> _
<DebuggerStepThroughAttribute()> _
<DesignerCategoryAttribute("code")> _
<XmlTypeAttribute([Namespace]:="http://properties.core.datamodel.fs.documentum.emc.com/")> _
Public Class StringProperty
  Inherits [Property]

  ''' <summary>
  ''' A Nothing Value writes no element and reads back as Nothing.
  ''' </summary>
  Private valueField As String

  <XmlElementAttribute(Order:=0)> _
  Public Property Value() As String
    Get
      Return Me.valueField
    End Get
    Set(ByVal value As String)
      Me.valueField = value
      Me.RaisePropertyChanged("Value")
    End Set
  End Property
End Class
End Namespace
