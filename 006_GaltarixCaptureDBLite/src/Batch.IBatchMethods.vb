Option Compare Text
Option Explicit On

Imports Galtarix.Capture.SDK.CustomModule

' The members of IBatch that the contract gives as methods, and closing a batch into a queue.
Partial Public Class Batch

    Private Function IBatch_get_ImageFile(ByVal nImageID As Integer) As String Implements IBatch.get_ImageFile
        Return ImageFile(nImageID)
    End Function

    Private Function IBatch_get_BitonalImageFile(ByVal nImageID As Integer) As String Implements IBatch.get_BitonalImageFile
        Return BitonalImageFile(nImageID)
    End Function

    Private Function IBatch_get_ImageFileWithExt(ByVal nImageID As Integer, ByVal strExt As String) As String Implements IBatch.get_ImageFileWithExt
        Return ImageFileWithExt(nImageID, strExt)
    End Function

    ''' <summary>
    ''' Closes the open batch in eNewState and moves it to eQueue (KfxDbQueueNext: the next queue of
    ''' its batch class), recording nErrorCode and strErrorText for an error state.
    ''' </summary>
    Public Sub BatchClose(ByVal eNewState As KfxDbState, ByVal eQueue As KfxDbQueue, ByVal nErrorCode As Integer, ByVal strErrorText As String) Implements IBatch.BatchClose
        PrepareBatchClose(eNewState, eQueue)
        LicensePages()
        If (Not m_oACDataConnection Is Nothing) AndAlso (Not m_oACDataConnection.CachedRecordSets Is Nothing) Then
            m_oACDataConnection.ReportQueuedRejectEvents()
            m_oBatch.CachedRecordsets = m_oACDataConnection.CachedRecordSets
        End If
        RuntimeSession.OpsSession.UnlockBatch(m_oBatch, eNewState, eQueue, nErrorCode, strErrorText)
        ClearBatchLocked()
    End Sub
End Class
