' Stand-in for the native IKdoLib KdoSemaphore: a named lock kept as a row of the Semaphore table of the database.
Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Galtarix.IObroVia

<ComVisible(True), ProgId("IKdoLib.KdoSemaphore"), ClassInterface(ClassInterfaceType.None)>
Public Class KdoSemaphoreClass
    Implements KdoSemaphore

    Private m_oDatabase As KdoDatabaseClass
    Private m_eType As SemaphoreType
    Private m_strName As String
    Private m_strOwner As String
    ' Tells this holder apart from every other one: machine, process and a number of its own.
    Private ReadOnly m_strToken As String = Environment.MachineName & "|" & Process.GetCurrentProcess().Id & "|" & Guid.NewGuid().ToString("B")
    Private m_bSeized As Boolean
    Private m_strLastOwner As String = ""

    Public Sub Create(ByVal pDatabase As KdoDatabase, ByVal eType As SemaphoreType, ByVal varID As Object, ByVal bstrOwner As String) Implements IKdoSemaphore.Create
        m_oDatabase = DirectCast(pDatabase, KdoDatabaseClass)
        m_eType = eType
        m_strName = CStr(varID)
        m_strOwner = If(String.IsNullOrEmpty(bstrOwner), Environment.UserName & " (" & Environment.MachineName & ")", bstrOwner)
    End Sub

    ''' <summary>True when the holder's process ran on this machine and has ended.</summary>
    Friend Shared Function IsAbandoned(ByVal strToken As String) As Boolean
        Dim oParts As String() = strToken.Split("|"c)
        If oParts.Length < 2 OrElse oParts(0) <> Environment.MachineName Then Return False
        Try
            Process.GetProcessById(CInt(oParts(1)))
            Return False
        Catch ex As ArgumentException
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Takes the lock. While another holder has it, it is tried again lRetryCount times,
    ''' lRetryDelay milliseconds apart when bWait is set; then KDB_E_SEMAPHORE_LOCKED is raised and
    ''' LastOwner names the holder. A lock left by an ended process is taken over.
    ''' </summary>
    Public Sub Seize(ByVal bWait As Boolean, ByVal lRetryCount As Integer, ByVal lRetryDelay As Integer) Implements IKdoSemaphore.Seize
        Dim strKey As String = KdoEngine.FormatLiteral(m_oDatabase.Connection, m_strName)
        Dim nTry As Integer = 0
        Do
            If TrySeize(strKey) Then Return
            nTry += 1
            If Not bWait OrElse nTry > lRetryCount Then Exit Do
            Thread.Sleep(lRetryDelay)
        Loop
        Throw KdoEngine.EngineError(Galtarix.IKfxDb.KfxDbErrorEnum.KDB_E_SEMAPHORE_LOCKED, "The semaphore " & m_strName & " is held by " & m_strLastOwner & ".")
    End Sub

    ''' <summary>Takes the lock if it is free, with no other process between the look and the take.</summary>
    Private Function TrySeize(ByVal strKey As String) As Boolean
        Using m_oDatabase.Hold()
            Dim oConnection = m_oDatabase.Connection
            Dim oReader As IDorvolinDataReader = oConnection.GetDataReader("SELECT Owner, OwnerToken FROM Semaphore WHERE SemaphoreName = " & strKey)
            Dim bFree As Boolean = oReader.IsEOF()
            If Not bFree Then
                m_strLastOwner = CStr(oReader.GetFieldValue(0))
                Dim strToken As String = CStr(oReader.GetFieldValue(1))
                If strToken = m_strToken OrElse IsAbandoned(strToken) Then
                    m_oDatabase.Execute("DELETE FROM Semaphore WHERE SemaphoreName = " & strKey, False)
                    bFree = True
                End If
            End If
            If bFree Then
                m_oDatabase.Execute(String.Format("INSERT INTO Semaphore (SemaphoreName, SemaphoreType, Owner, OwnerToken, SeizedAt, LockID) VALUES ({0}, {1}, {2}, {3}, {4}, {5})",
                    strKey, CInt(m_eType), KdoEngine.FormatLiteral(oConnection, m_strOwner), KdoEngine.FormatLiteral(oConnection, m_strToken),
                    KdoEngine.FormatLiteral(oConnection, DateTime.Now), KdoEngine.FormatLiteral(oConnection, LockID)), False)
                m_bSeized = True
                m_strLastOwner = m_strOwner
            End If
            Return bFree
        End Using
    End Function

    Public Sub Relinquish() Implements IKdoSemaphore.Relinquish
        If m_bSeized Then
            m_oDatabase.Execute("DELETE FROM Semaphore WHERE SemaphoreName = " & KdoEngine.FormatLiteral(m_oDatabase.Connection, m_strName), False)
            ' What was locked under its lock ID (a catalog row) is free again.
            Dim oCommand As KdoCommand = m_oDatabase.GetNewCommand("UPDATE BatchCatalog SET LockID = '' WHERE LockID = @strLockID", CommandType.Text)
            oCommand.AddParameter("strLockID", LockID)
            oCommand.Execute(False)
            m_bSeized = False
        End If
    End Sub

    Public ReadOnly Property IsSeized As Boolean Implements IKdoSemaphore.IsSeized
        Get
            Return m_bSeized
        End Get
    End Property

    Public ReadOnly Property LastOwner As String Implements IKdoSemaphore.LastOwner
        Get
            Return m_strLastOwner
        End Get
    End Property
End Class
