' Defines the XML-serialized records that describe a workflow's notes, performer assignments and
' alias assignments, the wrapped SOAP messages for the getProcessInfo and startProcess operations,
' and the client proxy that sends them. Each record keeps its values in private fields behind
' properties whose setters store the value and then raise PropertyChanged with the property's
' name. A caller either builds a request message and passes it to the method that implements
' WorkflowServicePort, which hands it to the WCF channel, or calls a convenience overload that
' fills the request, dispatches it through the interface and unwraps the response's return member.
' getProcessInfo returns the same ProcessInfo type that startProcess takes, and startProcess
' returns an ObjectIdentity.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace Workflow
    
    <System.Serializable(),  _
     System.Diagnostics.DebuggerStepThrough(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://bpm.core.datamodel.fs.documentum.emc.com/"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233")>  _
    Partial Public Class ProcessNoteInfo
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Backing field for noteText; it stays Nothing unless it is assigned or the noteText XML
        ''' attribute is present when deserializing.
        ''' </summary>
        Private noteTextField As String
        
        ''' <summary>
        ''' Backing field for isPersistent; it defaults to False, which is also the result when the
        ''' attribute is missing from incoming XML.
        ''' </summary>
        Private isPersistentField As Boolean
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property noteText() As String
            Get
                Return Me.noteTextField
            End Get
            Set
                Me.noteTextField = value
                ' The name string must match the property name exactly, or listeners watching
                ' noteText stop seeing updates after a rename. The event fires on every
                ' assignment, even when the new value equals the old one.
                Me.RaisePropertyChanged("noteText")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isPersistent() As Boolean
            Get
                Return Me.isPersistentField
            End Get
            Set
                Me.isPersistentField = value
                ' The field is stored before notifying, so handlers that read isPersistent see the
                ' new value.
                Me.RaisePropertyChanged("isPersistent")
            End Set
        End Property
        
        ''' <summary>
        ''' Each record class declares its own PropertyChanged event to satisfy
        ''' INotifyPropertyChanged.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent does nothing when no handler is attached, so setters run harmlessly
            ' during deserialization. Handlers run synchronously on the thread doing the
            ' assignment, so an exception thrown by a handler propagates out of the property
            ' setter.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.Serializable(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://bpm.core.datamodel.fs.documentum.emc.com/"),  _
     System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class ProcessPerformerAssignmentInfo
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' The four PERFORMER_CATEGORY_* integers are written as elements with Order 0 to 3, ahead
        ''' of the Performers and SelectFromGroups arrays at Order 4 and 5. XmlSerializer requires
        ''' an Order on every element member once any one of them has one, so a new element property
        ''' here needs an Order too. Nothing in this class ties these values to the category
        ''' attribute.
        ''' </summary>
        Private pERFORMER_CATEGORY_USERField As Integer
        
        Private pERFORMER_CATEGORY_GROUPField As Integer
        
        Private pERFORMER_CATEGORY_USER_OR_GROUPField As Integer
        
        Private pERFORMER_CATEGORY_WORKQUEUEField As Integer
        
        ''' <summary>
        ''' XmlElement on an array writes each name as its own repeated Performers element with no
        ''' wrapper element; when the array is Nothing, no elements are written.
        ''' </summary>
        Private performersField() As String
        
        ''' <summary>
        ''' Serialized the same way as Performers, as repeated SelectFromGroups elements with no
        ''' wrapper element.
        ''' </summary>
        Private selectFromGroupsField() As String
        
        ''' <summary>
        ''' Sent as an XML attribute, like every field below it, so its position is not governed by
        ''' the element Order values.
        ''' </summary>
        Private isMultiplePerformersAllowedField As Boolean
        
        ''' <summary>
        ''' Plain integer attribute; the setter accepts any value and does not check it against the
        ''' PERFORMER_CATEGORY_* values.
        ''' </summary>
        Private categoryField As Integer
        
        Private performerTypeField As Integer
        
        ''' <summary>
        ''' Defaults to 0 when the attribute is absent; it sits alongside targetActivityName, and
        ''' the class does not keep the two consistent.
        ''' </summary>
        Private targetActivityIndexField As Integer
        
        Private targetActivityNameField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property PERFORMER_CATEGORY_USER() As Integer
            Get
                Return Me.pERFORMER_CATEGORY_USERField
            End Get
            Set
                Me.pERFORMER_CATEGORY_USERField = value
                Me.RaisePropertyChanged("PERFORMER_CATEGORY_USER")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property PERFORMER_CATEGORY_GROUP() As Integer
            Get
                Return Me.pERFORMER_CATEGORY_GROUPField
            End Get
            Set
                Me.pERFORMER_CATEGORY_GROUPField = value
                Me.RaisePropertyChanged("PERFORMER_CATEGORY_GROUP")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property PERFORMER_CATEGORY_USER_OR_GROUP() As Integer
            Get
                Return Me.pERFORMER_CATEGORY_USER_OR_GROUPField
            End Get
            Set
                Me.pERFORMER_CATEGORY_USER_OR_GROUPField = value
                Me.RaisePropertyChanged("PERFORMER_CATEGORY_USER_OR_GROUP")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property PERFORMER_CATEGORY_WORKQUEUE() As Integer
            Get
                Return Me.pERFORMER_CATEGORY_WORKQUEUEField
            End Get
            Set
                Me.pERFORMER_CATEGORY_WORKQUEUEField = value
                Me.RaisePropertyChanged("PERFORMER_CATEGORY_WORKQUEUE")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Performers", Order:=4)>  _
        Public Property Performers() As String()
            Get
                Return Me.performersField
            End Get
            Set
                ' The array reference is stored as given, so later changes to the caller's array
                ' elements show up here without any notification; only assigning a whole new array
                ' raises PropertyChanged.
                Me.performersField = value
                Me.RaisePropertyChanged("Performers")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("SelectFromGroups", Order:=5)>  _
        Public Property SelectFromGroups() As String()
            Get
                Return Me.selectFromGroupsField
            End Get
            Set
                Me.selectFromGroupsField = value
                Me.RaisePropertyChanged("SelectFromGroups")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isMultiplePerformersAllowed() As Boolean
            Get
                Return Me.isMultiplePerformersAllowedField
            End Get
            Set
                ' Same store-then-notify order as the other setters.
                Me.isMultiplePerformersAllowedField = value
                Me.RaisePropertyChanged("isMultiplePerformersAllowed")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property category() As Integer
            Get
                Return Me.categoryField
            End Get
            Set
                Me.categoryField = value
                Me.RaisePropertyChanged("category")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property performerType() As Integer
            Get
                Return Me.performerTypeField
            End Get
            Set
                Me.performerTypeField = value
                Me.RaisePropertyChanged("performerType")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property targetActivityIndex() As Integer
            Get
                Return Me.targetActivityIndexField
            End Get
            Set
                Me.targetActivityIndexField = value
                Me.RaisePropertyChanged("targetActivityIndex")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property targetActivityName() As String
            Get
                Return Me.targetActivityNameField
            End Get
            Set
                Me.targetActivityNameField = value
                Me.RaisePropertyChanged("targetActivityName")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Identical to the other records' helper: one event per assignment, carrying the
            ' property name passed in by the setter.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.233"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://bpm.core.datamodel.fs.documentum.emc.com/"),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Diagnostics.DebuggerStepThrough()>  _
    Partial Public Class ProcessAliasAssignmentInfo
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' The only element member, at Order 0; it is written as repeated UsedInActivityNames
        ''' elements, and Nothing writes none.
        ''' </summary>
        Private usedInActivityNamesField() As String
        
        ''' <summary>
        ''' Integer attribute; no range is enforced here.
        ''' </summary>
        Private aliasCategoryField As Integer
        
        Private aliasDescriptionField As String
        
        ''' <summary>
        ''' aliasName, aliasDescription and aliasValue are independent string attributes; each stays
        ''' Nothing when absent from incoming XML.
        ''' </summary>
        Private aliasNameField As String
        
        Private aliasValueField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("UsedInActivityNames", Order:=0)>  _
        Public Property UsedInActivityNames() As String()
            Get
                Return Me.usedInActivityNamesField
            End Get
            Set
                Me.usedInActivityNamesField = value
                ' Like Performers, the array reference is kept as given, so changes made inside
                ' the array raise no PropertyChanged.
                Me.RaisePropertyChanged("UsedInActivityNames")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property aliasCategory() As Integer
            Get
                Return Me.aliasCategoryField
            End Get
            Set
                Me.aliasCategoryField = value
                Me.RaisePropertyChanged("aliasCategory")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property aliasDescription() As String
            Get
                Return Me.aliasDescriptionField
            End Get
            Set
                Me.aliasDescriptionField = value
                Me.RaisePropertyChanged("aliasDescription")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property aliasName() As String
            Get
                Return Me.aliasNameField
            End Get
            Set
                Me.aliasNameField = value
                Me.RaisePropertyChanged("aliasName")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property aliasValue() As String
            Get
                Return Me.aliasValueField
            End Get
            Set
                Me.aliasValueField = value
                ' The notification name is the literal "aliasValue", which must be kept in step
                ' with the property name.
                Me.RaisePropertyChanged("aliasValue")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' Raised synchronously, so a handler that sets another property on this object
            ' triggers a nested notification before this call returns.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.ServiceModel.MessageContract(WrapperName:="getProcessInfo", WrapperNamespace:="http://bpm.services.fs.documentum.emc.com/", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Public Class getProcessInfoRequest
        
        ''' <summary>
        ''' The only body part: inside the getProcessInfo wrapper element, in the services
        ''' namespace, the identity is written as a child element named process, and the Unqualified
        ''' form writes that child element without a namespace qualifier.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://bpm.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public process As ObjectIdentity
        
        '''<remarks/>
        Public Sub New()
            ' A parameterless constructor is needed so the framework can create the message when
            ' deserializing; process is left Nothing.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal process As ObjectIdentity)
            MyBase.New
            ' Stores the identity reference without validation.
            Me.process = process
        End Sub
    End Class
    
    '''<remarks/>
    <System.ServiceModel.MessageContract(WrapperName:="getProcessInfoResponse", WrapperNamespace:="http://bpm.services.fs.documentum.emc.com/", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Public Class getProcessInfoResponse
        
        ''' <summary>
        ''' The [return] brackets escape the Visual Basic keyword, so both the field and its element
        ''' are named return inside the getProcessInfoResponse wrapper.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://bpm.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return] As ProcessInfo
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal [return] As ProcessInfo)
            MyBase.New
            ' Stores the ProcessInfo reference as given.
            Me.[return] = [return]
        End Sub
    End Class
    
    '''<remarks/>
    <System.ServiceModel.MessageContract(WrapperName:="startProcess", WrapperNamespace:="http://bpm.services.fs.documentum.emc.com/", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Public Class startProcessRequest
        
        ''' <summary>
        ''' The ProcessInfo to start goes out as an unqualified info element inside the startProcess
        ''' wrapper.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://bpm.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public info As ProcessInfo
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal info As ProcessInfo)
            MyBase.New
            Me.info = info
        End Sub
    End Class
    
    '''<remarks/>
    <System.ServiceModel.MessageContract(WrapperName:="startProcessResponse", WrapperNamespace:="http://bpm.services.fs.documentum.emc.com/", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Public Class startProcessResponse
        
        ''' <summary>
        ''' Carries the ObjectIdentity returned by startProcess as the return element of the
        ''' response wrapper.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://bpm.services.fs.documentum.emc.com/", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>  _
        Public [return] As ObjectIdentity
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal [return] As ObjectIdentity)
            MyBase.New
            Me.[return] = [return]
        End Sub
    End Class
    
    '''<remarks/>
    <System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Partial Public Class WorkflowServicePortClient
        Inherits System.ServiceModel.ClientBase(Of Galtarix.Documentum.Connector.Workflow.WorkflowServicePort)
        Implements WorkflowServicePort
        
        '''<remarks/>
        Public Sub New()
            ' Takes the endpoint for the WorkflowServicePort contract from application
            ' configuration, so that configuration must define it.
            MyBase.New
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal endpointConfigurationName As String)
            ' Selects a configured endpoint element by its name.
            MyBase.New(endpointConfigurationName)
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            ' Uses the named configured endpoint but replaces its address with remoteAddress.
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        '''<remarks/>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            ' Needs no configuration at all: the binding and address come entirely from the
            ' caller.
            MyBase.New(binding, remoteAddress)
        End Sub
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function getProcessTemplates(ByVal request As Galtarix.Documentum.Connector.Workflow.getProcessTemplatesRequest) As Galtarix.Documentum.Connector.Workflow.getProcessTemplatesResponse Implements Galtarix.Documentum.Connector.Workflow.WorkflowServicePort.getProcessTemplates
            ' Raw form: passes the prepared request straight to the channel, which ClientBase
            ' opens on first use; transport errors and SOAP faults surface as exceptions from this
            ' call.
            Return MyBase.Channel.getProcessTemplates(request)
        End Function
        
        '''<remarks/>
        Public Function getProcessTemplates(ByVal repositoryName As String, ByVal folderPath As String, ByVal additionalAttrs As String) As DataPackage
            ' Convenience overload: copies the three strings into a new request message, with no
            ' checks on them.
            Dim inValue As getProcessTemplatesRequest = New getProcessTemplatesRequest
            inValue.repositoryName = repositoryName
            inValue.folderPath = folderPath
            inValue.additionalAttrs = additionalAttrs
            ' Casting Me to WorkflowServicePort calls the interface member, which is the
            ' request-taking overload above, so both forms reach the channel by the same path.
            Dim retVal As getProcessTemplatesResponse = CType(Me,WorkflowServicePort).getProcessTemplates(inValue)
            ' Unwraps the DataPackage from the response's return member; it is Nothing when the
            ' response carries no return element.
            Return retVal.[return]
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Workflow_WorkflowServicePort_getProcessInfo(ByVal request As Galtarix.Documentum.Connector.Workflow.getProcessInfoRequest) As Galtarix.Documentum.Connector.Workflow.getProcessInfoResponse Implements Galtarix.Documentum.Connector.Workflow.WorkflowServicePort.getProcessInfo
            ' The interface member is implemented under a prefixed name, so the plain name
            ' getProcessInfo stays free for the overload below; callers reach this one by that
            ' name or through the interface.
            Return MyBase.Channel.getProcessInfo(request)
        End Function
        
        '''<remarks/>
        Public Function getProcessInfo(ByVal process As ObjectIdentity) As ProcessInfo
            Dim inValue As getProcessInfoRequest = New getProcessInfoRequest
            inValue.process = process
            ' Going through the interface reaches the prefixed implementation without naming it,
            ' then the request travels over the channel.
            Dim retVal As getProcessInfoResponse = CType(Me,WorkflowServicePort).getProcessInfo(inValue)
            ' Returns the ProcessInfo from the response's return member, or Nothing if that
            ' element was absent.
            Return retVal.[return]
        End Function
        
        '''<remarks/>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function Workflow_WorkflowServicePort_startProcess(ByVal request As Galtarix.Documentum.Connector.Workflow.startProcessRequest) As Galtarix.Documentum.Connector.Workflow.startProcessResponse Implements Galtarix.Documentum.Connector.Workflow.WorkflowServicePort.startProcess
            ' Sends the startProcess request unchanged; faults raised by the service reach the
            ' caller as exceptions here.
            Return MyBase.Channel.startProcess(request)
        End Function
        
        '''<remarks/>
        Public Function startProcess(ByVal info As ProcessInfo) As ObjectIdentity
            ' Wraps the ProcessInfo as the info part of a new startProcessRequest.
            Dim inValue As startProcessRequest = New startProcessRequest
            inValue.info = info
            ' Dispatches through the interface to Workflow_WorkflowServicePort_startProcess, which
            ' forwards to the channel.
            Dim retVal As startProcessResponse = CType(Me,WorkflowServicePort).startProcess(inValue)
            ' Returns only the ObjectIdentity from the response; the wrapper object itself is
            ' discarded.
            Return retVal.[return]
        End Function
    End Class
End Namespace
