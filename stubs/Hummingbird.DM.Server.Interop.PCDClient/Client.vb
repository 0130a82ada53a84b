' Stand-in for PCDClient's login, search, lookup, SQL and property-list objects, answered from the library database on this machine.
Imports System.Data
Imports System.Data.Odbc
Imports System.Text.RegularExpressions

Namespace Global.Hummingbird.DM.Server.Interop.PCDClient

    Public Class PCDGetLoginLibs
        Inherits PCDError
        Private m_oNames As New List(Of String)

        Public Function Execute() As Integer
            Return Run(Sub()
                           m_oNames = Server.Libraries()
                           If m_oNames.Count = 0 Then Throw New PCDException(Server.PCD_E_CANTGETLOGININFO, "No login libraries found in " & Server.StoreFolder())
                       End Sub)
        End Function

        Public Function GetSize() As Integer
            Return m_oNames.Count
        End Function

        Public Function GetAt(ByVal index As Integer) As String
            Return m_oNames(index)
        End Function
    End Class

    Public Class PCDLogin
        Inherits PCDError
        Private m_strLibrary, m_strUser, m_strPassword, m_strDST As String

        ''' <summary>
        ''' In this stub, loginType is ignored and every login is checked as a library user name and
        ''' password against DOCSADM.PEOPLE, while the DM client also handles its other login types.
        ''' </summary>
        Public Function AddLogin(ByVal loginType As Integer, ByVal library As String, ByVal userName As String, ByVal password As String) As Integer
            m_strLibrary = library : m_strUser = userName : m_strPassword = password
            Return 0
        End Function

        ''' <summary>Checks the user and password against the library's PEOPLE and opens a session (its DST).</summary>
        Public Function Execute() As Integer
            Return Run(Sub()
                           Using conn As OdbcConnection = Server.Open(m_strLibrary)
                               Dim id As Object = Server.Scalar(conn, "SELECT SYSTEM_ID FROM DOCSADM.PEOPLE WHERE UPPER(USER_ID) = UPPER(?) AND USER_PASSWORD = ? AND COALESCE(ALLOW_LOGIN, 'Y') <> 'N'", m_strUser, m_strPassword)
                               If id Is Nothing Then Throw New PCDException(Server.PCD_E_LOGIN_FAILED, "Invalid user name or password for library " & m_strLibrary & ".")
                               m_strDST = Guid.NewGuid().ToString("N")
                               Server.Exec(conn, "INSERT INTO DOCSADM.SESSIONS (DST, PEOPLE_SYSTEM_ID, LOGIN_TIME) VALUES (?, ?, ?)", m_strDST, id, DateTime.Now.ToString("s"))
                           End Using
                       End Sub)
        End Function

        Public Function GetDST() As String
            Return m_strDST
        End Function
    End Class

    ''' <summary>A search over profiles (any profile or search form) or over the versions, applications and document types lists.</summary>
    Public Class PCDSearch
        Inherits PCDError
        Protected m_strDST, m_strLibrary, m_strSearchObject As String
        Protected ReadOnly m_oCriteria As New List(Of KeyValuePair(Of String, String))
        Protected ReadOnly m_oReturn As New List(Of String)
        Protected ReadOnly m_oOrder As New List(Of KeyValuePair(Of String, Integer))
        Protected m_oRows As New List(Of Dictionary(Of String, Object))
        Protected m_nRow As Integer

        Public Function SetDST(ByVal dst As String) As Integer
            m_strDST = dst
            Return 0
        End Function

        Public Function AddSearchLib(ByVal library As String) As Integer
            m_strLibrary = library
            Return 0
        End Function

        Public Function SetSearchObject(ByVal name As String) As Integer
            m_strSearchObject = name
            Return 0
        End Function

        Public Function AddSearchCriteria(ByVal name As String, ByVal value As String) As Integer
            m_oCriteria.Add(New KeyValuePair(Of String, String)(name, value))
            Return 0
        End Function

        Public Function AddReturnProperty(ByVal name As String) As Integer
            m_oReturn.Add(name)
            Return 0
        End Function

        ''' <summary>Direction 1 sorts ascending, 0 descending.</summary>
        Public Function AddOrderByProperty(ByVal name As String, ByVal direction As Integer) As Integer
            m_oOrder.Add(New KeyValuePair(Of String, Integer)(name, direction))
            Return 0
        End Function

        Public Function Execute() As Integer
            Return Run(Sub()
                           Using conn As OdbcConnection = Server.Open(m_strLibrary)
                               Server.SessionUser(conn, m_strDST)
                               m_oRows = Sort(Server.Filter(Source(conn), m_oCriteria))
                               m_nRow = 0
                           End Using
                       End Sub)
        End Function

        Protected Overridable Function Source(ByVal conn As OdbcConnection) As IEnumerable(Of Dictionary(Of String, Object))
            Dim table As DataTable
            Select Case m_strSearchObject.ToLowerInvariant()
                Case "cyd_cmnversions"
                    table = Server.Query(conn, "SELECT DOCNUMBER, VERSION, VERSION_ID, VERSION_LABEL, COMMENTS, AUTHOR, PUBLISHED FROM DOCSADM.VERSIONS")
                Case "cyd_cmnapps"
                    table = Server.Query(conn, "SELECT SYSTEM_ID, APPLICATION FROM DOCSADM.APPS")
                Case "v_typesdoc"
                    table = Server.Query(conn, "SELECT SYSTEM_ID, TYPE_ID FROM DOCSADM.DOCUMENTTYPES")
                Case Else
                    Return Server.Profiles(conn)
            End Select
            Return table.Rows.Cast(Of DataRow)().Select(Function(r) Server.ToDictionary(r))
        End Function

        Private Function Sort(ByVal rows As List(Of Dictionary(Of String, Object))) As List(Of Dictionary(Of String, Object))
            Dim sorted As IEnumerable(Of Dictionary(Of String, Object)) = rows
            For Each order In Enumerable.Reverse(m_oOrder)
                Dim key As String = order.Key
                Dim keyOf As Func(Of Dictionary(Of String, Object), Object) = Function(r) If(r.ContainsKey(key), r(key), Nothing)
                sorted = If(order.Value = 0, sorted.OrderByDescending(keyOf), sorted.OrderBy(keyOf))
            Next
            Return sorted.ToList()
        End Function

        Public Function GetRowsFound() As Integer
            Return m_oRows.Count
        End Function

        ''' <summary>Row n (from 1) becomes the current row; 0 goes before the first.</summary>
        Public Function SetRow(ByVal row As Integer) As Integer
            m_nRow = row
            Return 0
        End Function

        Public Function NextRow() As Boolean
            m_nRow += 1
            Return m_nRow <= m_oRows.Count
        End Function

        Public Function GetPropertyValue(ByVal name As String) As Object
            If m_nRow < 1 OrElse m_nRow > m_oRows.Count Then Return Nothing
            Dim value As Object = Nothing
            m_oRows(m_nRow - 1).TryGetValue(name, value)
            Return value
        End Function

        Public Function ReleaseResults() As Integer
            m_oRows = New List(Of Dictionary(Of String, Object))
            Return 0
        End Function
    End Class

    ''' <summary>A lookup list (forms, keywords, people, enabled groups); each row also gives its values as meta rows (PROPNAME, DATA), the key last as %PRIMARY_KEY.</summary>
    Public Class PCDLookup
        Inherits PCDSearch
        Private m_strLookupId, m_strTarget As String
        Private m_oColumns As New List(Of String)
        Private m_nMetaRow As Integer

        Public Function SetLookupId(ByVal lookupId As String) As Integer
            m_strLookupId = lookupId
            Return 0
        End Function

        Public Function SetTargetProperty(ByVal name As String) As Integer
            m_strTarget = name
            Return 0
        End Function

        Public Function AddUserFilterCriteria(ByVal name As String, ByVal value As String) As Integer
            Return AddSearchCriteria(name, value)
        End Function

        Protected Overrides Function Source(ByVal conn As OdbcConnection) As IEnumerable(Of Dictionary(Of String, Object))
            Dim sql As String
            Select Case m_strLookupId.ToUpperInvariant()
                Case "FORMS" : sql = "SELECT SYSTEM_ID, FORM_NAME, FORM_DEFINITION, FORM_TITLE FROM DOCSADM.FORMS"
                Case "KEYWORD" : sql = "SELECT SYSTEM_ID, KEYWORD_ID, DESCRIPTION FROM DOCSADM.KEYWORD"
                Case "PEOPLE" : sql = "SELECT SYSTEM_ID, USER_ID, FULL_NAME FROM DOCSADM.PEOPLE"
                Case "_GROUPS_ENABLED" : sql = "SELECT SYSTEM_ID, GROUP_ID, GROUP_NAME FROM DOCSADM.GROUPS WHERE COALESCE(DISABLED, 'N') <> 'Y'"
                Case Else : Throw New PCDException(Server.PCD_E_FORM_NOT_FOUND, "Lookup '" & m_strLookupId & "' not found.")
            End Select
            Dim table As DataTable = Server.Query(conn, sql)
            m_oColumns = table.Columns.Cast(Of DataColumn)().Select(Function(c) c.ColumnName).ToList()
            Dim rows = table.Rows.Cast(Of DataRow)().Select(Function(r) Server.ToDictionary(r)).ToList()
            If m_strLookupId.ToUpperInvariant() = "FORMS" AndAlso Server.Filter(rows, m_oCriteria).Count = 0 Then
                Throw New PCDException(Server.PCD_E_FORM_NOT_FOUND, "Form not found.")
            End If
            Return rows
        End Function

        ''' <summary>The current row's value in column index (from 0, in the lookup's column order).</summary>
        Public Function GetPropertyValueByIndex(ByVal index As Integer) As Object
            If index < 0 OrElse index >= m_oColumns.Count Then Return Nothing
            Return GetPropertyValue(m_oColumns(index))
        End Function

        Public Function SetMetaRow(ByVal row As Integer) As Integer
            m_nMetaRow = row
            Return 0
        End Function

        Public Function NextMetaRow() As Boolean
            m_nMetaRow += 1
            Return m_nMetaRow <= m_oColumns.Count
        End Function

        Public Function GetMetaPropertyValue(ByVal name As String) As Object
            If m_nMetaRow < 1 OrElse m_nMetaRow > m_oColumns.Count Then Return Nothing
            ' Meta rows: the columns after the key, then the key as %PRIMARY_KEY.
            Dim column As String = If(m_nMetaRow = m_oColumns.Count, m_oColumns(0), m_oColumns(m_nMetaRow))
            Select Case name.ToUpperInvariant()
                Case "PROPNAME" : Return If(m_nMetaRow = m_oColumns.Count, "%PRIMARY_KEY", column)
                Case "DATA" : Return GetPropertyValue(column)
                Case Else : Return Nothing
            End Select
        End Function
    End Class

    ''' <summary>SQL sent straight to the library database (SQL Server's TOP n is run as LIMIT n).</summary>
    Public Class PCDSQL
        Inherits PCDError
        Private m_strDST, m_strLibrary As String
        Private m_oTable As New DataTable()
        Private m_nRow As Integer

        Public Function SetDST(ByVal dst As String) As Integer
            m_strDST = dst
            Return 0
        End Function

        Public Function SetLibrary(ByVal library As String) As Integer
            m_strLibrary = library
            Return 0
        End Function

        Public Function Execute(ByVal sql As String) As Integer
            Return Run(Sub()
                           Using conn As OdbcConnection = Server.Open(m_strLibrary, True)
                               Server.SessionUser(conn, m_strDST)
                               Dim top As Match = Regex.Match(sql, "^\s*SELECT\s+TOP\s+(\d+)\s+", RegexOptions.IgnoreCase)
                               If top.Success Then sql = "SELECT " & sql.Substring(top.Length) & " LIMIT " & top.Groups(1).Value
                               m_oTable = Server.Query(conn, sql)
                               m_nRow = 0
                           End Using
                       End Sub)
        End Function

        Public Function GetRowCount() As Integer
            Return m_oTable.Rows.Count
        End Function

        ''' <summary>Returns 1 when row n (from 1) exists and is now current, else 0.</summary>
        Public Function SetRow(ByVal row As Integer) As Integer
            If row < 1 OrElse row > m_oTable.Rows.Count Then Return 0
            m_nRow = row
            Return 1
        End Function

        Public Function GetColumnValue(ByVal column As Integer) As Object
            Dim value As Object = m_oTable.Rows(m_nRow - 1)(column - 1)
            Return If(value Is DBNull.Value, Nothing, value)
        End Function

        Public Function ReleaseResults() As Integer
            m_oTable = New DataTable()
            Return 0
        End Function
    End Class

    ''' <summary>A list of named values walked with BeginIter/NextProperty; ErrNumber turns non-zero past the end.</summary>
    Public Class PCDPropertyList
        Inherits PCDError
        Private ReadOnly m_oItems As New List(Of KeyValuePair(Of String, Object))
        Private m_nIndex As Integer

        Friend Sub Add(ByVal name As String, ByVal value As Object)
            m_oItems.Add(New KeyValuePair(Of String, Object)(name, value))
        End Sub

        Public Function BeginIter() As Integer
            m_nIndex = 0
            Return CheckIndex()
        End Function

        Public Function NextProperty() As Integer
            m_nIndex += 1
            Return CheckIndex()
        End Function

        Private Function CheckIndex() As Integer
            Return Run(Sub()
                           If m_nIndex >= m_oItems.Count Then Throw New PCDException(Server.E_FAIL, "End of list.")
                       End Sub)
        End Function

        Public Function GetCurrentPropertyName() As String
            Return If(m_nIndex < m_oItems.Count, m_oItems(m_nIndex).Key, Nothing)
        End Function

        Public Function GetCurrentPropertyValue() As Object
            Return If(m_nIndex < m_oItems.Count, m_oItems(m_nIndex).Value, Nothing)
        End Function
    End Class

    ''' <summary>Rows of an object collection; the ContentsCollection's where-used directive lists the folders holding an item.</summary>
    Public Class PCDPropertyLists
        Inherits PCDError
        Private m_strDST, m_strObjectType As String
        Private ReadOnly m_oProperties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Private m_oRows As New List(Of Dictionary(Of String, Object))
        Private m_nRow As Integer

        Public Function SetDST(ByVal dst As String) As Integer
            m_strDST = dst
            Return 0
        End Function

        Public Function SetObjectType(ByVal objectType As String) As Integer
            m_strObjectType = objectType
            Return 0
        End Function

        Public Function SetProperty(ByVal name As String, ByVal value As Object) As Integer
            m_oProperties(name) = value
            Return 0
        End Function

        ''' <summary>
        ''' In this stub, the chunk size is ignored and Execute loads every row at once, while the
        ''' DM client uses it to fetch result rows in chunks of that size.
        ''' </summary>
        Public Function SetChunkFactor(ByVal rows As Integer) As Integer
            Return 0
        End Function

        Public Function Execute() As Integer
            Return Run(Sub()
                           ' This stub serves only the ContentsCollection with the
                           ' %CONTENTS_WHERE_USED directive; any other object type or directive
                           ' fails with PCD_E_NO_SUCH_OBJECT, while the DM client also serves its
                           ' other collections.
                           If Not String.Equals(m_strObjectType, "ContentsCollection", StringComparison.OrdinalIgnoreCase) OrElse CStr(m_oProperties("%CONTENTS_DIRECTIVE")) <> "%CONTENTS_WHERE_USED" Then
                               Throw New PCDException(Server.PCD_E_NO_SUCH_OBJECT, "Unsupported collection.")
                           End If
                           Using conn As OdbcConnection = Server.Open(CStr(m_oProperties("%TARGET_LIBRARY")))
                               Server.SessionUser(conn, m_strDST)
                               m_oRows = Server.Query(conn, "SELECT CAST(PARENT AS TEXT) AS PARENT, PARENT_VERSION, DISPLAYNAME FROM DOCSADM.FOLDER_ITEM WHERE DOCNUMBER = ?", CInt(m_oProperties("DOCNUMBER"))).Rows.Cast(Of DataRow)().Select(Function(r) Server.ToDictionary(r)).ToList()
                               m_nRow = 0
                           End Using
                       End Sub)
        End Function

        Public Function NextRow() As Boolean
            m_nRow += 1
            Return m_nRow <= m_oRows.Count
        End Function

        Public Function GetPropertyValue(ByVal name As String) As Object
            If m_nRow < 1 OrElse m_nRow > m_oRows.Count Then Return Nothing
            Dim value As Object = Nothing
            m_oRows(m_nRow - 1).TryGetValue(name, value)
            Return value
        End Function
    End Class

End Namespace
