' Holds a lock on one batch through a semaphore COM object for the lifetime of this wrapper. Seize
' creates and acquires the semaphore, passing the retry count and delay through; SeizeNoThrow
' wraps it and turns any failure into False. The single semaphore field is the shared state:
' LockID reads it, Relinquish frees it and sets it to Nothing, so LockID works only between a
' successful seize and the release. Dispose routes to Relinquish once.
Imports System.IO
Imports Galtarix.ACIServer
Imports Galtarix.DBCopy
Imports Galtarix.IKdoLib
Imports Galtarix.Wshom.Interop
Imports Galtarix.MSXML.Interop
Imports Galtarix.KfxFileSys.Interop
Imports System.Runtime
Imports System.Runtime.InteropServices

Friend Class BatchSemaphore
    Implements IDisposable

    Private Const THIS_FILE As String = "BatchSemaphore"
    Private Const cm_lRetryCount As Integer = 60
    Private Const cm_lRetryDelay As Integer = 100

    Private m_oKdoSemaphore As KdoSemaphore 'Semaphore
    Private m_strStationID As String 'Station Object

    Public Sub Seize(ByVal oKdoDb As KdoDatabase, ByVal strBatchID As String, ByVal strStationID As String, Optional ByVal lRetryCount As Integer = cm_lRetryCount, Optional ByVal lRetryDelay As Integer = cm_lRetryDelay)
        Dim oKdoSemaphoreType As SemaphoreType
        ' A batch ID of exactly 38 characters selects the nested semaphore type; any other length,
        ' empty included, selects the plain dynamic type.
        If Len(strBatchID) = 38 Then
            oKdoSemaphoreType = SemaphoreType.semaphoreType_NestedDynamicDocumentBatch
        Else
            oKdoSemaphoreType = SemaphoreType.SemaphoreType_DynamicDocumentBatch
        End If

        m_oKdoSemaphore = New KdoSemaphore
        CType(m_oKdoSemaphore, IKdoSemaphore).Create(oKdoDb, oKdoSemaphoreType, strBatchID, strStationID)
        CType(m_oKdoSemaphore, IKdoSemaphore).Seize(True, lRetryCount, lRetryDelay)
    End Sub

    Public Function SeizeNoThrow(ByVal oKdoDb As KdoDatabase, ByVal strBatchID As String, ByVal strStationID As String, Optional ByVal lRetryCount As Integer = cm_lRetryCount, Optional ByVal lRetryDelay As Integer = cm_lRetryDelay) As Boolean
        Try
            Seize(oKdoDb, strBatchID, strStationID, lRetryCount, lRetryDelay)
            Return True
        Catch ex As Exception
            ' A failure in Create or Seize leaves a created object behind, so it is released here
            ' and the field cleared, making a later Relinquish do nothing.
            If Not m_oKdoSemaphore Is Nothing Then
                ACIServer.ACIGlobal.ReleaseComObject(m_oKdoSemaphore)
                m_oKdoSemaphore = Nothing
            End If
            Return False
        End Try
    End Function

    Public Sub Relinquish()
        Try
            If Not m_oKdoSemaphore Is Nothing Then
                ' Only a still-held lock is relinquished, but the COM reference is released either
                ' way; errors are logged as transient and not rethrown.
                If CType(m_oKdoSemaphore, IKdoSemaphore).IsSeized Then
                    CType(m_oKdoSemaphore, IKdoSemaphore).Relinquish()
                End If
                ACIServer.ACIGlobal.ReleaseComObject(m_oKdoSemaphore)
                m_oKdoSemaphore = Nothing
            End If
        Catch ex As Exception
            LogError(Err.Number, ErrorCodes.eeTransient, LogSource.Client, "BatchSemaphore.Relinquish", Erl, Err.Description, False)
        End Try
    End Sub

    Public ReadOnly Property LockID() As String
        Get
            Return CType(m_oKdoSemaphore, IKdoSemaphore).LockID
        End Get
    End Property

    Private disposedValue As Boolean

    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The flag makes a second Dispose skip Relinquish.
        If Not Me.disposedValue Then
            If disposing Then
            End If
            Relinquish()
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
