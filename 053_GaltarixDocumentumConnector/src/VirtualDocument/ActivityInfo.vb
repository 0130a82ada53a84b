' Holds the session, activity and deployment identifiers and two flags for one content transfer,
' all written as XML attributes of a single element. Each setter stores the value and then calls
' RaisePropertyChanged, so listeners hear of every assignment, even one that leaves the value
' unchanged. A string left as Nothing is left out of the XML. The two Boolean flags have no
' Specified companion, so they are always written, as False by default.
Imports System.Xml.Serialization
Imports System.CodeDom.Compiler
Imports System.ComponentModel

Namespace VirtualDocument

''' <summary>
''' UcfContent carries one of these as its ActivityInfo element. XmlType places the element in the
''' content namespace rather than the core one.
''' </summary>
<Serializable(),  _
 DebuggerStepThrough(),  _
 DesignerCategory("code"),  _
 XmlType(Namespace:="http://content.core.datamodel.fs.documentum.emc.com/"),  _
 GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
Public Class ActivityInfo
    Inherits Object
    Implements INotifyPropertyChanged
    
    Private sessionIdField As String
    
    Private initiatorSessionIdField As String
    
    Private activityIdField As String
    
    Private autoCloseConnectionField As Boolean
    
    Private closedField As Boolean
    
    Private targetDeploymentIdField As String
    
    Private initiatorDeploymentIdField As String
    
    ''' <summary>
    ''' RaiseEvent does nothing while no handler is attached, so the setters can run before anyone
    ''' subscribes, for example during deserialization.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    <XmlAttribute()>  _
    Public Property sessionId() As String
        Get
            Return Me.sessionIdField
        End Get
        Set
            Me.sessionIdField = value
            Me.RaisePropertyChanged("sessionId")
        End Set
    End Property
    
    <XmlAttribute()>  _
    Public Property initiatorSessionId() As String
        Get
            Return Me.initiatorSessionIdField
        End Get
        Set
            Me.initiatorSessionIdField = value
            Me.RaisePropertyChanged("initiatorSessionId")
        End Set
    End Property
    
    <XmlAttribute()>  _
    Public Property activityId() As String
        Get
            Return Me.activityIdField
        End Get
        Set
            Me.activityIdField = value
            Me.RaisePropertyChanged("activityId")
        End Set
    End Property
    
    <XmlAttribute()>  _
    Public Property autoCloseConnection() As Boolean
        Get
            Return Me.autoCloseConnectionField
        End Get
        Set
            Me.autoCloseConnectionField = value
            Me.RaisePropertyChanged("autoCloseConnection")
        End Set
    End Property
    
    <XmlAttribute()>  _
    Public Property closed() As Boolean
        Get
            Return Me.closedField
        End Get
        Set
            Me.closedField = value
            Me.RaisePropertyChanged("closed")
        End Set
    End Property
    
    <XmlAttribute()>  _
    Public Property targetDeploymentId() As String
        Get
            Return Me.targetDeploymentIdField
        End Get
        Set
            Me.targetDeploymentIdField = value
            Me.RaisePropertyChanged("targetDeploymentId")
        End Set
    End Property
    
    <XmlAttribute()>  _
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
    ''' Every setter above calls this. The name passed must match the property name exactly, because
    ''' bindings compare that string: setting closed raises "closed".
    ''' </summary>
    Protected Sub RaisePropertyChanged(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
End Class
End Namespace
