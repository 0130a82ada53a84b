' Stand-in for the native IKdoLib runtime classes that the database utility uses: disposable database and recordset, and the architecture move.
Imports System.Runtime.InteropServices

''' <summary>A database that is closed when the Using block ends.</summary>
Public Class KdoDatabaseRtc
    Inherits KdoDatabaseClass
    Implements IDisposable

    ' Database users, roles and their grants exist only on a DBMS server; the standard database has none.
    Public Sub InitCreateUsersRolesForUpgrade()
    End Sub

    Public Sub GrantPermissionsToACStatsRole()
    End Sub

    Public Sub RevokePermissionsToACStatsRole()
    End Sub

    Public Sub RevertSecurityObjects()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If IsOpen Then Close()
    End Sub
End Class

''' <summary>A recordset opened on a query or a command, closed when the Using block ends.</summary>
Public Class KdoRecordsetRtc
    Implements IDisposable

    Private ReadOnly m_oRecordset As KdoRecordset

    Public Sub New(ByVal oDatabase As KdoDatabase, ByVal strSQL As String)
        m_oRecordset = oDatabase.OpenRecordset(strSQL)
    End Sub

    Public Sub New(ByVal oCommand As KdoCommand)
        m_oRecordset = oCommand.OpenRecordset()
    End Sub

    Public ReadOnly Property EOF As Boolean
        Get
            Return m_oRecordset.EOF
        End Get
    End Property

    Public Sub MoveNext()
        m_oRecordset.MoveNext()
    End Sub

    Public ReadOnly Property Value(ByVal varField As Object) As Object
        Get
            Return m_oRecordset.FieldValue(varField)
        End Get
    End Property

    Public ReadOnly Property FieldValueShort(ByVal varField As Object) As Short
        Get
            Return m_oRecordset.FieldValueShort(varField)
        End Get
    End Property

    Public ReadOnly Property FieldValueInteger(ByVal varField As Object) As Integer
        Get
            Return m_oRecordset.FieldValueLong(varField)
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        m_oRecordset.Close()
    End Sub
End Class

''' <summary>Where a database move goes: the architecture, server, database and login.</summary>
Public Class KdoMoveTransaction
    Public Property DbmsType As KfxDbmsType = KfxDbmsType.kfxDbmsXml
    Public Property Server As String = ""
    Public Property Database As String = ""
    Public Property LoginID As String = ""
    Public Property Password As String = ""
    Public Property CreateNew As Boolean
    Public Property SqlAuthentication As Boolean

    ''' <summary>Back to the suite's own standard database.</summary>
    Public Sub InitializeACSystem()
        DbmsType = KfxDbmsType.kfxDbmsXml
    End Sub

    Public Sub InitializeSqlServer(ByVal strServer As String, ByVal strDatabase As String, ByVal bSqlAuthentication As Boolean, ByVal strLoginID As String, ByVal strPassword As String)
        Initialize(KfxDbmsType.kfxDbmsSqlServer, strServer, strDatabase, strLoginID, strPassword, True)
        SqlAuthentication = bSqlAuthentication
    End Sub

    Public Sub InitializeExistingSqlServer(ByVal strServer As String, ByVal strDatabase As String, ByVal bSqlAuthentication As Boolean, ByVal strLoginID As String, ByVal strPassword As String)
        Initialize(KfxDbmsType.kfxDbmsSqlServer, strServer, strDatabase, strLoginID, strPassword, False)
        SqlAuthentication = bSqlAuthentication
    End Sub

    Public Sub InitializeOracle(ByVal strServiceName As String, ByVal strLoginID As String, ByVal strPassword As String)
        Initialize(KfxDbmsType.kfxDbmsOracle, strServiceName, "", strLoginID, strPassword, False)
    End Sub

    Public Sub InitializeIbmDb2(ByVal strServer As String, ByVal strDatabase As String, ByVal strLoginID As String, ByVal strPassword As String)
        Initialize(KfxDbmsType.kfxDbmsDB2, strServer, strDatabase, strLoginID, strPassword, False)
    End Sub

    Private Sub Initialize(ByVal eType As KfxDbmsType, ByVal strServer As String, ByVal strDatabase As String, ByVal strLoginID As String, ByVal strPassword As String, ByVal bCreateNew As Boolean)
        DbmsType = eType
        Server = strServer
        Database = strDatabase
        LoginID = strLoginID
        Password = strPassword
        CreateNew = bCreateNew
    End Sub
End Class

''' <summary>Moves the suite's data to the architecture a transaction names, reporting progress through events.</summary>
Public Class DatabaseMove
    Implements IDisposable

    Public Event Status(ByVal strMsg As String, ByRef bCancel As Boolean)
    Public Event Warning(ByVal strWarning As String)

    Public Property Cancel As Boolean
    Public Property HasEnterpriseLicense As Boolean

    Public Sub Move(ByVal oTransaction As KdoMoveTransaction)
        Dim bCancel As Boolean = Cancel
        RaiseEvent Status("Moving the database to " & oTransaction.DbmsType.ToString() & "...", bCancel)
        If bCancel Then Throw New COMException("The move was canceled.", 122)
        ' The SQL Server of the move is reached through SqlClient, which reports what fails; the
        ' stand-in keeps the suite's data only in the standard database on this machine.
        If oTransaction.DbmsType = KfxDbmsType.kfxDbmsSqlServer Then
            Using oConnection As New System.Data.SqlClient.SqlConnection("Pooling=false;server=" & oTransaction.Server & ";" &
                If(oTransaction.SqlAuthentication, "User ID=" & oTransaction.LoginID & If(oTransaction.Password <> "", ";password=" & oTransaction.Password, ""), "Integrated Security=SSPI") &
                If(oTransaction.CreateNew OrElse oTransaction.Database = "", "", ";Database=" & oTransaction.Database))
                Try
                    oConnection.Open()
                Catch ex As System.Data.SqlClient.SqlException
                    Throw New COMException(ex.Message, ex.ErrorCode)
                End Try
            End Using
            Throw KdoEngine.NotInStandIn("A move of the suite database to SQL Server")
        End If
        If oTransaction.DbmsType <> KfxDbmsType.kfxDbmsXml Then
            Throw New COMException("Unable to connect to the server " & oTransaction.Server & ".", &H80040FBA)
        End If
        ' Its data are already there: the configuration names the standard database again.
        Dim oConfig As New Galtarix.ObroVia.KfxConfig()
        oConfig.SetAcSystemInstance()
        RaiseEvent Status("The standard database is in place.", bCancel)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
