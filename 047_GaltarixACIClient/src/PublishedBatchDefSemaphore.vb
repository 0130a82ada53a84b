' Wraps a polling-type KdoSemaphore keyed by batch definition GUID and station ID. Seize creates a
' new semaphore object, keeps it in m_oKdoSemaphore and seizes it with retries. Relinquish and
' Dispose both release that object and clear the field, so later calls find Nothing and do
' nothing.
Imports Galtarix.IKdoLib
Imports System.Runtime
Imports System.Runtime.ConstrainedExecution
Imports System.Runtime.InteropServices

Friend Class PublishedBatchDefSemaphore
    Implements IDisposable

    Const THIS_FILE As String = "PublishedBatchDefSemaphore"

    ''' <summary>
    ''' Passed to KdoSemaphore.Seize with cm_lRetryDelay as the retry count and the delay between
    ''' tries.
    ''' </summary>
    Const cm_lRetryCount As Integer = 10
    Const cm_lRetryDelay As Integer = 1000

    Private m_oKdoSemaphore As Galtarix.IKdoLib.KdoSemaphore

    Public Sub Seize(oKdoDb As Galtarix.IKdoLib.KdoDatabase, strBatchDefGUID As String, strStationID As String)
        m_oKdoSemaphore = New Galtarix.IKdoLib.KdoSemaphoreClass

        m_oKdoSemaphore.Create(oKdoDb,
                               Galtarix.IKdoLib.SemaphoreType.SEMAPHORE_TYPE_POLLING,
                               strBatchDefGUID,
                               strStationID)

        ' Any exception from Create or Seize reaches the caller; SeizeNoThrow turns it into False.
        m_oKdoSemaphore.Seize(True, cm_lRetryCount, cm_lRetryDelay)
    End Sub

    Public Function SeizeNoThrow(oKdoDb As Galtarix.IKdoLib.KdoDatabase, strBatchDefGUID As String, strStationID As String) As Boolean
        Try
            Seize(oKdoDb, strBatchDefGUID, strStationID)
            SeizeNoThrow = True
        Catch oErr As System.Exception
            ' Releases a semaphore that Create made before the failure, leaving the field Nothing.
            Relinquish()
            SeizeNoThrow = False
        End Try
    End Function

    Public Sub Relinquish()
        Try
            If m_oKdoSemaphore IsNot Nothing Then
                m_oKdoSemaphore.Relinquish()
                ' Clearing the field afterwards lets Relinquish be called again harmlessly; errors
                ' are absorbed.
                ACIServer.ACIGlobal.ReleaseComObject(m_oKdoSemaphore)
                m_oKdoSemaphore = Nothing
            End If
        Catch ex As System.Exception
            ' absorb
        End Try

    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If

            ' Runs whether or not disposing is True, so both dispose paths release the semaphore.
            Relinquish()

        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region


End Class
