Imports Galtarix.Capture.SDK.Workflow

Public Class ACWorkflowStates
    Implements Galtarix.Capture.SDK.Workflow.IACWorkflowStates, IDisposable

    ''' <summary>
    ''' Both maps hold the same state objects. The ID map is keyed by the numeric value as text, so
    ''' Error is "32".
    ''' </summary>
    Private m_oStateByNameCollection As New Generic.Dictionary(Of String, ACWorkflowState)
    Private m_oStateByIdCollection As New Generic.Dictionary(Of String, ACWorkflowState)

    Private m_oInProgress2State As ACWorkflowState

    Public Sub New()
        MyBase.New()

        'Create the collection of states.
        HelperAddState("Ready", absBatchState.absBS_READY)
        ' Only these six states are listed. InProgress (4) is never added, and InProgress2 is held
        ' separately.
        HelperAddState("Suspended", absBatchState.absBS_SUSPENDED)
        HelperAddState("Error", absBatchState.absBS_ERROR)
        HelperAddState("Completed", absBatchState.absBS_COMPLETED)
        HelperAddState("Reserved", absBatchState.absBS_RESERVED)
        HelperAddState("Deleted", absBatchState.absBS_DELETED)

        ' for the ACIS Agent to recognize that the batch is still at the ACIS module after it The AC WF Agent is called...
        If (m_oInProgress2State Is Nothing) Then
            ' InProgress2 (512) is kept out of both maps, so Count stays 6 and enumeration skips
            ' it. It is reachable only through InProgress2State.
            m_oInProgress2State = New ACWorkflowState("InProgress2", absBatchState.absBS_INPROGRESS2)
        End If

    End Sub

    ''' <summary>
    ''' Nothing is released here; both maps hold only managed objects.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not m_bDisposedValue Then
            If disposing Then
                ' Managed code cleanup code here
            End If

            ' Unmanaged cleanup code here
        End If
    End Sub


    Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IACWorkflowState Implements Galtarix.Capture.SDK.Workflow.IACWorkflowStates.Item
        Get
            ' Lookup is by name only and is case-sensitive. An unknown name throws
            ' KeyNotFoundException. Numeric IDs must go through ItemByStateID.
            Item = m_oStateByNameCollection(vntIndexKey.ToString())
        End Get
    End Property

    ''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowStates/Count/*'/ >
    Public ReadOnly Property Count() As Integer Implements Galtarix.Capture.SDK.Workflow.IACWorkflowStates.Count
        Get
            Count = m_oStateByNameCollection.Count
        End Get
    End Property

    ''' <summary>
    ''' This function would only be used by extension of the product and those
    ''' functions should not communicate using a state ID (internal enum value no longer
    ''' exposed). So, this property is internal/friend so not visibile to outside world.
    ''' </summary>
    ''' <param name="vntIndexKey"></param>
    Friend ReadOnly Property ItemByStateID(ByVal vntIndexKey As Object) As ACWorkflowState
        Get
            ' The key is converted to text, so 8 and "8" both return Suspended. An unknown ID
            ' throws KeyNotFoundException.
            ItemByStateID = m_oStateByIDCollection(vntIndexKey.ToString())
        End Get
    End Property

    '''' <summary>
    '''' This property should be used to get the InProgress2 state so as to abstract
    '''' the internal enum value that we no longer expose to the outside. 
    '''' </summary>
    Friend ReadOnly Property InProgress2State() As ACWorkflowState
        Get
            InProgress2State = m_oInProgress2State
        End Get
    End Property

    ''' <include file='InlineDocumentation.xml' path='ItemGroup/ACWorkflowStates/GetEnumerator/*'/' >
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = CType(m_oStateByNameCollection.Values.GetEnumerator(), System.Collections.IEnumerator)
    End Function

    Private Sub HelperAddState(ByVal strName As String, ByVal lStateID As Integer)
        Dim oState As ACWorkflowState = Nothing

        oState = New ACWorkflowState(strName, lStateID)

        ' Adding a name that already exists replaces the earlier state in both maps.
        m_oStateByNameCollection(oState.Name) = oState
        m_oStateByIDCollection(oState.StateID.ToString()) = oState
    End Sub

#Region "IDisposable Support"
    Private m_bDisposedValue As Boolean 'Module-level variable to detect redundant calls

#End Region
End Class
