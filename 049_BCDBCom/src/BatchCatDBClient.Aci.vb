Option Strict Off
Option Explicit On
Imports Galtarix.CaptureDataObjects
Imports Galtarix.IKdoLib

''' <summary>What the release module released of a batch, as the central site's batch insertion carries it over.</summary>
Partial Public Interface IBatchCatalogRow
    Property ReleasedDocs() As Integer
    Property ReleasedPages() As Integer
End Interface

Partial Public Class BatchCatalogRow
    Public Property ReleasedDocs() As Integer Implements IBatchCatalogRow.ReleasedDocs
    Public Property ReleasedPages() As Integer Implements IBatchCatalogRow.ReleasedPages
End Class

Partial Public Class BatchCatDBClient
    ''' <summary>
    ''' UpdateBatch of an inserted batch: the twenty values of the other overload, then the batch
    ''' reference ID, the check-in error, the user, the released documents and pages and whether QC
    ''' processed the batch. Of these the catalog keeps the released counts; CommitBatch writes them.
    ''' </summary>
    Public Sub UpdateBatch(ByVal lExternalBatchID As Integer, ByVal lProcessID As Integer, ByVal lState As Integer,
                           ByVal strNextSiteGUID As String, ByVal strNextSiteName As String, ByVal lPriority As Integer,
                           ByVal strStationID As String, ByVal bContainsErrors As Boolean, ByVal lValProfileKey As Integer,
                           ByVal lActualPages As Integer, ByVal lActualDocs As Integer, ByVal lInternalFlags As Integer,
                           ByVal strDescription As String, ByVal strLockID As String, ByVal lInProgressState As Integer,
                           ByVal strInProgressString As String, ByVal lBatchType As Integer, ByVal strScanStationID As String,
                           ByVal strScanUserID As String, ByVal lReserved01 As Integer, ByVal strBatchReferenceID As String,
                           ByVal strCheckInError As String, ByVal strUserID As String, ByVal lReleasedDocs As Integer,
                           ByVal lReleasedPages As Integer, ByVal bQCProcessed As Boolean)
        UpdateBatch(lExternalBatchID, lProcessID, lState, strNextSiteGUID, strNextSiteName, lPriority, strStationID,
                    bContainsErrors, lValProfileKey, lActualPages, lActualDocs, lInternalFlags, strDescription, strLockID,
                    lInProgressState, strInProgressString, lBatchType, strScanStationID, strScanUserID, lReserved01)
        m_oBatchCatalogRow.ReleasedDocs = lReleasedDocs
        m_oBatchCatalogRow.ReleasedPages = lReleasedPages
    End Sub

    ''' <summary>Writes the released counts of the batch being committed.</summary>
    Private Sub CommitReleasedCounts()
        Using oCommand As New KcCommand(m_oConnection.GetNewCommand("UPDATE BatchCatalog SET ReleasedDocs = @lReleasedDocs, ReleasedPages = @lReleasedPages WHERE ExternalBatchID = @lExternalBatchID", Galtarix.IKdoLib.CommandType.Text))
            Using oParam1 As New KcParameter(AddIntegerParameter(oCommand, "lReleasedDocs", m_oBatchCatalogRow.ReleasedDocs))
                Using oParam2 As New KcParameter(AddIntegerParameter(oCommand, "lReleasedPages", m_oBatchCatalogRow.ReleasedPages))
                    Using oParam3 As New KcParameter(AddIntegerParameter(oCommand, "lExternalBatchID", m_oBatchCatalogRow.ExternalBatchID))
                        oCommand.Execute(False)
                    End Using
                End Using
            End Using
        End Using
    End Sub
End Class
