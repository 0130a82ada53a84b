' Pairs a batch state name with its numeric state ID, such as "Ready" with 2. ACWorkflowStates
' creates one of these per state and indexes it both by name and by the string form of the ID.
Imports Galtarix.Capture.SDK.Workflow

Public Class ACWorkflowState
    Implements Galtarix.Capture.SDK.Workflow.IACWorkflowState

    Private m_strName As String
    Private m_lStateID As Integer

    Public Sub New(ByVal strName As String, ByVal lStateID As Integer)
        MyBase.New()
        Init(strName, lStateID)
    End Sub

    ''' <summary>
    ''' Init is Friend, so only code in this assembly can reset the pair after construction.
    ''' </summary>
    Friend Sub Init(ByVal strName As String, ByVal lStateID As Integer)
        m_strName = strName
        m_lStateID = lStateID
    End Sub

    Public ReadOnly Property StateID() As Integer Implements Galtarix.Capture.SDK.Workflow.IACWorkflowState.StateID
        Get
            StateID = m_lStateID
        End Get
    End Property

    Public ReadOnly Property Name() As String Implements Galtarix.Capture.SDK.Workflow.IACWorkflowState.Name
        Get
            Name = m_strName
        End Get
    End Property
End Class
