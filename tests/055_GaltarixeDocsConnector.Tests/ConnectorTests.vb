Imports System.Data.Odbc
Imports System.IO
Imports Galtarix.eDocs.Connector
Imports Galtarix.eDocs.ConnectorInterface
Imports Xunit

''' <summary>
''' The connector against a document server library on this machine (the PCDClient stand-in's store),
''' made from the server's schema and the example library's data.
''' </summary>
Public Class ConnectorTests
    Implements IDisposable

    Private ReadOnly m_strStore As String = Path.Combine(Path.GetTempPath(), "edocs055-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(m_strStore, "DEMO"))
        ' The library database is built through the SQLite3 ODBC driver at DEMO/DOCSADM.db. Each
        ' non-blank line runs as one statement, so every SQL statement must fit on a single line,
        ' and the schema file runs before the data file.
        Using conn As New OdbcConnection("Driver=SQLite3;Database=" & Path.Combine(m_strStore, "DEMO", "DOCSADM.db"))
            conn.Open()
            For Each strLine As String In File.ReadAllLines("Library.sql").Concat(File.ReadAllLines("DEMO.sql")).Where(Function(l) l.Trim().Length > 0)
                Using cmd As New OdbcCommand(strLine, conn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
        ' Set only after the database exists.
        Environment.SetEnvironmentVariable("PCDCLIENT_STORE", m_strStore)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' DestroyInstance runs before the store is deleted, so the next test's GetInstance does
        ' not get a connector left logged in by this one.
        Connector.DestroyInstance()
        Directory.Delete(m_strStore, True)
    End Sub

    Private Function LoggedIn(ByVal user As String, ByVal password As String) As Connector
        Dim oConnector As Connector = Connector.GetInstance()
        ' The test fails right here if the logon is refused.
        Assert.True(oConnector.Connect(user, password, "DEMO"))
        Return oConnector
    End Function

    <Fact>
    Public Sub LoginListsTheLibrariesAndRefusesABadPassword()
        Dim oConnector As Connector = Connector.GetInstance()
        Assert.Equal({"DEMO"}, oConnector.GetAllLibraries().Select(Function(l) l.Name))

        ' A bad password returns False, leaves the connector disconnected and keeps the error in
        ' CurrentException instead of throwing.
        Assert.False(oConnector.Connect("ALICE", "wrong", "DEMO"))
        Assert.False(oConnector.IsConnected)
        Assert.Contains("Invalid user name or password", oConnector.CurrentException.Message)

        ' The same account logs on here in lower case and elsewhere in upper case.
        Assert.True(oConnector.Connect("alice", "alice-pw", "DEMO"))
        Assert.False(String.IsNullOrEmpty(oConnector.CurrentUser.DST))
    End Sub

    <Fact>
    Public Sub ProfileFormsFieldsUsersAndGroupsComeFromTheLibrary()
        Dim oConnector As Connector = LoggedIn("ALICE", "alice-pw")

        Assert.Equal({"FOLDER_PROF", "INVOICE_PROF"}, oConnector.GetAllProfileForms(True).Select(Function(f) f.Name))
        Assert.Equal("INVOICE_PROF", oConnector.CurrentUser.PrimaryProfileName)

        Dim fields As List(Of IBackendFormDefinition) = oConnector.GetProfileFields("INVOICE_PROF")
        Assert.Equal({"DOCNAME", "AUTHOR_ID", "INVOICE_NO", "VENDOR", "TYPE_ID"}, fields.Select(Function(f) f.Column))
        ' Required is compared as the strings "True" and "False".
        Assert.Equal({"True", "False"}, fields.Take(2).Select(Function(f) f.Required))
        ' The name field's Format is its length followed by ";".
        Assert.Equal("60;", fields(0).Format)
        ' The document type field lists the library's document types and takes the form's default.
        Assert.Equal("10;FOLDER;INVOICE;", fields(4).Format)
        Assert.Equal("INVOICE", fields(4).DefaultValue)
        ' An unknown form name throws ConnectorException rather than returning an empty list.
        Assert.Throws(Of ConnectorException)(Function() oConnector.GetProfileFields("NO_SUCH_FORM"))

        Assert.Equal({"ALICE:Alice Archer:1", "BOB:Bob Baker:2"}, oConnector.GetAllUsers().Select(Function(u) u.Code & ":" & u.Name & ":" & u.ID))
        Assert.Equal({"DOCS_USERS:Document users:1", "AUDITORS:Auditors:2"}, oConnector.GetAllGroups().Select(Function(g) g.Code & ":" & g.Name & ":" & g.ID))
    End Sub

    <Fact>
    Public Sub AFormWithoutBlankLinesParsesAndOnlyItsReadOnlyFieldIsReadOnly()
        ' Sections follow each other on the next line, so each section's last line has no line break of its own.
        Using conn As New OdbcConnection("Driver=SQLite3;Database=" & Path.Combine(m_strStore, "DEMO", "DOCSADM.db"))
            conn.Open()
            Using cmd As New OdbcCommand("INSERT INTO FORMS (SYSTEM_ID, FORM_NAME, FORM_TITLE, FORM_TYPE, PRIMARY_FORM, REQUIRED, FORM_DEFINITION) VALUES (3, 'MEMO_PROF', 'Memo Profile', 'P', 'N', 'DOCNAME', ?)", conn)
                ' The definition is joined with CRLF and ends with an empty element, so the last
                ' line still gets a CRLF and no blank lines separate the sections.
                cmd.Parameters.AddWithValue("def", String.Join(vbCrLf, "[FORM]", "NAME=MEMO_PROF", "[CMSEDIT]", "NAME=DOCNAME", "PROMPT=&Name:", "MAXCHARS=60", "INFO=0,8044", "[CMSEDIT]", "NAME=SUBJECT", "PROMPT=&Subject:", "MAXCHARS=40", ""))
                cmd.ExecuteNonQuery()
            End Using
        End Using

        Dim fields As List(Of IBackendFormDefinition) = LoggedIn("ALICE", "alice-pw").GetProfileFields("MEMO_PROF")
        ' DOCNAME is the form's REQUIRED column, so it is required and read-only "Y". SUBJECT is
        ' neither. MAXCHARS 60 and 40 become Formats "60;" and "40;".
        Assert.Equal({"DOCNAME:Y:True:60;", "SUBJECT:N:False:40;"}, fields.Select(Function(f) f.Column & ":" & f.IsReadOnly & ":" & f.Required & ":" & f.Format))
    End Sub

    <Fact>
    Public Sub FoldersAreCreatedFoundNamedAndWalked()
        Dim oFolders As DMFolder = LoggedIn("BOB", "bob-pw").FolderInterface
        ' BOB's primary group may not create folders; ALICE's may create public ones too.
        Assert.Equal(1, oFolders.CanCreateFolder(False))
        ' The instance is destroyed so that GetInstance hands out a new connector for the second
        ' account.
        Connector.DestroyInstance()
        oFolders = LoggedIn("ALICE", "alice-pw").FolderInterface
        Assert.Equal(0, oFolders.CanCreateFolder(True))

        ' GetFolderById returns a sequence, and Single requires exactly one folder for id 1.
        Dim oParent As IBackendFolder = oFolders.GetFolderById(1).Single()
        Assert.Equal("Invoices", oParent.Name)
        Assert.True(oParent.IsPublic)
        Dim oNew As IBackendFolder = New BackendFolder With {.Name = "Acme", .ProfileName = "FOLDER_PROF", .RetentionDays = 30}
        oNew.Propeties.Add(New BackendProperty With {.Name = "REGION", .Value = "North", .Required = "False"})
        ' One trustee: the group with id 2, given access rights 1.
        oNew.Trustees = New List(Of IBackendSecurity) From {New BackendSecurity With {.UserOrGroup = New BackendGroup(2, "Auditors", "AUDITORS"), .Trustee = New BackendTrustee With {.AccessRights = 1}}}
        Dim nNew As Integer = oFolders.CreateFolder(oParent, oNew)

        ' The existing folder's DocNumber is the new id as a string. The same lookup with True
        ' finds nothing.
        Assert.Equal(CStr(nNew), oFolders.GetExistingFolder(1, "Acme", False, "FOLDER_PROF").DocNumber)
        Assert.Null(oFolders.GetExistingFolder(1, "Acme", True, "FOLDER_PROF"))
        Assert.Equal({"Acme"}, oFolders.GetSubFolders(1).Select(Function(f) f.Name))
        Assert.Equal(1, oFolders.GetParentFolderID(nNew))
        Assert.Equal("\Invoices\Acme", oFolders.BuildPath(nNew))

        ' The exception folder names count up: EXCEPTION_1 is offered first, and once it exists
        ' under the parent with DocNumber "0", EXCEPTION_2 comes next.
        Assert.Equal("EXCEPTION_1", oFolders.GetNextExceptionFolderName())
        oFolders.CreateFolder(New BackendFolder With {.DocNumber = "0"}, New BackendFolder With {.Name = "EXCEPTION_1", .ProfileName = "FOLDER_PROF"})
        Assert.Equal("EXCEPTION_2", oFolders.GetNextExceptionFolderName())

        ' After a successful removal, the id yields an empty sequence rather than an exception.
        Assert.True(oFolders.RemoveFolder(nNew))
        Assert.Empty(oFolders.GetFolderById(nNew))
    End Sub
End Class
