' Abstract base for every content kind, holding the shared rendition, format and page metadata
' that XmlSerializer writes around each subclass. The four XmlInclude entries let a field typed as
' Content carry any of those subclasses, tagged with xsi:type. Three members pair with an
' XmlIgnore'd ...Specified flag, following XmlSerializer's convention. A value is written only
' when its flag is True, and the flag is set to True when the item is present on reading. Callers
' must set both the value and its flag.
Namespace ContextRegistry
<Global.System.SerializableAttribute(),  _
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(BinaryContent)),  _
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(DataHandlerContent)),  _
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(UrlContent)),  _
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(UcfContent)),  _
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/"),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public MustInherit Class Content
    Implements Global.System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Paired with renditionTypeFieldSpecified. Assigning a rendition type alone does not put it in
    ''' the XML.
    ''' </summary>
    Private renditionTypeField As Global.System.Nullable(Of RenditionType)
    
    Private renditionTypeFieldSpecified As Boolean
    
    Private intentModifierField As Global.System.Nullable(Of ContentIntentModifier)
    
    Private intentModifierFieldSpecified As Boolean
    
    Private formatField As String
    
    ''' <summary>
    ''' Integer with no Specified flag, so pageNumber is always written, as 0 when never set.
    ''' </summary>
    Private pageNumberField As Integer
    
    Private pageModifierField As String
    
    ''' <summary>
    ''' Non-nullable enum attribute. If contentTransferModeFieldSpecified stays False, the attribute
    ''' is omitted whatever this holds.
    ''' </summary>
    Private contentTransferModeField As ContentTransferMode
    
    Private contentTransferModeFieldSpecified As Boolean
    
    ''' <summary>
    ''' Because the element is nullable and has a Specified flag, there are three outcomes. With the
    ''' flag False, nothing is written. With the flag True and a value, the element holds that
    ''' value. With the flag True and Nothing, an xsi:nil element is written.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=0)>  _
    Public Property renditionType() As Global.System.Nullable(Of RenditionType)
        Get
            Return Me.renditionTypeField
        End Get
        Set
            Me.renditionTypeField = value
            Me.RaisePropertyChanged("renditionType")
        End Set
    End Property
    
    ''' <summary>
    ''' XmlIgnore keeps the flag itself out of the XML, while XmlSerializer still consults it by
    ''' name.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property renditionTypeSpecified() As Boolean
        Get
            Return Me.renditionTypeFieldSpecified
        End Get
        Set
            Me.renditionTypeFieldSpecified = value
            Me.RaisePropertyChanged("renditionTypeSpecified")
        End Set
    End Property
    
    ''' <summary>
    ''' Order 1 places this element after renditionType. Subclass elements follow the ones declared
    ''' here.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlElementAttribute(IsNullable:=true, Order:=1)>  _
    Public Property intentModifier() As Global.System.Nullable(Of ContentIntentModifier)
        Get
            Return Me.intentModifierField
        End Get
        Set
            Me.intentModifierField = value
            Me.RaisePropertyChanged("intentModifier")
        End Set
    End Property
    
    <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property intentModifierSpecified() As Boolean
        Get
            Return Me.intentModifierFieldSpecified
        End Get
        Set
            Me.intentModifierFieldSpecified = value
            Me.RaisePropertyChanged("intentModifierSpecified")
        End Set
    End Property
    
    <Global.System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property format() As String
        Get
            Return Me.formatField
        End Get
        Set
            Me.formatField = value
            Me.RaisePropertyChanged("format")
        End Set
    End Property
    
    <Global.System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property pageNumber() As Integer
        Get
            Return Me.pageNumberField
        End Get
        Set
            Me.pageNumberField = value
            Me.RaisePropertyChanged("pageNumber")
        End Set
    End Property
    
    <Global.System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property pageModifier() As String
        Get
            Return Me.pageModifierField
        End Get
        Set
            Me.pageModifierField = value
            Me.RaisePropertyChanged("pageModifier")
        End Set
    End Property
    
    <Global.System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property contentTransferMode() As ContentTransferMode
        Get
            Return Me.contentTransferModeField
        End Get
        Set
            Me.contentTransferModeField = value
            Me.RaisePropertyChanged("contentTransferMode")
        End Set
    End Property
    
    ''' <summary>
    ''' The property name must stay contentTransferMode plus Specified, or XmlSerializer no longer
    ''' links the flag to the attribute.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlIgnoreAttribute()>  _
    Public Property contentTransferModeSpecified() As Boolean
        Get
            Return Me.contentTransferModeFieldSpecified
        End Get
        Set
            Me.contentTransferModeFieldSpecified = value
            Me.RaisePropertyChanged("contentTransferModeSpecified")
        End Set
    End Property
    
    Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Subclasses raise the event through this method, because VB lets only the declaring class use
    ''' RaiseEvent on PropertyChanged.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
