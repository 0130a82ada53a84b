' Stand-in for the eDocs document server behind PCDClient: each library is a folder under the store (setting PCDCLIENT_STORE) holding DOCSADM.db (SQLite, through ODBC) and the content files.
Imports System.Data
Imports System.Data.Odbc
Imports System.IO

Namespace Global.Hummingbird.DM.Server.Interop.PCDClient

    Friend NotInheritable Class Server

        Public Const E_FAIL As Integer = -2147467259
        Public Const PCD_E_CANTGETLOGININFO As Integer = -2147220997
        Public Const PCD_E_LOGIN_FAILED As Integer = -2147220990
        Public Const PCD_E_NOT_LOGGED_IN As Integer = -2147220983
        Public Const PCD_E_NO_LIBRARY As Integer = -2147221064
        Public Const PCD_E_FORM_NOT_FOUND As Integer = -2147221068
        Public Const PCD_E_PROFILE_NOT_FOUND As Integer = -2147221019
        Public Const PCD_E_MISSING_PROPERTIES As Integer = -2147221061
        Public Const PCD_E_PRIMARY_KEY_NOT_UNIQUE As Integer = -2147220705
        Public Const PCD_E_NO_SUCH_OBJECT As Integer = -2147221032
        Public Const PCD_E_LOCKED As Integer = -2147221100
        Public Const PCD_E_TRUSTEE_NOT_FOUND As Integer = -2147221033

        ''' <summary>The folder that holds one subfolder per library.</summary>
        Public Shared Function StoreFolder() As String
            Dim folder As String = Environment.GetEnvironmentVariable("PCDCLIENT_STORE")
            If String.IsNullOrEmpty(folder) Then folder = Path.Combine(Path.GetTempPath(), "galtarix", "eDocs")
            Return folder
        End Function

        ''' <summary>Libraries are the store's subfolders that hold a DOCSADM.db.</summary>
        Public Shared Function Libraries() As List(Of String)
            Dim names As New List(Of String)
            If Directory.Exists(StoreFolder()) Then
                For Each dir As String In Directory.GetDirectories(StoreFolder())
                    If File.Exists(Path.Combine(dir, "DOCSADM.db")) Then names.Add(Path.GetFileName(dir))
                Next
                names.Sort(StringComparer.OrdinalIgnoreCase)
            End If
            Return names
        End Function

        Public Shared Function LibraryFolder(ByVal library As String) As String
            Return Path.Combine(StoreFolder(), library)
        End Function

        Public Shared Function ContentFile(ByVal library As String, ByVal docNumber As Integer, ByVal versionId As Integer) As String
            Dim dir As String = Path.Combine(LibraryFolder(library), "content")
            Directory.CreateDirectory(dir)
            Return Path.Combine(dir, docNumber & "_" & versionId)
        End Function

        ''' <summary>
        ''' Opens a library: its tables are schema DOCSADM; with catalog, schema dbo holds the SQL
        ''' Server catalog views (sysobjects, sysusers) over it.
        ''' </summary>
        Public Shared Function Open(ByVal library As String, Optional ByVal catalog As Boolean = False) As OdbcConnection
            If String.IsNullOrEmpty(library) OrElse Not Libraries().Contains(library, StringComparer.OrdinalIgnoreCase) Then
                Throw New PCDException(PCD_E_NO_LIBRARY, "Library '" & library & "' not found.")
            End If
            Dim conn As New OdbcConnection("Driver=SQLite3;Database=:memory:")
            conn.Open()
            Exec(conn, "ATTACH ? AS DOCSADM", Path.Combine(LibraryFolder(library), "DOCSADM.db"))
            Using reader As New StreamReader(GetType(Server).Assembly.GetManifestResourceStream("Library.sql"))
                Dim line As String = reader.ReadLine()
                While line IsNot Nothing
                    If line.Trim().Length > 0 Then Exec(conn, line.Replace("CREATE TABLE IF NOT EXISTS ", "CREATE TABLE IF NOT EXISTS DOCSADM."))
                    line = reader.ReadLine()
                End While
            End Using
            If catalog Then
                Exec(conn, "ATTACH ':memory:' AS dbo")
                Exec(conn, "CREATE TABLE dbo.sysusers (uid INTEGER, name TEXT)")
                Exec(conn, "INSERT INTO dbo.sysusers VALUES (1, 'DOCSADM')")
                Exec(conn, "CREATE TABLE dbo.sysobjects AS SELECT name, 1 AS uid FROM DOCSADM.sqlite_master WHERE type IN ('table', 'view')")
            End If
            Return conn
        End Function

        Private Shared Function Command(ByVal conn As OdbcConnection, ByVal sql As String, ByVal values As Object()) As OdbcCommand
            Dim cmd As OdbcCommand = conn.CreateCommand()
            cmd.CommandText = sql
            For Each value As Object In values
                cmd.Parameters.AddWithValue("p" & cmd.Parameters.Count, If(value, DBNull.Value))
            Next
            Return cmd
        End Function

        Public Shared Function Exec(ByVal conn As OdbcConnection, ByVal sql As String, ParamArray values As Object()) As Integer
            Using cmd As OdbcCommand = Command(conn, sql, values)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Shared Function Query(ByVal conn As OdbcConnection, ByVal sql As String, ParamArray values As Object()) As DataTable
            Dim table As New DataTable()
            Using cmd As OdbcCommand = Command(conn, sql, values), reader As OdbcDataReader = cmd.ExecuteReader()
                table.Load(reader)
            End Using
            Return table
        End Function

        Public Shared Function Scalar(ByVal conn As OdbcConnection, ByVal sql As String, ParamArray values As Object()) As Object
            Using cmd As OdbcCommand = Command(conn, sql, values)
                Dim value As Object = cmd.ExecuteScalar()
                Return If(value Is DBNull.Value, Nothing, value)
            End Using
        End Function

        Public Shared Function LastId(ByVal conn As OdbcConnection) As Integer
            Return CInt(Scalar(conn, "SELECT last_insert_rowid()"))
        End Function

        ''' <summary>The PEOPLE.SYSTEM_ID of the session's user; fails when the DST is not a session of the library.</summary>
        Public Shared Function SessionUser(ByVal conn As OdbcConnection, ByVal dst As String) As Integer
            Dim id As Object = Scalar(conn, "SELECT PEOPLE_SYSTEM_ID FROM DOCSADM.SESSIONS WHERE DST = ?", dst)
            If id Is Nothing Then Throw New PCDException(PCD_E_NOT_LOGGED_IN, "Not logged in to the library.")
            Return CInt(id)
        End Function

        ''' <summary>The profile rows as property name/value sets, with the names the forms use.</summary>
        Public Shared Function Profiles(ByVal conn As OdbcConnection) As List(Of Dictionary(Of String, Object))
            Dim rows As New List(Of Dictionary(Of String, Object))
            Dim byNumber As New Dictionary(Of Integer, Dictionary(Of String, Object))
            For Each row As DataRow In Query(conn, "SELECT p.DOCNUMBER AS DOCNUM, p.DOCNAME, a.APPLICATION AS APP_ID, t.TYPE_ID, f.FORM_NAME AS FORM, p.AUTHOR AS AUTHOR_ID, p.TYPIST AS TYPIST_ID, p.RETENTION, p.ITEM_TYPE, p.STATUS FROM DOCSADM.PROFILE p LEFT JOIN DOCSADM.APPS a ON a.SYSTEM_ID = p.APPLICATION LEFT JOIN DOCSADM.DOCUMENTTYPES t ON t.SYSTEM_ID = p.DOCUMENTTYPE LEFT JOIN DOCSADM.FORMS f ON f.SYSTEM_ID = p.FORM").Rows
                Dim values As Dictionary(Of String, Object) = ToDictionary(row)
                values("DOCNUMBER") = values("DOCNUM")
                rows.Add(values)
                byNumber(CInt(values("DOCNUM"))) = values
            Next
            For Each row As DataRow In Query(conn, "SELECT DOCNUMBER, NAME, VALUE FROM DOCSADM.PROFILE_DATA").Rows
                Dim values As Dictionary(Of String, Object) = Nothing
                If byNumber.TryGetValue(CInt(row("DOCNUMBER")), values) Then values(CStr(row("NAME"))) = row("VALUE")
            Next
            Return rows
        End Function

        Public Shared Function ToDictionary(ByVal row As DataRow) As Dictionary(Of String, Object)
            Dim values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            For Each column As DataColumn In row.Table.Columns
                values(column.ColumnName) = If(row(column) Is DBNull.Value, Nothing, row(column))
            Next
            Return values
        End Function

        ''' <summary>Rows whose values equal every criterion (compared as text, case-insensitively).</summary>
        Public Shared Function Filter(ByVal rows As IEnumerable(Of Dictionary(Of String, Object)), ByVal criteria As List(Of KeyValuePair(Of String, String))) As List(Of Dictionary(Of String, Object))
            Return rows.Where(Function(r) criteria.All(Function(c) r.ContainsKey(c.Key) AndAlso String.Equals(CStr(r(c.Key)), c.Value, StringComparison.OrdinalIgnoreCase))).ToList()
        End Function
    End Class

    ''' <summary>A server error, reported to the caller through ErrNumber and ErrDescription.</summary>
    Friend Class PCDException
        Inherits Exception
        Public ReadOnly Number As Integer
        Public Sub New(ByVal number As Integer, ByVal message As String)
            MyBase.New(message)
            Me.Number = number
        End Sub
    End Class

    Public Interface IPCDError
        ReadOnly Property ErrDescription As String
        ReadOnly Property ErrNumber As Integer
    End Interface

    ''' <summary>Every client object reports the outcome of its last call through ErrNumber/ErrDescription.</summary>
    Public MustInherit Class PCDError
        Implements IPCDError

        Private m_nErrNumber As Integer
        Private m_strErrDescription As String = String.Empty

        Public ReadOnly Property ErrNumber As Integer Implements IPCDError.ErrNumber
            Get
                Return m_nErrNumber
            End Get
        End Property

        Public ReadOnly Property ErrDescription As String Implements IPCDError.ErrDescription
            Get
                Return m_strErrDescription
            End Get
        End Property

        Protected Sub SetError(ByVal number As Integer, ByVal description As String)
            m_nErrNumber = number
            m_strErrDescription = description
        End Sub

        ''' <summary>Runs one call: clears the error, and turns a failure into ErrNumber/ErrDescription.</summary>
        Protected Function Run(ByVal action As Action) As Integer
            SetError(0, String.Empty)
            Try
                action()
            Catch ex As PCDException
                SetError(ex.Number, ex.Message)
            Catch ex As Exception
                SetError(Server.E_FAIL, ex.Message)
            End Try
            Return m_nErrNumber
        End Function
    End Class

    Public Class PCDApiConstants
        Public Enum enumPCDUserNameSearchType
            PCDTRUSTEE_GROUP = 1
            PCDTRUSTEE_USER = 2
        End Enum
    End Class

End Namespace
