' Abstract base for every form of document content. The four subclasses in XmlInclude differ only
' in how the bytes or their location are carried, while this class holds the shared rendition,
' intent, format, page and transfer-mode metadata. The XmlInclude list lets an element declared as
' Content, such as DataObject.Contents or RichText.Body, be read back as the right subclass from
' its xsi:type. Subclasses declare no event of their own and report changes through the Protected
' RaisePropertyChanged here.
Imports System.Xml.Serialization
Imports System.CodeDom.Compiler
Imports System.ComponentModel

Namespace VirtualDocument

<Serializable(),  _
 DebuggerStepThrough(),  _
 DesignerCategory("code"),  _
 XmlType(Namespace:="http://content.core.datamodel.fs.documentum.emc.com/"),  _
 GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
 XmlInclude(GetType(DataHandlerContent)),  _
 XmlInclude(GetType(UrlContent)),  _
 XmlInclude(GetType(BinaryContent)),  _
 XmlInclude(GetType(UcfContent))>  _
Public MustInherit Class Content
    Inherits Object
    Implements INotifyPropertyChanged
    
    Private renditionTypeField As System.Nullable(Of RenditionType)
    
    Private renditionTypeFieldSpecified As Boolean
    
    Private intentModifierField As System.Nullable(Of Global.Galtarix.Documentum.Connector.VirtualDocument.ContentIntentModifier)
    
    Private intentModifierFieldSpecified As Boolean
    
    Private formatField As String
    
    ''' <summary>
    ''' pageNumber has no Specified companion, so it is always written, and an unset instance sends
    ''' 0.
    ''' </summary>
    Private pageNumberField As Integer
    
    Private pageModifierField As String
    
    Private contentTransferModeField As ContentTransferMode
    
    Private contentTransferModeFieldSpecified As Boolean
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' renditionType is both Nullable and paired with a Specified flag. With the flag False the
    ''' element is left out. With the flag True and the value Nothing, IsNullable makes the
    ''' serializer write an element marked xsi:nil.
    ''' </summary>
    <XmlElement(IsNullable:=true, Order:=0)>  _
    Public Property renditionType() As System.Nullable(Of RenditionType)
        Get
            Return Me.renditionTypeField
        End Get
        Set
            Me.renditionTypeField = value
            Me.RaisePropertyChanged("renditionType")
        End Set
    End Property
    
    <XmlIgnore()>  _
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
    ''' intentModifier works the same way as renditionType and is written after it, because of its
    ''' Order of 1.
    ''' </summary>
    <XmlElement(IsNullable:=true, Order:=1)>  _
    Public Property intentModifier() As System.Nullable(Of Global.Galtarix.Documentum.Connector.VirtualDocument.ContentIntentModifier)
        Get
            Return Me.intentModifierField
        End Get
        Set
            Me.intentModifierField = value
            Me.RaisePropertyChanged("intentModifier")
        End Set
    End Property
    
    <XmlIgnore()>  _
    Public Property intentModifierSpecified() As Boolean
        Get
            Return Me.intentModifierFieldSpecified
        End Get
        Set
            Me.intentModifierFieldSpecified = value
            Me.RaisePropertyChanged("intentModifierSpecified")
        End Set
    End Property
    
    <XmlAttribute()>  _
    Public Property format() As String
        Get
            Return Me.formatField
        End Get
        Set
            Me.formatField = value
            Me.RaisePropertyChanged("format")
        End Set
    End Property
    
    <XmlAttribute()>  _
    Public Property pageNumber() As Integer
        Get
            Return Me.pageNumberField
        End Get
        Set
            Me.pageNumberField = value
            Me.RaisePropertyChanged("pageNumber")
        End Set
    End Property
    
    <XmlAttribute()>  _
    Public Property pageModifier() As String
        Get
            Return Me.pageModifierField
        End Get
        Set
            Me.pageModifierField = value
            Me.RaisePropertyChanged("pageModifier")
        End Set
    End Property
    
    ''' <summary>
    ''' contentTransferMode is a plain enum attribute that is written only while
    ''' contentTransferModeSpecified is True. Assigning the mode alone leaves that flag False, so
    ''' the mode is not sent.
    ''' </summary>
    <XmlAttribute()>  _
    Public Property contentTransferMode() As ContentTransferMode
        Get
            Return Me.contentTransferModeField
        End Get
        Set
            Me.contentTransferModeField = value
            Me.RaisePropertyChanged("contentTransferMode")
        End Set
    End Property
    
    <XmlIgnore()>  _
    Public Property contentTransferModeSpecified() As Boolean
        Get
            Return Me.contentTransferModeFieldSpecified
        End Get
        Set
            Me.contentTransferModeFieldSpecified = value
            Me.RaisePropertyChanged("contentTransferModeSpecified")
        End Set
    End Property
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
