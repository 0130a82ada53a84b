Option Explicit On

Imports Galtarix.AbsDB
Imports Galtarix.Capture.SDK.CustomModule

''' <summary>
''' Implements the <see cref="IBatchCollection"/> interface: the batches of the batch catalog that a
''' filter selects, each an unopened <see cref="Batch"/> that BatchOpen locks.
''' </summary>
Public Class BatchCollection
    Implements IBatchCollection

    Private Const THIS_FILE As String = "BatchCollection"

    Private ReadOnly m_oRuntimeSession As RuntimeSession
    Private m_Col As New Microsoft.VisualBasic.Collection
    Private disposedValue As Boolean = False

    Friend Sub New(ByVal oRuntimeSession As RuntimeSession)
        m_oRuntimeSession = oRuntimeSession
    End Sub

    ''' <summary>The batch at a 1-based position, or the batch with a name.</summary>
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IBatch Implements IBatchCollection.Item
        Get
            Return CType(m_Col.Item(vntIndexKey), IBatch)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements IBatchCollection.Count
        Get
            Return m_Col.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IBatchCollection.GetEnumerator
        Return m_Col.GetEnumerator()
    End Function

    ''' <summary>
    ''' Reads the batches again: with KfxDbFilterOnProcess those of nProcessID (0: the session's
    ''' process), with KfxDbFilterOnStates those in one of eStates, with
    ''' KfxDbSortOnPriorityDescending the most urgent first.
    ''' </summary>
    Public Sub Refresh(ByVal eFilterOptions As KfxDbFilter, ByVal nProcessID As Integer, ByVal eStates As KfxDbState, Optional ByVal bUserFilter As Boolean = True) Implements IBatchCollection.Refresh
        If nProcessID = 0 Then nProcessID = m_oRuntimeSession.ProcessID
        Fill(m_oRuntimeSession.OpsSession.GetBatchInfoColl(If((eFilterOptions And KfxDbFilter.KfxDbFilterOnStates) <> 0, eStates, 0),
                                                           If((eFilterOptions And KfxDbFilter.KfxDbFilterOnProcess) <> 0, nProcessID, 0),
                                                           (eFilterOptions And KfxDbFilter.KfxDbSortOnPriorityDescending) <> 0, bUserFilter))
    End Sub

    ''' <summary>Reads the batches of the session's queue that the batch filter lets through.</summary>
    Friend Sub RefreshFiltered(ByVal strFilter As String, ByVal bUserFilter As Boolean)
        Fill(m_oRuntimeSession.OpsSession.GetBatchInfoColl(KfxDbState.KfxDbBatchReady, m_oRuntimeSession.ProcessID, True, bUserFilter, strFilter))
    End Sub

    Private Sub Fill(ByVal oBatchInfos As IEnumerable)
        m_Col = New Microsoft.VisualBasic.Collection
        For Each oBatchInfo As AbsBatchInfo In oBatchInfos
            Dim oBatch As New Batch()
            oBatch.RuntimeSession = m_oRuntimeSession
            oBatch.BatchCollection = Me
            oBatch.BatchInfo = oBatchInfo
            m_Col.Add(oBatch, oBatchInfo.Name)
        Next
    End Sub

#Region "IDisposable Support"
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                m_Col = New Microsoft.VisualBasic.Collection
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
