' Wraps a file-type IKdoLib.KdoSemaphore so a caller can hold a claim on a path under a given
' owner name. Set File and Owner first, then call Sieze with a database. Relinquish or Dispose
' releases the claim, and changing File while it is held releases the old claim.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

''' <summary>
''' Holds at most one KdoSemaphore at a time; Sieze replaces it, while Relinquish releases it and
''' drops the COM reference.
''' </summary>
Friend Class KdoSemaphoreFile
    Implements IDisposable

    Private Const THIS_FILE As String = "clsKdoSemaphoreFile"

    Private m_strFile As String = ""
    Private m_strOwner As String
    Private m_oSemaphore As IKdoLib.KdoSemaphore
    Private Const ERROR_INVALID_NAME As Integer = 123

    ''' <summary>
    ''' With bAbsolutePath True (the default), the new path must start with "\\" or have ":\" at
    ''' positions 2–3. For example, "C:\x.lck" passes, while "x.lck" calls throw_Error with
    ''' ERROR_INVALID_NAME. Setting the same path does nothing; a different path releases any held
    ''' claim first.
    ''' </summary>
    Public Property File(Optional ByVal bAbsolutePath As Boolean = True) As String
        Get
            File = m_strFile
        End Get
        Set(ByVal Value As String)
            If bAbsolutePath Then
                If Mid(Value, 1, 2) <> "\\" AndAlso Mid(Value, 2, 2) <> ":\" Then
                    Galtarix.ACIServer.ACIFileHelper.throw_Error(ERROR_INVALID_NAME, "")
                End If
            End If
            If m_strFile = Value Then Exit Property
            If IsSiezed() Then Call Relinquish()
            m_strFile = Value
        End Set
    End Property

    Public Property Owner() As String
        Get
            Owner = m_strOwner
        End Get
        Set(ByVal Value As String)
            m_strOwner = Value
        End Set
    End Property

    Public Function IsSiezed() As Boolean
        If m_oSemaphore Is Nothing Then
            IsSiezed = False
        Else
            IsSiezed = m_oSemaphore.IsSeized
        End If
    End Function

    ''' <summary>
    ''' Exceptions while releasing are swallowed, so Dispose and the File setter never fail here.
    ''' </summary>
    Public Sub Relinquish()
        Try
            If Not m_oSemaphore Is Nothing Then
                If m_oSemaphore.IsSeized Then m_oSemaphore.Relinquish()
                ACIServer.ACIGlobal.ReleaseComObject(m_oSemaphore)
                m_oSemaphore = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Requires a non-empty Owner, otherwise raises error 4007. Any existing semaphore is released
    ''' first, then a new file semaphore on m_strFile is created and seized with the given retry
    ''' count and delay.
    ''' </summary>
    Public Sub Sieze(ByRef oKdoDb As IKdoLib.KdoDatabase, Optional ByRef nRetryCount As Short = 10, Optional ByRef lRetryDelay As Integer = 1000)
        If Len(m_strOwner) = 0 Then
            Dim lErrNum As Integer
            Dim strErrDesc As String
            lErrNum = 4007
            strErrDesc = My.Resources.ResourceManager.GetString("str" & lErrNum) & " - No owner set"
            Err.Raise(lErrNum, THIS_FILE, strErrDesc)
        End If

        Call Relinquish()
        m_oSemaphore = New IKdoLib.KdoSemaphore
        m_oSemaphore.Create(oKdoDb, IKdoLib.SemaphoreType.adSemFile, m_strFile, m_strOwner)
        m_oSemaphore.Seize(True, CInt(nRetryCount), lRetryDelay)
    End Sub

    ''' <summary>
    ''' Requires a semaphore from Sieze that has not been relinquished, because m_oSemaphore is
    ''' Nothing otherwise.
    ''' </summary>
    Public Function GetLastFileOwner() As String
        GetLastFileOwner = m_oSemaphore.LastOwner
    End Function

#Region "IDisposable Support"

    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' disposedValue makes a second Dispose call a no-op.
        If Not Me.disposedValue Then
            If disposing Then
            End If
            ' make sure to release the semaphore even if that object is not disposed (could be the case in the hosted ACIC application)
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
