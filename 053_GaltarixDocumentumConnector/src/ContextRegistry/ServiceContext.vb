' Request context that carries identities, profiles and runtime properties as child elements in a
' fixed order, with a token and a locale as attributes. Identities is typed as the abstract
' Identity, so each entry's subclass is chosen by xsi:type. The XmlInclude list on Identity makes
' that possible. Each setter stores its value and then raises PropertyChanged with the matching
' name.
Namespace ContextRegistry
<Global.System.SerializableAttribute(),  _
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://context.core.datamodel.fs.documentum.emc.com/"),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public Class ServiceContext
    Implements Global.System.ComponentModel.INotifyPropertyChanged
    
    Private identitiesField() As Identity
    
    Private profilesField() As Profile
    
    Private runtimePropertiesField As PropertySet
    
    Private tokenField As String
    
    Private localeField As String
    
    ''' <summary>
    ''' Each identity becomes a repeated Identities element, with no wrapper element. The Order
    ''' values 0, 1 and 2 fix the sequence Identities, Profiles, RuntimeProperties.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlElementAttribute("Identities", Order:=0)>  _
    Public Property Identities() As Identity()
        Get
            Return Me.identitiesField
        End Get
        Set
            Me.identitiesField = value
            Me.RaisePropertyChanged("Identities")
        End Set
    End Property
    
    <Global.System.Xml.Serialization.XmlElementAttribute("Profiles", Order:=1)>  _
    Public Property Profiles() As Profile()
        Get
            Return Me.profilesField
        End Get
        Set
            Me.profilesField = value
            Me.RaisePropertyChanged("Profiles")
        End Set
    End Property
    
    ''' <summary>
    ''' A single element, omitted when Nothing.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
    Public Property RuntimeProperties() As PropertySet
        Get
            Return Me.runtimePropertiesField
        End Get
        Set
            Me.runtimePropertiesField = value
            Me.RaisePropertyChanged("RuntimeProperties")
        End Set
    End Property
    
    ''' <summary>
    ''' Token and locale are attributes, so Nothing leaves each one out instead of writing it empty.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property token() As String
        Get
            Return Me.tokenField
        End Get
        Set
            Me.tokenField = value
            Me.RaisePropertyChanged("token")
        End Set
    End Property
    
    <Global.System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property locale() As String
        Get
            Return Me.localeField
        End Get
        Set
            Me.localeField = value
            Me.RaisePropertyChanged("locale")
        End Set
    End Property
    
    Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Every setter above passes its own property name here as a literal, and the two must be kept
    ''' in step on any rename.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
