Imports System.Diagnostics
Imports System.IO
Imports Xunit

''' <summary>The command-line tasks that DBUtil's OnStartup runs, on a standard database in a folder of its own.</summary>
Public Class CommandLineTests
    Implements IDisposable

    Private ReadOnly m_strRoot As String = Path.Combine(Path.GetTempPath(), "dbutil-" & Guid.NewGuid().ToString("N"))

    Private ReadOnly Property ServerPath As String
        Get
            Return Path.Combine(m_strRoot, "Server")
        End Get
    End Property

    Public Sub New()
        ' What the installer leaves: the server folders, a configuration with the standard database installed,
        ' and the registry values, in a registry and home folder of this test's own.
        Directory.CreateDirectory(Path.Combine(ServerPath, "Config"))
        Directory.CreateDirectory(Path.Combine(ServerPath, "PubTypes"))
        Directory.CreateDirectory(Path.Combine(ServerPath, "Logs"))
        ' The code spells the folder both ways (052 BatchDb, 003 BatchDB): one folder and a link, as the README sets it up.
        Directory.CreateDirectory(Path.Combine(ServerPath, "BatchDb", "Catalog"))
        Process.Start("ln", "-s BatchDb """ & Path.Combine(ServerPath, "BatchDB") & """").WaitForExit()
        Directory.CreateDirectory(Path.Combine(m_strRoot, "Local", "PubTypes"))
        Directory.CreateDirectory(Path.Combine(m_strRoot, "home"))
        File.WriteAllText(Path.Combine(ServerPath, "Config", "ACConfig.xml"),
            "<ACConfig><Database><IsDatabaseInstalled>1</IsDatabaseInstalled></Database></ACConfig>")
        Dim strKey As String = Path.Combine(m_strRoot, "registry", "LocalMachine", "software", "galtarix image products", "ascent capture", "3.0")
        Directory.CreateDirectory(strKey)
        File.WriteAllText(Path.Combine(strKey, "values.xml"),
            "<values><value name=""ServerPath"" type=""string"">" & ServerPath & "</value>" &
            "<value name=""LocalPath"" type=""string"">" & Path.Combine(m_strRoot, "Local") & "</value></values>")
    End Sub

    ''' <summary>Runs DBUtil with the arguments and returns what it wrote to its -logfile, then what it logged (the trace, on its output).</summary>
    Private Function RunDBUtil(ByVal strArguments As String) As String
        Dim strFolder As String = AppDomain.CurrentDomain.BaseDirectory
        While Not File.Exists(Path.Combine(strFolder, "bin", "DBUtil.exe"))
            strFolder = Path.GetDirectoryName(strFolder.TrimEnd(Path.DirectorySeparatorChar))
        End While
        Dim strLog As String = Path.Combine(m_strRoot, "status.ini")
        Dim oStart As New ProcessStartInfo("mono", """" & Path.Combine(strFolder, "bin", "DBUtil.exe") & """ " & strArguments & " -logfile:" & strLog)
        oStart.UseShellExecute = False
        oStart.EnvironmentVariables("HOME") = Path.Combine(m_strRoot, "home")
        oStart.EnvironmentVariables("MONO_REGISTRY_PATH") = Path.Combine(m_strRoot, "registry")
        oStart.EnvironmentVariables("MONO_IOMAP") = "all"
        oStart.EnvironmentVariables("MONO_TRACE_LISTENER") = "Console.Out"
        Dim strOutput As String = ""
        oStart.RedirectStandardOutput = True
        oStart.RedirectStandardError = True
        ' Now and then Mono's WinForms cannot open the virtual display at start; such a run is repeated.
        For nTry As Integer = 1 To 3
            Using oProcess As Process = Process.Start(oStart)
                Dim oError = oProcess.StandardError.ReadToEndAsync()
                strOutput = oProcess.StandardOutput.ReadToEnd()
                Assert.True(oProcess.WaitForExit(120000), "DBUtil " & strArguments & " did not end")
                If Not (strOutput & oError.Result).Contains("Could not open display") Then Exit For
            End Using
        Next
        Return If(File.Exists(strLog), File.ReadAllText(strLog), "") & strOutput
    End Function

    <Fact>
    Public Sub TryExclusiveOpensTheDatabaseAlone()
        Assert.Contains("Status=0", RunDBUtil("-tryexclusive"))
    End Sub

    <Fact>
    Public Sub DumpSchemaListsTheBatchCatalogTables()
        RunDBUtil("-DumpSchema")
        Dim strDump As String = File.ReadAllText(Path.Combine(ServerPath, "BatchDB", "Catalog", "bcinfo.txt"))
        Assert.Contains("BatchCatalog", strDump)
    End Sub

    <Fact>
    Public Sub PatchRegeneratesTheSchemaFiles()
        RunDBUtil("-patch")
        Assert.Contains("<!ELEMENT", File.ReadAllText(Path.Combine(ServerPath, "AcBatch.dtd")))
        Assert.True(File.Exists(Path.Combine(ServerPath, "PubTypes", "Admin.dtd")))
    End Sub

    ''' <summary>The service pack that the DatabaseVars row of the standard database names, read or written as the file's data.</summary>
    Private Property ServicePack As Integer
        Get
            Using oData As New DataSet()
                oData.ReadXml(Path.Combine(ServerPath, "Database", "ACSystem.xml"), XmlReadMode.ReadSchema)
                Return CInt(oData.Tables("DatabaseVars").Select("PublishedBatchDefID = 0")(0)("ServicePackNum"))
            End Using
        End Get
        Set(ByVal value As Integer)
            Dim strFile As String = Path.Combine(ServerPath, "Database", "ACSystem.xml")
            Using oData As New DataSet()
                oData.ReadXml(strFile, XmlReadMode.ReadSchema)
                oData.Tables("DatabaseVars").Select("PublishedBatchDefID = 0")(0)("ServicePackNum") = value
                oData.WriteXml(strFile, XmlWriteMode.WriteSchema)
            End Using
        End Set
    End Property

    <Fact>
    Public Sub PatchBringsADatabaseOfTheEarlierServicePackToTheCurrentOne()
        RunDBUtil("-install -standard")
        ServicePack = 0
        Assert.Contains("The database has been patched.", RunDBUtil("-patch"))
        Assert.Equal(1, ServicePack)
        Assert.Empty(Directory.GetFiles(Path.Combine(ServerPath, "Logs"), "ERR_*"))
    End Sub

    <Fact>
    Public Sub UnpatchAllTakesTheDatabaseBackToTheFirstServicePack()
        RunDBUtil("-install -standard")
        RunDBUtil("-patch")
        Assert.Contains("The database has been unpatched.", RunDBUtil("-unpatchAll"))
        Assert.Equal(0, ServicePack)
        Assert.Empty(Directory.GetFiles(Path.Combine(ServerPath, "Logs"), "ERR_*"))
    End Sub

    <Fact>
    Public Sub InstallStandardCreatesTheDatabaseAndExportsTheCatalog()
        Assert.Contains("Status=0", RunDBUtil("-install -standard"))
        Assert.Matches("<Processes [^>]*Name=""Scan""", File.ReadAllText(Path.Combine(ServerPath, "BatchDb", "Catalog", "BatchCat.xml")))
    End Sub

    <Fact>
    Public Sub SecurityBoostAccountIsKeptForTheNextStart()
        Assert.Contains("Status=0", RunDBUtil("-sb -SecurityBoostUserName:scan -SecurityBoostDomain:CORP -SecurityBoostPassword:pw1"))
        ' Kept in the machine's registry, where the next start of any program reads it back.
        Dim strValues As String = File.ReadAllText(Path.Combine(m_strRoot, "registry", "LocalMachine", "software", "galtarix image products", "ascent capture", "3.0", "security boost", "values.xml"))
        Assert.Contains("CORP\scan", strValues)
        Assert.DoesNotContain("pw1", strValues)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(m_strRoot, True)
    End Sub
End Class
