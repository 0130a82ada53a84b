' Carries the identifiers and open/closed flags of one content-transfer activity between client
' and service, as a class that XmlSerializer reads and writes with every property as an XML
' attribute. Each setter stores its value first and then raises PropertyChanged with the
' property's own name as a string literal. Bound listeners therefore see the new value when
' notified. Renaming a property without changing its literal breaks that binding silently.
Namespace ContextRegistry
<Global.System.SerializableAttribute(),  _
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://content.core.datamodel.fs.documentum.emc.com/"),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public Class ActivityInfo
    Implements Global.System.ComponentModel.INotifyPropertyChanged
    
    Private sessionIdField As String
    
    Private initiatorSessionIdField As String
    
    Private activityIdField As String
    
    ''' <summary>
    ''' Boolean attributes have no Specified companion, so XmlSerializer writes them on every
    ''' serialization, including as false when never set.
    ''' </summary>
    Private autoCloseConnectionField As Boolean
    
    Private closedField As Boolean
    
    Private targetDeploymentIdField As String
    
    Private initiatorDeploymentIdField As String
    
    <Global.System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property sessionId() As String
        Get
            Return Me.sessionIdField
        End Get
        Set
            ' The event fires on every assignment, even when the value is unchanged, and also
            ' while XmlSerializer fills the object during reading.
            Me.sessionIdField = value
            Me.RaisePropertyChanged("sessionId")
        End Set
    End Property
    
    <Global.System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property initiatorSessionId() As String
        Get
            Return Me.initiatorSessionIdField
        End Get
        Set
            Me.initiatorSessionIdField = value
            Me.RaisePropertyChanged("initiatorSessionId")
        End Set
    End Property
    
    <Global.System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property activityId() As String
        Get
            Return Me.activityIdField
        End Get
        Set
            Me.activityIdField = value
            Me.RaisePropertyChanged("activityId")
        End Set
    End Property
    
    <Global.System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property autoCloseConnection() As Boolean
        Get
            Return Me.autoCloseConnectionField
        End Get
        Set
            Me.autoCloseConnectionField = value
            Me.RaisePropertyChanged("autoCloseConnection")
        End Set
    End Property
    
    <Global.System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property closed() As Boolean
        Get
            Return Me.closedField
        End Get
        Set
            Me.closedField = value
            Me.RaisePropertyChanged("closed")
        End Set
    End Property
    
    <Global.System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property targetDeploymentId() As String
        Get
            Return Me.targetDeploymentIdField
        End Get
        Set
            Me.targetDeploymentIdField = value
            Me.RaisePropertyChanged("targetDeploymentId")
        End Set
    End Property
    
    <Global.System.Xml.Serialization.XmlAttributeAttribute()>  _
    Public Property initiatorDeploymentId() As String
        Get
            Return Me.initiatorDeploymentIdField
        End Get
        Set
            Me.initiatorDeploymentIdField = value
            Me.RaisePropertyChanged("initiatorDeploymentId")
        End Set
    End Property
    
    ''' <summary>
    ''' Listeners attach here. A VB RaiseEvent with no handlers attached does nothing, so setters
    ''' need no null check.
    ''' </summary>
    Public Event PropertyChanged As Global.System.ComponentModel.PropertyChangedEventHandler Implements Global.System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Funnels every notification through one place so that each setter only supplies its name.
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New Global.System.ComponentModel.PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
