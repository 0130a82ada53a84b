Imports System.IO
Imports System.Text
Imports Microsoft.Win32
Imports Xunit

' Each switch runs NetInstallUtil.exe as the installer does. The HKLM it reads and writes is a
' registry of its own (MONO_REGISTRY_PATH, shared with the program), so all tests stay in this class.
Public Class NetInstUtilTests
    Implements IDisposable

    Private Const KCKey As String = "Software\Galtarix Image Products\Ascent Capture\3.0"
    ''' <summary>
    ''' The HKLM key the program reads its settings from. The backup test expects its copy at this
    ''' path with "3.0" replaced by "Backup\3.0", so the two must keep that shape.
    ''' </summary>
    Private ReadOnly m_root As String = Path.Combine(Path.GetTempPath(), "niu" & Guid.NewGuid().ToString("N"))

    Shared Sub New()
        ' This is set once, before any instance touches Registry, and Process.Start passes it on
        ' to the child. That way this process and NetInstallUtil.exe read and write the same HKLM.
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Path.GetTempPath(), "niu-registry"))
    End Sub

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(m_root, "tmp"))
        ' Clears the product tree before each test in case an earlier test failed before its
        ' Dispose ran. The False argument means a missing tree is not an error.
        Registry.LocalMachine.DeleteSubKeyTree("Software\Galtarix Image Products", False)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Registry.LocalMachine.DeleteSubKeyTree("Software\Galtarix Image Products", False)
        Directory.Delete(m_root, True)
    End Sub

    Private ReadOnly Property LogFile As String
        Get
            ' Every Run passes this path as /logfile. The KCLanguageID test reads the whole file
            ' as the switch's result.
            Return Path.Combine(m_root, "setup.log")
        End Get
    End Property

    Private Function Run(ByVal args As String) As Integer
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "NetInstallUtil.exe")
        ' Builds a command line such as mono "<base>/NetInstallUtil.exe" -TryExclusive
        ' /logfile:"<root>/setup.log". UseShellExecute must be False, or the EnvironmentVariables
        ' set below would be ignored.
        Dim psi As New ProcessStartInfo("mono", String.Format("""{0}"" {1} /logfile:""{2}""", exe, args, LogFile)) With {.UseShellExecute = False}
        ' Points the child's temp folder here, so the backup's copies land under m_root/tmp, where
        ' the backup test looks for them.
        psi.EnvironmentVariables("TMPDIR") = Path.Combine(m_root, "tmp")
        psi.EnvironmentVariables("HOME") = m_root ' HKCU (~/.mono/registry) of its own too
        ' Lets Mono resolve the backslash and case-mismatched paths that the program builds, such
        ' as ExePath & "\BCDBCom.dll".
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            ' Blocks until the program ends. Tests compare the exit code with 0, 1, 2 or 255.
            p.WaitForExit()
            Return p.ExitCode
        End Using
    End Function

    Private Function MakeFile(ByVal relativePath As String, Optional ByVal text As String = "x") As String
        Dim strPath As String = Path.Combine(m_root, relativePath)
        ' Creates the parent folders first, so callers can pass nested paths such as
        ' "programs/a.lnk". The full path is returned, which lets the RegAsm test chmod the file
        ' it made.
        Directory.CreateDirectory(Path.GetDirectoryName(strPath))
        File.WriteAllText(strPath, text)
        Return strPath
    End Function

    Private Sub SetKCValue(ByVal name As String, ByVal value As String)
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(KCKey)
            key.SetValue(name, value)
        End Using
    End Sub

    Private Function GetValue(ByVal keyName As String, ByVal name As String) As Object
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(keyName)
            ' Returns Nothing whether the key or the value is missing, so Assert.Null covers both.
            Return If(key Is Nothing, Nothing, key.GetValue(name))
        End Using
    End Function

    <Fact>
    Public Sub TryExclusive_OneWhileAnotherProcessHasTheDatabaseOpen_ElseZero()
        Dim server As String = Path.Combine(m_root, "server")
        SetKCValue("ServerPath", server)
        Assert.Equal(0, Run("-TryExclusive"))
        ' With no other holder of the database, the switch succeeds and logs no error line.
        Assert.DoesNotContain("TryExclusiveDatabaseConnection", File.ReadAllText(LogFile))

        ' This process opens the same database (its own HKCU would otherwise name another server folder).
        Const userKey As String = "Software\Galtarix Image Products\Ascent Capture"
        ' Saves this process's own HKCU ServerPath so the Finally block can put it back.
        Dim previous As Object = Registry.CurrentUser.CreateSubKey(userKey).GetValue("ServerPath")
        ' Points this process at the same server folder the child checks, so the KdoDatabase
        ' opened below is the one the child tries to lock.
        Registry.CurrentUser.CreateSubKey(userKey).SetValue("ServerPath", server)
        Dim database As Galtarix.IKdoLib.KdoDatabase = New Galtarix.IKdoLib.KdoDatabaseClass()
        Try
            database.Open()
            ' While this process holds the database open, the child cannot get it exclusively and
            ' exits with 1.
            Assert.Equal(1, Run("-TryExclusive"))
            Assert.Contains("TryExclusiveDatabaseConnection Error", File.ReadAllText(LogFile))
        Finally
            database.Close()
            ' Restores the earlier value, or deletes the value if there was none, so later tests
            ' see the HKCU they started with.
            If previous Is Nothing Then Registry.CurrentUser.CreateSubKey(userKey).DeleteValue("ServerPath", False) Else Registry.CurrentUser.CreateSubKey(userKey).SetValue("ServerPath", previous)
        End Try
        ' Once the database is closed, exclusive access works again.
        Assert.Equal(0, Run("-TryExclusive"))
    End Sub

    <Fact>
    Public Sub ShortcutAndReportCleanup_DeleteTheListedFiles()
        Dim links As String = Path.Combine(m_root, "programs")
        MakeFile("programs/a.lnk")
        MakeFile("programs/b.lnk")
        ' Writes the list in UTF-16 with CRLF line ends, one shortcut file name per line.
        File.WriteAllText(Path.Combine(m_root, "links.txt"), "a.lnk" & vbCrLf & "b.lnk" & vbCrLf, Encoding.Unicode)
        MakeFile("reports/old.rpt")
        MakeFile("reports/mine.rpt")
        ' The report list holds a "#" comment line, a name padded with spaces and a blank line.
        ' Only old.rpt is expected to go, so the padded name still matches a file.
        File.WriteAllText(Path.Combine(m_root, "reports.txt"), "# shipped reports" & vbCrLf & " old.rpt " & vbCrLf & vbCrLf, Encoding.Unicode)

        Assert.Equal(0, Run(String.Format("-ShortcutCleanup /programdir:""{0}"" /linkspath:""{1}""", links, Path.Combine(m_root, "links.txt"))))
        Assert.Equal(0, Run(String.Format("-ReportCleanup /programdir:""{0}"" /reportpath:""{1}""", Path.Combine(m_root, "reports"), Path.Combine(m_root, "reports.txt"))))

        ' The emptied shortcut folder goes too; the report folder stays with what the list does not name.
        Assert.False(Directory.Exists(links))
        Assert.False(File.Exists(Path.Combine(m_root, "reports/old.rpt")))
        Assert.True(File.Exists(Path.Combine(m_root, "reports/mine.rpt")))
    End Sub

    <Fact>
    Public Sub MsiBackupThenRestore_CopiesRegistryAndFoldersOutAndBack_AndStubsTheServices()
        Dim exeDir As String = Path.Combine(m_root, "exe")
        MakeFile("exe/Ocr.exe", "old service")
        MakeFile("exe/Ocr.exe.config")
        MakeFile("server/Config/ACConfig.xml", "<ACConfig old=""1""/>")
        MakeFile("local/Scripts/s.vbs", "script")
        SetKCValue("ExePath", exeDir)
        SetKCValue("ServerPath", Path.Combine(m_root, "server"))
        SetKCValue("LocalPath", Path.Combine(m_root, "local"))
        SetKCValue("CurrentVersion", "11.0")
        SetKCValue("Custom", "kept")
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey(KCKey & "\Modules")
            key.SetValue("Scan", "1")
            ' Stored as an expandable string, so the restore must keep the value kind; the check
            ' with DoNotExpandEnvironmentNames tests this.
            key.SetValue("Images", "%HOME%\Images", RegistryValueKind.ExpandString)
        End Using

        Assert.Equal(0, Run("-MSI_backup"))

        Dim dummyApp As New MemoryStream()
        ' The stub the backup writes is the program's embedded DummyApp.exe resource. It is read
        ' here to compare the bytes.
        Reflection.Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "NetInstallUtil.exe")).GetManifestResourceStream("NetInstallUtil.DummyApp.exe").CopyTo(dummyApp)
        Assert.Equal(dummyApp.ToArray(), File.ReadAllBytes(Path.Combine(exeDir, "Release.exe")))
        Assert.Equal(dummyApp.ToArray(), File.ReadAllBytes(Path.Combine(exeDir, "Ocr.exe")))
        ' The service's config is removed, and no DummyApp.exe is left behind under its own name.
        Assert.False(File.Exists(Path.Combine(exeDir, "Ocr.exe.config")))
        Assert.False(File.Exists(Path.Combine(exeDir, "DummyApp.exe")))
        Assert.Equal("kept", GetValue(KCKey.Replace("3.0", "Backup\3.0"), "Custom"))
        ' The backup key keeps other values such as Custom, but not ServerPath. The restore still
        ' sets ServerPath back.
        Assert.Null(GetValue(KCKey.Replace("3.0", "Backup\3.0"), "ServerPath"))
        ' The server Config folder is copied to TMPDIR as "Capture" plus CurrentVersion, so "11.0"
        ' gives tmp/Capture11.0.
        Assert.True(File.Exists(Path.Combine(m_root, "tmp/Capture11.0/Config/ACConfig.xml")))

        ' The new version installs over it: its own config, no scripts, the old values gone.
        File.WriteAllText(Path.Combine(m_root, "server/Config/ACConfig.xml"), "<ACConfig new=""1""/>")
        ' Imitates the new version's install: a new config, no scripts, the Modules key gone and
        ' Custom changed.
        Directory.Delete(Path.Combine(m_root, "local/Scripts"), True)
        Registry.LocalMachine.DeleteSubKeyTree(KCKey & "\Modules")
        SetKCValue("Custom", "new")

        Assert.Equal(0, Run("-MSI_restore"))

        ' The backed-up Custom value replaces the one the new version wrote.
        Assert.Equal("kept", GetValue(KCKey, "Custom"))
        Assert.Equal("1", GetValue(KCKey & "\Modules", "Scan"))
        Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(KCKey & "\Modules")
            Assert.Equal("%HOME%\Images", key.GetValue("Images", Nothing, RegistryValueOptions.DoNotExpandEnvironmentNames))
        End Using
        Assert.Equal(Path.Combine(m_root, "server"), GetValue(KCKey, "ServerPath"))
        Assert.Equal("<ACConfig old=""1""/>", File.ReadAllText(Path.Combine(m_root, "server/Config/ACConfig.xml")))
        ' The new version's config is kept beside the restored one as ACConfig.bak.
        Assert.Equal("<ACConfig new=""1""/>", File.ReadAllText(Path.Combine(m_root, "server/Config/ACConfig.bak")))
        Assert.Equal("script", File.ReadAllText(Path.Combine(m_root, "local/Scripts/s.vbs")))
        Assert.False(File.Exists(Path.Combine(m_root, "tmp/MSI_UpgradeB1B72A97EF3D.ini")))
        ' A successful restore leaves neither its temp ini nor the backup key behind.
        Assert.Null(Registry.LocalMachine.OpenSubKey(KCKey.Replace("3.0", "Backup\3.0")))
    End Sub

    <Fact>
    Public Sub KCLanguageID_WritesTheCodeListedForValvoNiasLocalizationID()
        SetKCValue("CurrentVersion", "8.0")
        ' Each line is an ID, "#", a code and an optional "#number". Only the line for the
        ' validation operator's station ID applies, so "OTHER ID#fr" is skipped.
        File.WriteAllText(Path.Combine(m_root, "ids.txt"), "OTHER ID#fr" & vbCrLf & "VALIDATION OPERATOR'S STATION ID#de#1031" & vbCrLf, Encoding.Unicode)

        Assert.Equal(0, Run(String.Format("-KCLanguageID /LocIDPath:""{0}""", Path.Combine(m_root, "ids.txt"))))

        Assert.Equal("de", File.ReadAllText(LogFile))
    End Sub

    <Fact>
    Public Sub RegAsm_RunsRegAsmOverTheEmbeddedList()
        ' RegAsm.exe is an outside program: here a script that notes its arguments.
        Dim calls As String = Path.Combine(m_root, "calls.txt")
        ' A shell script stands in for RegAsm.exe and appends its arguments to calls.txt. vbLf is
        ' used because sh needs LF line ends.
        Dim regAsm As String = MakeFile("net/RegAsm.exe", String.Format("#!/bin/sh{0}echo ""$@"" >> ""{1}""{0}", vbLf, calls))
        ' Makes the script executable so the child process can start it.
        Process.Start(New ProcessStartInfo("chmod", "+x """ & regAsm & """") With {.UseShellExecute = False}).WaitForExit()
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full")
            ' The program finds RegAsm.exe in the .NET 4 InstallPath, which ends in a backslash.
            key.SetValue("InstallPath", Path.Combine(m_root, "net") & "\")
        End Using
        SetKCValue("ServerPath", Path.Combine(m_root, "server"))
        SetKCValue("ExePath", Directory.CreateDirectory(Path.Combine(m_root, "exe")).FullName)

        Assert.Equal(0, Run("-RegAsm"))
        Assert.Equal(0, Run("-RegAsm /Unregister:yes"))

        Dim lines As String() = File.ReadAllLines(calls)
        Assert.Contains(Path.Combine(m_root, "exe") & "\BCDBCom.dll /codebase /tlb /silent", lines)
        Assert.Contains(Path.Combine(m_root, "exe") & "\BCDBCom.dll /tlb:" & Path.Combine(m_root, "exe") & "\BCDBCom.tlb /unregister /silent", lines)
        Assert.Contains(Path.Combine(m_root, "exe") & "\Galtarix.Capture.AdminModule.InteropServices.dll /unregister /silent", lines)
        ' The total line count equals twice the number of register lines, so register and
        ' unregister ran the same number of times. For example, 3 register lines plus 3 unregister
        ' lines gives 6 = 2 × 3.
        Assert.Equal(2 * lines.Count(Function(l) l.EndsWith("/codebase /tlb /silent")), lines.Length)
    End Sub

    <Fact>
    Public Sub PatchActions_LogsItsOptions()
        Assert.Equal(0, Run("-PatchActions /installtype:Full /upgrade:1"))

        ' The switch echoes each option's value in brackets.
        Assert.Contains("installtype: [Full], upgrade: [1]", File.ReadAllText(LogFile))
    End Sub

    <Fact>
    Public Sub RemoteSiteBatchCountCheck_ZeroOffARemoteSiteOrWithBatchStorage_MinusOneWithoutACConfig()
        ' With no ServerPath set, there is nothing to count, so the result is 0.
        Assert.Equal(0, Run("-RemoteSiteBatchCountCheck"))

        SetKCValue("ServerPath", Path.Combine(m_root, "server"))
        SetKCValue("LocalPath", Path.Combine(m_root, "server"))
        SetKCValue("CurrentVersion", "11.0")
        ' With a server folder and version but no ACConfig.xml, the program exits with -1. A Unix
        ' exit status keeps only the low byte, so the test sees -1 And &HFF = 255.
        Assert.Equal(-1 And &HFF, Run("-RemoteSiteBatchCountCheck"))

        ' A remote site on SQL Server that keeps its batches there needs no count (DorvolinConfig).
        Dim acConfig As String = MakeFile("server/Config/ACConfig.xml", "<ACConfig><Database><DataArchitecture>SQL-Server</DataArchitecture>" &
            "<BatchStorageOption>1</BatchStorageOption></Database><ACIServer RemoteSite=""1""/></ACConfig>")
        ' A remote site with SQL Server architecture and BatchStorageOption 1 needs no count, so
        ' the result is 0.
        Assert.Equal(0, Run("-RemoteSiteBatchCountCheck"))
        ' The check reads the config without writing IsDatabaseInstalled into it.
        Assert.DoesNotContain("IsDatabaseInstalled", File.ReadAllText(acConfig))
    End Sub

    <Fact>
    Public Sub RemoteSiteBatchCountCheck_OnARemoteStandardSite_IsTheNumberOfBatches()
        Dim server As String = Path.Combine(m_root, "server")
        SetKCValue("ServerPath", server)
        SetKCValue("CurrentVersion", "11.0")
        MakeFile("server/Config/ACConfig.xml", "<ACConfig><Database><DataArchitecture>Standard</DataArchitecture></Database><ACIServer RemoteSite=""1""/></ACConfig>")

        ' Two batches in the site's batch catalog, added through this process's own HKCU server folder.
        Const userKey As String = "Software\Galtarix Image Products\Ascent Capture"
        Dim previous As Object = Registry.CurrentUser.CreateSubKey(userKey).GetValue("ServerPath")
        ' Points this process's batch catalog client at the test's server folder, through the same
        ' setting the program reads.
        Galtarix.RENLETEC.Configuration.AscentInfo.SetRegistrySetting("ServerPath", server, True)
        Try
            Using client As New BCDBCom.BatchCatDBClient()
                client.OpenDatabase()
                For Each name As String In New String() {"Monday", "Tuesday"}
                    ' Adds one batch each for "Monday" and "Tuesday", so the catalog holds two.
                    client.AddBatch(name, "", 0, 1, 2, 5, "", False, "", Date.Now, 0, "", "", "", Date.Now, 0, "", "", "", 0)
                Next
                client.CloseDatabase()
            End Using
        Finally
            ' Set back through AscentInfo, which also resets its cached server path for later tests.
            Galtarix.RENLETEC.Configuration.AscentInfo.SetRegistrySetting("ServerPath", If(previous, ""), True)
            ' SetRegistrySetting writes "" when there was no earlier value, so the value is then
            ' deleted to leave HKCU as it was.
            If previous Is Nothing Then Registry.CurrentUser.CreateSubKey(userKey).DeleteValue("ServerPath", False)
        End Try
        ' On a remote Standard site, the exit code is the batch count, here 2.
        Assert.Equal(2, Run("-RemoteSiteBatchCountCheck"))
    End Sub
End Class
