' Carries a repository's descriptive settings and capability flags as a flat set of XML attributes
' on one element, nested in Repository under the same XML namespace. All twelve values are kept as
' strings, so whatever text the service sends passes through without parsing. Each setter stores
' the value and then raises PropertyChanged with the property's name.
Imports System.CodeDom.Compiler

Namespace RepositoryInquiry
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://query.core.datamodel.fs.documentum.emc.com/")>  _
Public Class RepositoryProperty
    Inherits Object
    Implements System.ComponentModel.INotifyPropertyChanged
    
    ''' <summary>
    ''' Each field backs exactly one public property below. The serializer works through the
    ''' properties, so these fields never appear in the XML under their own names.
    ''' </summary>
    Private homeUrlField As String
    
    Private descriptionField As String
    
    Private logicalOrExpressionSetCapabilityField As String
    
    Private hiddenObjectsCapabilityField As String
    
    Private allVersionsCapabilityField As String
    
    Private duplicateRemovalCapabilitiesField As String
    
    Private ftdqlCapabilityField As String
    
    Private tryFTDQLFirstCapabilityField As String
    
    Private loginCapabilityField As String
    
    Private userLoginCapabilityField As String
    
    Private defaultLoginCapabilityField As String
    
    Private facetsCapabilityField As String
    
    ''' <summary>
    ''' XmlAttribute has no explicit name here, so it uses the property name as the attribute name.
    ''' Renaming any property in this class therefore changes the attribute it reads and writes, and
    ''' the match is case-sensitive.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property homeUrl() As String
        Get
            Return Me.homeUrlField
        End Get
        Set
            Me.homeUrlField = value
            Me.RaisePropertyChanged("homeUrl")
        End Set
    End Property
    
    ''' <summary>
    ''' A Nothing value leaves the attribute out of the written XML, and a missing attribute leaves
    ''' the property Nothing when read. An empty string is written as an empty attribute.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property description() As String
        Get
            Return Me.descriptionField
        End Get
        Set
            Me.descriptionField = value
            Me.RaisePropertyChanged("description")
        End Set
    End Property
    
    ''' <summary>
    ''' Capability values are strings rather than Booleans, so a caller testing them must compare
    ''' the text itself; nothing here converts or validates them.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property logicalOrExpressionSetCapability() As String
        Get
            Return Me.logicalOrExpressionSetCapabilityField
        End Get
        Set
            Me.logicalOrExpressionSetCapabilityField = value
            Me.RaisePropertyChanged("logicalOrExpressionSetCapability")
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property hiddenObjectsCapability() As String
        Get
            Return Me.hiddenObjectsCapabilityField
        End Get
        Set
            Me.hiddenObjectsCapabilityField = value
            Me.RaisePropertyChanged("hiddenObjectsCapability")
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property allVersionsCapability() As String
        Get
            Return Me.allVersionsCapabilityField
        End Get
        Set
            Me.allVersionsCapabilityField = value
            Me.RaisePropertyChanged("allVersionsCapability")
        End Set
    End Property
    
    ''' <summary>
    ''' The attribute name is plural because the property name is, and it must stay exactly this for
    ''' the serializer to match it.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property duplicateRemovalCapabilities() As String
        Get
            Return Me.duplicateRemovalCapabilitiesField
        End Get
        Set
            Me.duplicateRemovalCapabilitiesField = value
            Me.RaisePropertyChanged("duplicateRemovalCapabilities")
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property ftdqlCapability() As String
        Get
            Return Me.ftdqlCapabilityField
        End Get
        Set
            Me.ftdqlCapabilityField = value
            Me.RaisePropertyChanged("ftdqlCapability")
        End Set
    End Property
    
    ''' <summary>
    ''' The case of the property name carries into the attribute name, so the upper-case letters
    ''' here are part of what the serializer matches.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property tryFTDQLFirstCapability() As String
        Get
            Return Me.tryFTDQLFirstCapabilityField
        End Get
        Set
            Me.tryFTDQLFirstCapabilityField = value
            Me.RaisePropertyChanged("tryFTDQLFirstCapability")
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property loginCapability() As String
        Get
            Return Me.loginCapabilityField
        End Get
        Set
            Me.loginCapabilityField = value
            Me.RaisePropertyChanged("loginCapability")
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property userLoginCapability() As String
        Get
            Return Me.userLoginCapabilityField
        End Get
        Set
            Me.userLoginCapabilityField = value
            Me.RaisePropertyChanged("userLoginCapability")
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property defaultLoginCapability() As String
        Get
            Return Me.defaultLoginCapabilityField
        End Get
        Set
            Me.defaultLoginCapabilityField = value
            Me.RaisePropertyChanged("defaultLoginCapability")
        End Set
    End Property
    
    <System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property facetsCapability() As String
        Get
            Return Me.facetsCapabilityField
        End Get
        Set
            Me.facetsCapabilityField = value
            Me.RaisePropertyChanged("facetsCapability")
        End Set
    End Property
    
    ''' <summary>
    ''' Handlers run synchronously inside each setter. During deserialization the serializer fills a
    ''' fresh instance that has no handlers yet, so those sets notify no one.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class

End Namespace
