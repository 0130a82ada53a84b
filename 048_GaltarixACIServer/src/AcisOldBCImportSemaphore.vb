' Guards the old batch catalog import with a database-backed semaphore of type
' SemTypeBCOldImportSingleton, keyed by a station ID. A caller takes it through Seize or
' SeizeNoThrow and gives it back through Relinquish or Dispose. The held semaphore object lives in
' one field that Relinquish clears, so releasing a second time does nothing further.
Imports Galtarix.IKdoLib

Friend Class AcisOldBCImportSemaphore
    Implements IDisposable

    Private Const THIS_FILE As String = "AcisOldBCImportSemaphore"

    ''' <summary>
    ''' Defaults passed straight to KdoSemaphore.Seize as its retry count and retry delay.
    ''' </summary>
    Private Const cm_lRetryCount As Integer = 60
    Private Const cm_lRetryDelay As Integer = 100

    Private m_oKdoSemaphore As KdoSemaphore

    Public Sub Seize(ByVal oKdoDb As KdoDatabase, ByVal strStationID As String, Optional ByVal lRetryCount As Integer = cm_lRetryCount, Optional ByVal lRetryDelay As Integer = cm_lRetryDelay)

        m_oKdoSemaphore = New KdoSemaphore
        m_oKdoSemaphore.Create(oKdoDb, SemaphoreType.SemTypeBCOldImportSingleton, "", strStationID)
        m_oKdoSemaphore.Seize(True, lRetryCount, lRetryDelay)

    End Sub

    ''' <summary>
    ''' Returns False instead of throwing when Seize fails, and first discards any semaphore object
    ''' that Seize had already created.
    ''' </summary>
    Public Function SeizeNoThrow(ByVal oKdoDb As KdoDatabase, ByVal strStationID As String, Optional ByVal lRetryCount As Integer = cm_lRetryCount, Optional ByVal lRetryDelay As Integer = cm_lRetryDelay) As Boolean

        Try
            Seize(oKdoDb, strStationID, lRetryCount, lRetryDelay)
            Return True
        Catch ex As Exception
            Relinquish()
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Errors are swallowed so cleanup never throws, and clearing the field makes a second call a
    ''' no-op.
    ''' </summary>
    Public Sub Relinquish()
        Try
            If Not m_oKdoSemaphore Is Nothing Then
                m_oKdoSemaphore.Relinquish()
                ReleaseComObject(m_oKdoSemaphore)
                m_oKdoSemaphore = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If

            Relinquish()
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
