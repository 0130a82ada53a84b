' Wraps one KdoSemaphore that locks a batch for a station. Seize creates and seizes it and throws
' on failure. SeizeNoThrow turns that failure into False and drops the object. Relinquish, which
' Dispose also runs, releases a held lock and frees the COM object.
Option Strict On
Option Explicit On


Imports Galtarix.IKdoLib


Public Class BatchSemaphore
    Implements IDisposable

    Private Const THIS_FILE = "BatchSemaphore"

    Private Const cm_lRetryCount As Int32 = 60
    Private Const cm_lRetryDelay As Int32 = 100

    Private m_oKdoSemaphore As KdoSemaphore
    Private m_strStationID As String

    Public Sub [Seize](ByVal oKdoDb As KdoDatabase, ByVal strBatchID As String, ByVal strStationID As String, Optional ByVal lRetryCount As Integer = cm_lRetryCount, Optional ByVal lRetryDelay As Integer = cm_lRetryDelay)
        Dim eSemType As SemaphoreType

        ' The semaphore type comes from the ID's length alone. Exactly 38 characters gives
        ' krCaptureBatch; any other length, including an empty ID, gives krScanBatch.
        If Len(strBatchID) = 38 Then
            eSemType = SemaphoreType.krCaptureBatch
        Else
            eSemType = SemaphoreType.krScanBatch
        End If

        ' Each call assigns a fresh semaphore over the field, so call Relinquish on a held lock
        ' before seizing again.
        m_oKdoSemaphore = New KdoSemaphore
        m_oKdoSemaphore.Create(oKdoDb, eSemType, strBatchID, strStationID)
        ' With the defaults this makes 60 tries using a delay setting of 100. Failure surfaces as
        ' an exception from this Sub.
        m_oKdoSemaphore.Seize(True, lRetryCount, lRetryDelay)

    End Sub
    Public Function SeizeNoThrow(ByVal oKdoDb As KdoDatabase, ByVal strBatchID As String, ByVal strStationID As String, Optional ByVal lRetryCount As Integer = cm_lRetryCount, Optional ByVal lRetryDelay As Integer = cm_lRetryDelay) As Boolean
        Try
            Seize(oKdoDb, strBatchID, strStationID, lRetryCount, lRetryDelay)
            Return True
        Catch ex As Exception
            ' Freeing the partly set-up COM object and clearing the field lets Relinquish and
            ' Dispose treat the wrapper as holding nothing.
            If System.Runtime.InteropServices.Marshal.IsComObject(m_oKdoSemaphore) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(m_oKdoSemaphore)
            m_oKdoSemaphore = Nothing
            Return False
        End Try
    End Function
    Public Sub Relinquish()
        Try
            If m_oKdoSemaphore IsNot Nothing Then
                If m_oKdoSemaphore.IsSeized Then
                    m_oKdoSemaphore.Relinquish()
                End If
                If System.Runtime.InteropServices.Marshal.IsComObject(m_oKdoSemaphore) Then System.Runtime.InteropServices.Marshal.FinalReleaseComObject(m_oKdoSemaphore)
                m_oKdoSemaphore = Nothing
            End If
        Catch ex As Exception
            LogError(Err.Number, 0, 0, "BatchSemaphore.Relinquish", Erl(), Err.Description, False)
        End Try
    End Sub
    ''' <summary>
    ''' Reads through m_oKdoSemaphore, which is Nothing after Relinquish or a failed SeizeNoThrow,
    ''' so read it only while the lock is held.
    ''' </summary>
    Public ReadOnly Property LockID() As String
        Get
            LockID = m_oKdoSemaphore.LockID
        End Get
    End Property
#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If

            ' Runs whether disposing is True or False. disposedValue makes any later Dispose call
            ' do nothing.
            Relinquish()
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
