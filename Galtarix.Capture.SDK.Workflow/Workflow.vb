' The workflow-agent SDK: a .NET workflow agent implements IACWorkflowAgent; ACWFLib hands it an IACWorkflowData at each batch state change.
Imports System.Collections
Imports Galtarix.Capture.SDK.Data

''' <summary>A workflow agent, created by its ProgId and called at each state change of a batch of its batch class.</summary>
Public Interface IACWorkflowAgent
    ''' <summary>
    ''' ByRef lets the agent assign a different object to the caller's variable; an agent that only
    ''' reads and sets the data's properties leaves the reference as it was passed.
    ''' </summary>
    Sub ProcessWorkflow(ByRef oWorkflowData As IACWorkflowData)
End Interface

''' <summary>What an agent reads and sets: the batch's states, modules and sites, and its next state, module and site.</summary>
Public Interface IACWorkflowData
    Inherits IDisposable
    Function ExtractSetupACDataElement(ByVal lHints As Integer) As IACDataElement
    Function ExtractRuntimeACDataElement(ByVal lHints As Integer) As IACDataElement
    ReadOnly Property PossibleStates As IACWorkflowStates
    ''' <summary>
    ''' NextState, NextModule and NextSite are the routing members an agent can set; the Possible…
    ''' and Available… collections are read-only and have no Add, so an agent picks its target from
    ''' what they hold.
    ''' </summary>
    Property NextState As IACWorkflowState
    ReadOnly Property PossibleModules As IACWorkflowModules
    ReadOnly Property PossibleCentralSites As IACWorkflowCentralSites
    ReadOnly Property CurrentModule As IACWorkflowModule
    Property NextModule As IACWorkflowModule
    ReadOnly Property BatchType As Integer
    Property ErrorCode As Integer
    Property ErrorText As String
    ''' <summary>
    ''' This is a parameterized property, so each name reads or writes its own string, as in
    ''' oData.BatchCustomStorageString("Key") = "value".
    ''' </summary>
    Property BatchCustomStorageString(ByVal strName As String) As String
    ReadOnly Property AvailableRemoteSites As IACWorkflowSites
    Property NextSite As IACWorkflowSite
    ReadOnly Property Recalled As Boolean
    ReadOnly Property ServicePackVersion As Short
    ''' <summary>
    ''' The four Grant… properties are write-only, so a grant cannot be read back through this
    ''' interface.
    ''' </summary>
    WriteOnly Property GrantUserAccessToBatch As String
    WriteOnly Property GrantUserAccessToBatch2 As String
    WriteOnly Property GrantGroupAccessToBatch As String
    WriteOnly Property GrantGroupAccessToBatch2 As String
    Sub UseAlternateCentralSite(ByVal oSite As IACWorkflowSite)
    Sub SendSnmpNotification(ByVal strMessage As String)
    Function FeatureSupported(ByVal nFeatureNumber As Integer) As Boolean
End Interface

Public Interface IACWorkflowState
    ReadOnly Property StateID As Integer
    ReadOnly Property Name As String
End Interface

Public Interface IACWorkflowStates
    Inherits IEnumerable
    ReadOnly Property Item(ByVal vntIndexKey As Object) As IACWorkflowState
    ReadOnly Property Count As Integer
End Interface

Public Interface IACWorkflowModule
    ReadOnly Property QueueID As Integer
    ReadOnly Property ProcessID As Integer
    ReadOnly Property Name As String
    ReadOnly Property ID As String
    ReadOnly Property DefaultSite As IACWorkflowSite
End Interface

Public Interface IACWorkflowModules
    Inherits IEnumerable
    ReadOnly Property Item(ByVal vntIndexKey As Object) As IACWorkflowModule
    ReadOnly Property Count As Integer
End Interface

Public Interface IACWorkflowSite
    ReadOnly Property SiteGUID As String
    ReadOnly Property Name As String
End Interface

Public Interface IACWorkflowSites
    Inherits IEnumerable
    ''' <summary>
    ''' Only this collection's Item is Default, so sites("x") or sites(0) compiles; the states,
    ''' modules and central sites collections need .Item written out.
    ''' </summary>
    Default ReadOnly Property Item(ByVal vntIndexKey As Object) As IACWorkflowSite
    ReadOnly Property Count As Integer
    ReadOnly Property CentralSite As IACWorkflowSite
    ReadOnly Property BatchCreationSite As IACWorkflowSite
    ReadOnly Property CurrentSite As IACWorkflowSite
    ReadOnly Property RescanSite As IACWorkflowSite
End Interface

Public Interface IACWorkflowCentralSites
    Inherits IEnumerable
    ReadOnly Property Item(ByVal vntIndexKey As Object) As IACWorkflowSite
    ReadOnly Property Count As Integer
    ''' <summary>
    ''' This interface declares its own Dispose without inheriting IDisposable, so a Using block
    ''' cannot take the collection and Dispose has to be called directly.
    ''' </summary>
    Sub Dispose()
End Interface
