' Stand-in for the native IKdoLib engine: one connection of the data layer's XML engine per database file, shared by the process;
' the processes of the suite that use the file take turns on it.
Imports System.Collections.Generic
Imports System.Data
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Galtarix.IObroVia
Imports XmlConnection = Galtarix.ObroVia.Dbms.Xml.Connection

' The module API's stand-in holds the database for each of its calls (KdoDatabaseClass.Hold).
<Assembly: InternalsVisibleTo("Galtarix.Kacui")>

Friend NotInheritable Class KdoEngine

    Private Class OpenFile
        Public Connection As XmlConnection
        Public Users As Integer
        ' While a thread of this process works on the file: its lock on the lock file beside it, which keeps
        ' other processes out, and how many spans of that thread hold it.
        Public Lock As FileStream
        Public Holds As Integer
        ' The file's write time and length when this process last read or wrote it.
        Public Stamp As String
    End Class

    Private Shared ReadOnly sm_oFiles As New Dictionary(Of String, OpenFile)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>HRESULT of the engine's errors: facility control, the error number in the low word.</summary>
    Friend Const KDB_E_BASE As Integer = &H800A0000

    Private Sub New()
    End Sub

    Private Shared Function FileOf(ByVal strFile As String) As OpenFile
        SyncLock sm_oFiles
            Dim oFile As OpenFile = Nothing
            If Not sm_oFiles.TryGetValue(strFile, oFile) Then
                oFile = New OpenFile()
                sm_oFiles.Add(strFile, oFile)
            End If
            Return oFile
        End SyncLock
    End Function

    ''' <summary>
    ''' A user joins a database file, which is opened once per process. A missing file is first
    ''' made from the schema data file when bCreate is set.
    ''' </summary>
    Friend Shared Sub Connect(ByVal strFile As String, ByVal bCreate As Boolean)
        If bCreate Then Directory.CreateDirectory(Path.GetDirectoryName(strFile))
        Dim oFile As OpenFile = FileOf(strFile)
        Enter(strFile)
        Try
            If oFile.Users = 0 Then
                If String.Equals(strFile, SystemDatabaseFile, StringComparison.OrdinalIgnoreCase) Then OpenConfiguredServer()
                If Not File.Exists(strFile) Then
                    If Not bCreate Then Throw New FileNotFoundException("The database " & strFile & " does not exist.", strFile)
                    CreateFile(strFile)
                End If
                MarkProcess(strFile, True)
            End If
            oFile.Users += 1
        Finally
            Leave(strFile)
        End Try
    End Sub

    ''' <summary>
    ''' A thread of this process begins work on the database file that no other process may come between
    ''' (a statement, a transaction): it waits until no other process works on the file, and first reads
    ''' the file anew when another process has written it since. Spans of one thread nest.
    ''' </summary>
    Friend Shared Sub Enter(ByVal strFile As String)
        Dim oFile As OpenFile = FileOf(strFile)
        Monitor.Enter(oFile)
        oFile.Holds += 1
        If oFile.Holds > 1 Then Return
        Try
            ' A lock on the lock file's first byte (fcntl under Mono), released when the lock file is closed.
            If Directory.Exists(Path.GetDirectoryName(strFile)) Then
                oFile.Lock = New FileStream(strFile & ".lock", FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.ReadWrite)
                Do
                    Try
                        oFile.Lock.Lock(0, 1)
                        Exit Do
                    Catch ex As IOException
                        Thread.Sleep(10)
                    End Try
                Loop
            End If
            Refresh(oFile, strFile)
        Catch
            Leave(strFile)
            Throw
        End Try
    End Sub

    ''' <summary>The thread's span ends; when its last one does, other processes may work on the file.</summary>
    Friend Shared Sub Leave(ByVal strFile As String)
        Dim oFile As OpenFile = FileOf(strFile)
        oFile.Holds -= 1
        If oFile.Holds = 0 Then
            oFile.Stamp = StampOf(strFile)
            If oFile.Lock IsNot Nothing Then oFile.Lock.Dispose()
            oFile.Lock = Nothing
        End If
        Monitor.Exit(oFile)
    End Sub

    ''' <summary>A span of Enter to Leave, which Dispose ends.</summary>
    Friend Shared Function Hold(ByVal strFile As String) As IDisposable
        Enter(strFile)
        Return New Span(strFile)
    End Function

    Private NotInheritable Class Span
        Implements IDisposable
        Private ReadOnly m_strFile As String

        Public Sub New(ByVal strFile As String)
            m_strFile = strFile
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Leave(m_strFile)
        End Sub
    End Class

    Private Shared Function StampOf(ByVal strFile As String) As String
        Dim oInfo As New FileInfo(strFile)
        Return If(oInfo.Exists, oInfo.LastWriteTimeUtc.Ticks & "/" & oInfo.Length, "")
    End Function

    ''' <summary>
    ''' While users have joined the file, its connection holds what the file holds now; when the file is gone,
    ''' what the connection holds, which its next write puts back.
    ''' </summary>
    Private Shared Sub Refresh(ByVal oFile As OpenFile, ByVal strFile As String)
        Dim strStamp As String = StampOf(strFile)
        If strStamp = "" OrElse (oFile.Connection IsNot Nothing AndAlso strStamp = oFile.Stamp) Then Return
        If oFile.Connection IsNot Nothing Then oFile.Connection.Dispose()
        oFile.Connection = Nothing
        If oFile.Users > 0 Then
            oFile.Stamp = strStamp
            oFile.Connection = New XmlConnection(strFile, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' The system database of a configuration that names SQL Server (other than the product's own
    ''' instance), Oracle or IBM DB2 is on that server: the data layer's connection of that DBMS opens
    ''' it and reports what fails. Only the standard configuration's runs on the XML engine here.
    ''' </summary>
    Private Shared Sub OpenConfiguredServer()
        If Not File.Exists(Path.Combine(Path.Combine(Galtarix.RENLETEC.Configuration.AscentInfo.ServerPath, "Config"), "ACConfig.xml")) Then Return
        Dim oConfig As New Galtarix.ObroVia.KfxConfig()
        Dim oConnection As IDorvolinConnection = New DorvolinWorkspace().CreateConnection(oConfig)
        If oConnection Is Nothing Then Return
        Using oConnection
            oConnection.Open()
        End Using
        Throw NotInStandIn("A suite database on " & oConfig.DBMS)
    End Sub

    ''' <summary>The connection of a database file that users have joined, as the file holds it now.</summary>
    Friend Shared Function Connection(ByVal strFile As String) As XmlConnection
        Dim oFile As OpenFile = FileOf(strFile)
        Using Hold(strFile)
            If oFile.Connection Is Nothing Then Refresh(oFile, strFile)
            Return oFile.Connection
        End Using
    End Function

    ''' <summary>A user leaves the database; the last one writes its changes to the file.</summary>
    Friend Shared Sub Disconnect(ByVal strFile As String)
        Dim oFile As OpenFile = FileOf(strFile)
        Enter(strFile)
        Try
            If oFile.Users > 0 Then
                oFile.Users -= 1
                If oFile.Users = 0 Then
                    oFile.Connection.Close()
                    oFile.Connection.Dispose()
                    oFile.Connection = Nothing
                    MarkProcess(strFile, False)
                End If
            End If
        Finally
            Leave(strFile)
        End Try
    End Sub

    ''' <summary>The engine's error number for a database that another process has open.</summary>
    Friend Const KDB_E_DATABASE_IN_USE As Integer = 4058

    ''' <summary>The processes that have a database open, one ID a line in a file beside it, so that others can tell.</summary>
    Private Shared Function ProcessesOf(ByVal strFile As String) As List(Of Integer)
        Dim oIDs As New List(Of Integer)
        If File.Exists(strFile & ".users") Then
            For Each strLine As String In File.ReadAllLines(strFile & ".users")
                Dim nID As Integer
                If Integer.TryParse(strLine, nID) AndAlso IsRunning(nID) Then oIDs.Add(nID)
            Next
        End If
        Return oIDs
    End Function

    Private Shared Function IsRunning(ByVal nID As Integer) As Boolean
        Try
            Return Not Process.GetProcessById(nID).HasExited
        Catch ex As ArgumentException
            Return False
        End Try
    End Function

    Private Shared Sub MarkProcess(ByVal strFile As String, ByVal bOpen As Boolean)
        Dim nOwn As Integer = Process.GetCurrentProcess().Id
        Dim oIDs As List(Of Integer) = ProcessesOf(strFile)
        oIDs.Remove(nOwn)
        If bOpen Then oIDs.Add(nOwn)
        File.WriteAllLines(strFile & ".users", oIDs.ConvertAll(Function(n) n.ToString()).ToArray())
    End Sub

    ''' <summary>Raises the engine's in-use error when another process has the database open.</summary>
    Friend Shared Sub CheckNotInUseElsewhere(ByVal strFile As String)
        If ProcessesOf(strFile).Exists(Function(n) n <> Process.GetCurrentProcess().Id) Then
            Throw New COMException("The database is in use by another process.", KDB_E_BASE Or KDB_E_DATABASE_IN_USE)
        End If
    End Sub

    ''' <summary>Writes a new database file from the schema; users of an older file of that name see the new one.</summary>
    Friend Shared Sub CreateFile(ByVal strFile As String)
        Dim oFile As OpenFile = FileOf(strFile)
        Enter(strFile)
        Try
            Dim strFolder As String = Path.GetDirectoryName(strFile)
            If strFolder.Length > 0 Then Directory.CreateDirectory(strFolder)
            Using oDataSet As DataSet = KfxSchemaClass.Default.CreateDataSet()
                ' A new suite database is a site of its own.
                For Each oSite As DataRow In oDataSet.Tables("SiteInfo").Rows
                    oSite("SiteGUID") = Guid.NewGuid().ToString("B")
                Next
                oDataSet.WriteXml(strFile, XmlWriteMode.WriteSchema)
            End Using
            oFile.Stamp = Nothing
            Refresh(oFile, strFile)
        Finally
            Leave(strFile)
        End Try
    End Sub

    ''' <summary>
    ''' Compact writes the database file anew from the rows it holds, with the changes of this process; repair
    ''' also checks it against the schema data file and adds the tables and columns that it lacks.
    ''' </summary>
    Friend Shared Sub Rewrite(ByVal strFile As String, ByVal bRepair As Boolean)
        Dim oFile As OpenFile = FileOf(strFile)
        Enter(strFile)
        Try
            If oFile.Connection IsNot Nothing Then oFile.Connection.Close()
            Using oDataSet As New DataSet()
                oDataSet.ReadXml(strFile, XmlReadMode.ReadSchema)
                If bRepair Then
                    Using oSchema As DataSet = KfxSchemaClass.Default.CreateDataSet()
                        oDataSet.Merge(oSchema.Clone(), False, MissingSchemaAction.Add)
                    End Using
                End If
                oDataSet.AcceptChanges()
                oDataSet.WriteXml(strFile, XmlWriteMode.WriteSchema)
            End Using
            oFile.Stamp = Nothing
            Refresh(oFile, strFile)
        Finally
            Leave(strFile)
        End Try
    End Sub

    ''' <summary>The system database of the installation: Database\ACSystem.xml in the server folder.</summary>
    Friend Shared ReadOnly Property SystemDatabaseFile As String
        Get
            Return Path.Combine(Path.Combine(Galtarix.RENLETEC.Configuration.AscentInfo.ServerPath, "Database"), "ACSystem.xml")
        End Get
    End Property

    ''' <summary>A SQL literal of a value, as the data layer formats it for its XML engine.</summary>
    Friend Shared Function FormatLiteral(ByVal oConnection As XmlConnection, ByVal oValue As Object) As String
        If oValue Is Nothing Then oValue = DBNull.Value
        ' An enumeration value is stored as its number.
        If TypeOf oValue Is [Enum] Then oValue = Convert.ToInt32(oValue)
        Dim oHelper As Galtarix.IKfxDb.IKfxSQLFormatterHelper = DirectCast(oConnection, Galtarix.IKfxDb.IKfxConnection).FormatterHelper
        Return New Galtarix.ObroVia.KfxColumnValues().Format(Nothing, Nothing, oValue, oHelper)
    End Function

    ''' <summary>An error of the engine, numbered as the IKfxDb errors are.</summary>
    Friend Shared Function EngineError(ByVal eError As Galtarix.IKfxDb.KfxDbErrorEnum, ByVal strMessage As String) As COMException
        Return New COMException(strMessage, KDB_E_BASE Or CInt(eError))
    End Function

    Friend Shared Function NotInStandIn(ByVal strMember As String) As NotSupportedException
        Return New NotSupportedException(strMember & " is not part of the IKdoLib stand-in.")
    End Function
End Class
