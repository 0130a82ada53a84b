Option Explicit On

Imports Galtarix.AbsDB
Imports Galtarix.Capture.SDK.CustomModule

''' <summary>
''' Implements the <see cref="IBatchFieldNamesCollection"/> interface: the names of the batch
''' fields of the published batch classes, each once.
''' </summary>
Public Class BatchFieldNamesCollection
    Implements IBatchFieldNamesCollection

    ''' <summary>
    ''' The session whose OpsSession supplies the published batch definitions; Refresh reads it, so
    ''' RuntimeSession must have set the ops session before the collection is refreshed.
    ''' </summary>
    Private ReadOnly m_oRuntimeSession As RuntimeSession
    ''' <summary>
    ''' Keyed by field name so Contains can drop repeats. Refresh and Dispose replace it with a new
    ''' empty collection rather than clearing it.
    ''' </summary>
    Private m_Col As New Microsoft.VisualBasic.Collection
    Private disposedValue As Boolean = False

    Friend Sub New(ByVal oRuntimeSession As RuntimeSession)
        m_oRuntimeSession = oRuntimeSession
    End Sub

    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As String Implements IBatchFieldNamesCollection.Item
        Get
            ' The Microsoft.VisualBasic.Collection accepts either a 1-based index or a name key.
            ' An unknown key, or an index outside 1..Count, raises an error instead of returning a
            ' value.
            Return CStr(m_Col.Item(vntIndexKey))
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements IBatchFieldNamesCollection.Count
        Get
            Return m_Col.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IBatchFieldNamesCollection.GetEnumerator
        Return m_Col.GetEnumerator()
    End Function

    Public Sub Refresh(Optional ByVal bUserFilter As Boolean = True) Implements IBatchFieldNamesCollection.Refresh
        m_Col = New Microsoft.VisualBasic.Collection
        For Each strBatchClass As String In m_oRuntimeSession.OpsSession.GetPublishedBatchDefs(bUserFilter)
            ' For each class name that the filtered list of published definitions yields, the
            ' definition is looked up by name in a list fetched with the same bUserFilter.
            Dim oBatchDef As AbsBatchDef = m_oRuntimeSession.OpsSession.GetPublishedBatchDefs(bUserFilter).GetPublishedBatchDef(strBatchClass)
            For Each oField As AbsUserFldDef In oBatchDef.GetUserFldDefColl(SEARCHTYPE.SearchTypeFromClass, TYPECOLLECT.TypeCollectAll)
                ' Collection keys compare without case, so only the first spelling of a name is
                ' kept. Example: class A with Amount and Date, and class B with DATE and Vendor,
                ' give Amount, Date and Vendor, with Count 3, in the order first met.
                If Not m_Col.Contains(oField.Name) Then m_Col.Add(oField.Name, oField.Name)
            Next
        Next
    End Sub

#Region "IDisposable Support"
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue AndAlso disposing Then
            ' After disposal the collection is empty, so Count reads 0 and any Item lookup fails.
            m_Col = New Microsoft.VisualBasic.Collection
        End If
        ' Set even when disposing is False, so a later Dispose(True) leaves the collection as it
        ' is.
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
