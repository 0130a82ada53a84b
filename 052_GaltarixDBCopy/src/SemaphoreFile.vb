Option Compare Text

Imports System.Runtime.InteropServices
Imports Galtarix.IKdoLib

' -------------------------------------------------------------------------------------------------------
' This class is just a simple semaphore file class wrapper that makes certain the semaphore file is
' relinquished when it goes out of scope
' -------------------------------------------------------------------------------------------------------
Friend Class SemaphoreFile
	Implements IDisposable

	Private Const THIS_FILE As String = "SemFile"
	' -------------------------------------------------------------------------------------------------------
	Private Const cm_lRetryCount As Integer = 60
	Private Const cm_lRetryDelay As Integer = 100

	Private m_oKdoSemaphore As KdoSemaphore
	Private m_strStationID As String
	Private m_bDisposed As Boolean        ' To detect redundant calls

	Public Sub New()
		MyBase.New()

	End Sub	' New
	' -------------------------------------------------------------------------------------------------------
	#Region " IDisposable Support "
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub

	' IDisposable
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		' The guard means Relinquish runs only on the first Dispose.
		If Not Me.m_bDisposed Then
			If disposing Then
			End If

			Relinquish()
			Me.m_bDisposed = True
		End If
	End Sub
	#End Region ' Dispose
	' -------------------------------------------------------------------------------------------------------
	Public Sub Seize(ByVal oKdoDb As KdoDatabase _
		, ByVal strBatchID As String _
		, ByVal strStationID As String _
		, Optional ByVal lRetryCount As Integer = cm_lRetryCount _
		, Optional ByVal lRetryDelay As Integer = cm_lRetryDelay)


		m_oKdoSemaphore = New KdoSemaphore
		' The semaphore is a batch semaphore keyed by batch ID and station ID.
		m_oKdoSemaphore.Create(oKdoDb, SemaphoreType.ACISSemBatch, strBatchID, strStationID)
		' Errors from Seize propagate to the caller. The semaphore object stays held, so a
		' later Dispose or Relinquish still releases the object.
		m_oKdoSemaphore.Seize(True, lRetryCount, lRetryDelay)
	End Sub	' Seize
	'----------------------------------------------------
	' Attempts to seize the semaphore and returns a boolean that indicates success/failure. 
	Public Function SeizeNoThrow(ByVal oKdoDb As KdoDatabase _
		, ByVal strBatchID As String _
		, ByVal strStationID As String _
		, Optional ByVal lRetryCount As Integer = cm_lRetryCount _
		, Optional ByVal lRetryDelay As Integer = cm_lRetryDelay) As Boolean

		' Any error jumps to L0. There the COM object is released and the field cleared, so a
		' later Dispose does not relinquish a semaphore that was never obtained.
		On Error GoTo L0
		Me.Seize(oKdoDb, strBatchID, strStationID, lRetryCount, lRetryDelay)
		Return True
L0:
		If Marshal.IsComObject(m_oKdoSemaphore) Then Marshal.FinalReleaseComObject(m_oKdoSemaphore)
		m_oKdoSemaphore = Nothing
		Return False

	End Function    ' SeizeNoThrow
	'----------------------------------------------------
	Public Sub Relinquish()
		If Not m_oKdoSemaphore Is Nothing Then
			Try
				' Only a seized semaphore is relinquished, so a failed Seize frees no other holder's lock.
				' The Finally block releases the COM object even if Relinquish throws.
				' Clearing the field makes repeated calls do nothing.
				If m_oKdoSemaphore.IsSeized Then m_oKdoSemaphore.Relinquish()
			Finally
				' release the object that represents the semaphore
				If Marshal.IsComObject(m_oKdoSemaphore) Then Marshal.FinalReleaseComObject(m_oKdoSemaphore)
				m_oKdoSemaphore = Nothing
			End Try
		End If

	End Sub	' Relinquish        
End Class
