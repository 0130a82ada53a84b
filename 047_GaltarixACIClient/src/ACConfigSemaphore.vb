' Holds one named server-wide lock taken from a KdoDatabase around work on the ACConfig settings.
' Seize fetches the semaphore and seizes it, SeizeNoThrow reports failure as False instead, and
' Relinquish or Dispose releases the lock and frees the COM object, so a Using block gives scoped
' locking.
Imports System.Runtime.InteropServices
Imports Galtarix.IKdoLib

Friend Class ACConfigSemaphore
    Implements IDisposable

    Private m_oKdoSemaphore As KdoSemaphore

    ReadOnly Property IsSeized() As Boolean
        Get
            ' False before any Seize and after Relinquish, since the field is Nothing then.
            Return Not (m_oKdoSemaphore Is Nothing) AndAlso m_oKdoSemaphore.IsSeized
        End Get
    End Property

    Sub Seize(ByRef oKdoDb As KdoDatabase, Optional ByRef nRetryCount As Short = 1, Optional ByRef lRetryDelay As Integer = 10) 'max 10 sec = 10 * 1 sec
        ' Every instance asks for the same lock name, so they all contend for one semaphore.
        m_oKdoSemaphore = oKdoDb.GetSemaphore(SemaphoreType.kkServerWideLock, "ACConfig")
        m_oKdoSemaphore.Seize(True, nRetryCount, lRetryDelay)
    End Sub

    Function SeizeNoThrow(ByRef oKdoDb As KdoDatabase, Optional ByRef nRetryCount As Short = 1,
            Optional ByRef lRetryDelay As Integer = 10) As Boolean 'max 10 sec = 10 * 1 sec
        Try
            Seize(oKdoDb, nRetryCount, lRetryDelay)
            Return True
        Catch
            ' Clears any semaphore obtained before the failure so IsSeized reads False afterwards.
            Relinquish()
            Return False
        End Try
    End Function

    Sub Relinquish()
        Try
            If Not (m_oKdoSemaphore Is Nothing) Then
                ' Calling it twice or before Seize does nothing, and cleanup errors are swallowed.
                If m_oKdoSemaphore.IsSeized Then m_oKdoSemaphore.Relinquish()
                ACIServer.ACIGlobal.ReleaseComObject(m_oKdoSemaphore)
                m_oKdoSemaphore = Nothing
            End If
        Catch
        End Try
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If

            ' Runs once per instance, guarded by disposedValue.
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
