Option Explicit On

Imports Galtarix.Capture.SDK.CustomModule

''' <summary>
''' Implements the <see cref="IBatchFieldValuesCollection"/> interface: the values that the batches
''' of the batch catalog hold in one batch field, each once.
''' </summary>
Public Class BatchFieldValuesCollection
    Implements IBatchFieldValuesCollection

    ''' <summary>
    ''' The session whose OpsSession answers the value query in Refresh.
    ''' </summary>
    Private ReadOnly m_oRuntimeSession As RuntimeSession
    Private m_Col As New Microsoft.VisualBasic.Collection
    Private disposedValue As Boolean = False

    Friend Sub New(ByVal oRuntimeSession As RuntimeSession)
        m_oRuntimeSession = oRuntimeSession
    End Sub

    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As String Implements IBatchFieldValuesCollection.Item
        Get
            ' Takes a 1-based index or the value itself as key; a missing key or an index outside
            ' 1..Count raises an error.
            Return CStr(m_Col.Item(vntIndexKey))
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements IBatchFieldValuesCollection.Count
        Get
            Return m_Col.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IBatchFieldValuesCollection.GetEnumerator
        Return m_Col.GetEnumerator()
    End Function

    Public Sub Refresh(ByVal strBatchFieldName As String) Implements IBatchFieldValuesCollection.Refresh
        m_Col = New Microsoft.VisualBasic.Collection
        ' Each call queries the ops session again and rebuilds the collection from scratch, so it
        ' reflects the batches at the time of the call.
        For Each strValue As String In m_oRuntimeSession.OpsSession.GetBatchFieldValues(strBatchFieldName)
            ' Keys compare without case, so only the first spelling survives. Example: "N1", "n1"
            ' and "N2" give Count 2, holding "N1" and "N2".
            If Not m_Col.Contains(strValue) Then m_Col.Add(strValue, strValue)
        Next
    End Sub

#Region "IDisposable Support"
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue AndAlso disposing Then
            ' Leaves an empty collection behind, so Count is 0 after Dispose.
            m_Col = New Microsoft.VisualBasic.Collection
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
