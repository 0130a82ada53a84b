''' <summary>
''' Wrapper for a named Win32 mutex. Seize and Relinquish calls nest and are counted, so each
''' Seize needs a matching Relinquish.
''' </summary>
Public Class Mutex
    Implements IDisposable

    Private Const INVALID_HANDLE_VALUE As Short = -1
    Private Const THIS_FILE As String = "Mutex"

    Private m_lMutex As Integer
    Private m_strMutexName As String
    Private m_bIsSeized As Boolean
    Private m_lSeizeCount As Integer

    Private Const FORMAT_MESSAGE_FROM_SYSTEM As Integer = &H1000
    Private Const MAX_MESSAGE_SIZE As Short = 1024
    Private Const MUTEX_TIMED_OUT As Integer = 1460
    ''' <summary>
    ''' Nothing converts to 0 for Integer, which is the wait result for a mutex that was
    ''' acquired.
    ''' </summary>
    Private Const WAIT_OBJECT_0 As Integer = Nothing
    Private Const WAIT_TIMEOUT As Integer = 258
    Private Const WAIT_ABANDONED As Integer = 128
    Private Const WAIT_FAILED As Integer = -1

    ' The kernel32 calls below are managed methods of the same name: named .NET mutexes kept in a
    ' table of handles. FormatMessage cannot fill the caller's string and returns 0 (no text).
    Private Shared ReadOnly sm_oHandles As New System.Collections.Generic.Dictionary(Of Integer, System.Threading.Mutex)
    Private Shared sm_nNextHandle As Integer = 1

    Private Shared Function FormatMessage(ByVal dwFlags As Integer, ByRef lpSource As Object, ByVal dwMessageId As Integer, ByVal dwLanguageId As Integer, ByVal lpBuffer As String, ByVal nSize As Integer, ByRef Arguments As Integer) As Integer
        Return 0
    End Function

    Private Shared Function CreateMutex(ByVal lpMutexAttributes As Integer, ByVal bInitialOwner As Integer, ByVal lpName As String) As Integer
        SyncLock sm_oHandles
            Dim hMutex As Integer = sm_nNextHandle
            sm_nNextHandle += 1
            sm_oHandles(hMutex) = New System.Threading.Mutex(bInitialOwner <> 0, lpName)
            Return hMutex
        End SyncLock
    End Function

    Private Shared Function HandleMutex(ByVal hMutex As Integer) As System.Threading.Mutex
        SyncLock sm_oHandles
            Dim oMutex As System.Threading.Mutex = Nothing
            sm_oHandles.TryGetValue(hMutex, oMutex)
            Return oMutex
        End SyncLock
    End Function

    Private Shared Function ReleaseMutex(ByVal hMutex As Integer) As Integer
        Dim oMutex As System.Threading.Mutex = HandleMutex(hMutex)
        If oMutex Is Nothing Then Return 0
        Try
            oMutex.ReleaseMutex()
            Return 1
        Catch ex As ApplicationException
            Return 0
        End Try
    End Function

    Private Shared Function CloseHandle(ByVal hObject As Integer) As Integer
        SyncLock sm_oHandles
            Dim oMutex As System.Threading.Mutex = Nothing
            If Not sm_oHandles.TryGetValue(hObject, oMutex) Then Return 0
            sm_oHandles.Remove(hObject)
            oMutex.Dispose()
            Return 1
        End SyncLock
    End Function

    Private Shared Function WaitForSingleObject(ByVal hHandle As Integer, ByVal dwMilliseconds As Integer) As Integer
        Dim oMutex As System.Threading.Mutex = HandleMutex(hHandle)
        If oMutex Is Nothing Then Return WAIT_FAILED
        Try
            Return If(oMutex.WaitOne(dwMilliseconds), WAIT_OBJECT_0, WAIT_TIMEOUT)
        Catch ex As System.Threading.AbandonedMutexException
            Return WAIT_ABANDONED
        End Try
    End Function

    ReadOnly Property MutexName()
        Get
            MutexName = m_strMutexName
        End Get
    End Property

    ReadOnly Property IsSeized() As Boolean
        Get
            IsSeized = m_bIsSeized
        End Get
    End Property

    Sub Create(ByVal strInputName As String)
        ' Purpose: Creates a new mutex, or opens an existing one (if the mutex name is already used).

        release_MutexHandle()
        m_strMutexName = strInputName

        ' bInitialOwner 0 means the mutex is not owned on creation; Seize is still needed. Any
        ' earlier handle was released and closed just before this.
        m_lMutex = CreateMutex(0, 0, m_strMutexName)
        If m_lMutex = 0 Or m_lMutex = INVALID_HANDLE_VALUE Then
            throw_Error(Err.LastDllError)
        End If
    End Sub

    ''' <summary>
    ''' Makes lRetryCount + 1 waits of up to lWaitTime ms each. With the defaults that is 11
    ''' waits, at most 22 seconds.
    ''' </summary>
    Sub Seize(Optional ByVal lWaitTime As Integer = 2000, Optional ByVal lRetryCount As Integer = 10)

        Using infoLog As New KDBLog
            Dim i As Integer, nRes As Integer
            For i = lRetryCount To 0 Step -1 ' Allow for retry count
                nRes = WaitForSingleObject(m_lMutex, lWaitTime)
                ' An abandoned wait still gives this thread ownership of the mutex
                If nRes = WAIT_ABANDONED Then nRes = WAIT_OBJECT_0
                ' Break the loop if we found the token (nRes = 0)
                ' or the initial call returns an error
                If nRes <> WAIT_TIMEOUT And nRes <> WAIT_ABANDONED Then
                    Exit For
                Else

                    ' Mutex is in use, so loop back around
                    ' and try again
                    ' This event should never happen in ACI (the only
                    '  users of this mutex are time sensitive)
                End If
            Next

            ' Any nonzero result is a failure. After a timeout LastDllError can be 0, and
            ' throw_Error then reports MUTEX_TIMED_OUT.
            If nRes Then
                throw_Error(Err.LastDllError)
            Else
                ' The count goes up on every successful Seize, including nested ones by the
                ' same owner.
                m_lSeizeCount = m_lSeizeCount + 1
                m_bIsSeized = True
                infoLog.StringLog("Seized mutex " & m_strMutexName & " (" & m_lSeizeCount & ")")
            End If
        End Using
    End Sub

    ''' <summary>
    ''' When bThrow is True and the release fails, the error is raised before the count drops.
    ''' When bThrow is False, the count drops even if the release failed.
    ''' </summary>
    Sub Relinquish(Optional ByVal bThrow As Boolean = True)
        ' Description: Releases the mutex, throwing an exception if there is an error (need to try to handle the error in the destructor).
        ' On entry: bThrow -- if true then release throws an error if it fails.
        '    On Exit: All KfxMutexToken parameters in the current call chain are invalidated.
        '    Throws: A new exception if bThrow true and the release mutex function fails.

        Using infoLog As New KDBLog
            Dim nRes As Integer

            If m_bIsSeized Then
                nRes = ReleaseMutex(m_lMutex)
                If nRes = 0 Then
                    If bThrow Then
                        throw_Error(Err.LastDllError)
                    End If
                End If

                m_lSeizeCount = m_lSeizeCount - 1
                infoLog.StringLog("Released mutex " & m_strMutexName & " (" & m_lSeizeCount & ")")
                If m_lSeizeCount = 0 Then
                    m_bIsSeized = False
                End If
            End If
        End Using
    End Sub

    Private Sub throw_Error(ByVal lErrNum As Integer)
        ' Description: Provides nice VB-style errors.  This is an important part of the class;
        'when translated to C++, the lErrorNum would just be another argument to a rich exception class.

        ' -- Declarations used for this sub
        Dim sErrMsg As String
        Dim lRtn As Integer

        ' 0 carries no system error, so it is reported as a timeout, code 1460.
        If lErrNum = 0 Then lErrNum = MUTEX_TIMED_OUT

        '  Grab the text for the system-defined errors
        sErrMsg = Space(MAX_MESSAGE_SIZE)
        ' If no text is found, lRtn is 0 and the message is only the mutex name in
        ' parentheses.
        lRtn = FormatMessage(
         FORMAT_MESSAGE_FROM_SYSTEM,
         0, lErrNum,
         0, sErrMsg,
         MAX_MESSAGE_SIZE,
         0)

        ' Strip trailing carriage control characters
        sErrMsg = Replace(Left$(sErrMsg, lRtn), vbNewLine, "") & " (" & m_strMutexName & ")"

        ' -- Raise the error condition in the calling routine
        Err.Raise(lErrNum, THIS_FILE, sErrMsg)
    End Sub


    Public Sub New()
        ' Description: Creates a new object.
        ' Effect: Initializes the mutex handle and "seized" status.

        m_strMutexName = ""
        ' Starting at INVALID_HANDLE_VALUE makes release_MutexHandle skip CloseHandle when
        ' Create was never called.
        m_lMutex = INVALID_HANDLE_VALUE
        m_bIsSeized = False
        m_lSeizeCount = 0
    End Sub

    ''' <summary>
    ''' Used before Create opens a new handle and on Dispose.
    ''' </summary>
    Private Sub release_MutexHandle()
        ' Description: Releases the mutex handle.
        ' Effect: Handles properly releasing and closing a handle.

        If m_bIsSeized Then
            ' Attempt to "release" the mutex before we close the handle, simply
            ' to play "nice" and let the mutex object know that we are going away
            While m_lSeizeCount > 0
                ' bThrow False always lowers the count, so this loop ends even if ReleaseMutex
                ' fails.
                Relinquish(False)
            End While

        End If

        If Not m_lMutex = INVALID_HANDLE_VALUE Then

            Dim lRet As Integer = CloseHandle(m_lMutex)

        End If
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If

            If m_bIsSeized Then
                ' *** Note: This event is unexpected, and the error handler for this should -not-
                '        be used in conjuction with the auto-expiring Galtarix.KfxMutexToken class.
            End If

            ' The handle is released whether or not disposing is True. disposedValue keeps a
            ' second Dispose from closing it again.
            release_MutexHandle()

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
