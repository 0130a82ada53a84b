' Command-line helper run during installation: Main picks one action from a switch in the process
' arguments, runs it and returns its exit code. Each action reads its own name=value options
' through ReadCmdLineOption and logs through AppendToLog or PrintExceptionToLog, both of which
' append to the file named by the logfile option or to a default file in the temp folder. Actions
' work on fixed HKLM registry keys, COM objects created by ProgID, files under the install
' folders, and child processes. Backup and restore run as separate processes and form a pair. The
' backup run copies registry values and data folders aside, then records their locations under a
' backup key and in a flag file in the temp folder. A later restore run reads those records to put
' everything back.
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Security

''' <summary>
''' Holds only constants. Every helper re-reads the command line and the registry on each call, so
''' nothing is carried in memory between calls.
''' </summary>
Friend Module NetInstUtil
#Region "Constant"
    ''' <summary>
    ''' Root product key, opened relative to HKLM by every registry helper here. BackupForUpgrade
    ''' copies its tree aside and RestoreFromUpgrade copies it back.
    ''' </summary>
    Private Const cm_strKCRegKey As String = "Software\Galtarix Image Products\Ascent Capture\3.0"
    ''' <summary>
    ''' Backup key. It holds Backup\3.0, the saved registry copy, plus the path and flag values that
    ''' BackupForUpgrade writes and RestoreFromUpgrade reads.
    ''' </summary>
    Private Const cm_strKCSetupRegKey As String = "Software\Galtarix Image Products\Ascent Capture\Backup"
    Private Const cm_strKCSRegKey As String = "Software\Galtarix Image Products\Ascent Capture Service"

    Private Const cm_strMsiUpgrade As String = "MSI_Upgrade"
    ''' <summary>
    ''' Assigned to the database object's ActivatePassword before the exclusive open is attempted.
    ''' </summary>
    Private Const cm_strKdoLibPassword As String = "<KDO_ACTIVATION_PASSWORD>"

    ''' <summary>
    ''' Keeps the low 16 bits of Err.Number, so a facility-coded COM error and a bare code compare
    ''' alike. For example, 0x80040FDA masked gives 0x0FDA, which is 4058.
    ''' </summary>
    Private Const cm_nComErrorMask As Integer = &HFFFF
    ''' <summary>
    ''' Masked error code that TryExclusiveDatabaseConnection turns into exit code 1.
    ''' </summary>
    Private Const cm_nDorvolinErr_Database_InUse As Integer = 4058
#End Region

#Region "Entry"
    ''' <summary>
    ''' Switches are tested in a fixed order, case-insensitively, after a '-' or '/', and only the
    ''' first one found runs. The test is a substring match, so a switch followed by more letters
    ''' still matches. When no switch is found, the function reaches End Function and returns the
    ''' Integer default of 0.
    ''' </summary>
    <STAThread()> _
    Function Main() As Integer
        ' Logged before dispatch, so every run records its full command line, option values
        ' included.
        AppendToLog(String.Format("Executing command: [{0}]", System.Environment.CommandLine))

        ' Exit code 1 means the database is in use; every other outcome of this action gives 0.
        If Regex.IsMatch(Command, "[-/]TryExclusive", RegexOptions.IgnoreCase) Then
            Return TryExclusiveDatabaseConnection()
        End If

        ' Exit code is the batch count, 0 when no check applies, or -1 on error.
        If Regex.IsMatch(Command, "[-/]RemoteSiteBatchCountCheck", RegexOptions.IgnoreCase) Then
            Return RemoteSiteBatchCheck()
        End If

        If Regex.IsMatch(Command, "[-/]ShortcutCleanup", RegexOptions.IgnoreCase) Then
            Return CleanUpShortCuts()
        End If

        If Regex.IsMatch(Command, "[-/]ReportCleanup", RegexOptions.IgnoreCase) Then
            Return CleanUpReports()
        End If

        If Regex.IsMatch(Command, "[-/]KCLanguageID", RegexOptions.IgnoreCase) Then
            Return KCLanguageID()
        End If

        If Regex.IsMatch(Command, "[-/]PatchActions", RegexOptions.IgnoreCase) Then
            Return PatchActions()
        End If

        If Regex.IsMatch(Command, "[-/]Reporting", RegexOptions.IgnoreCase) Then
            Return ConfigReporting()
        End If

        If Regex.IsMatch(Command, "[-/]RegAsm", RegexOptions.IgnoreCase) Then
            Return RegAsm()
        End If

        ' Backup and restore share state only through the backup registry key and the flag file in
        ' the temp folder.
        If Regex.IsMatch(Command, "[-/]MSI_backup", RegexOptions.IgnoreCase) Then
            Return BackupForUpgrade()
        End If

        If Regex.IsMatch(Command, "[-/]MSI_restore", RegexOptions.IgnoreCase) Then
            Return RestoreFromUpgrade()
        End If
    End Function

    ''' <summary>
    ''' Writes a language code, alone and with no newline, over the file named by the logfile option
    ''' (or the default log path), replacing its contents. The code defaults to "en". It is replaced
    ''' by the second '#'-separated field of the first line in the LocIDPath file that begins with
    ''' the station's localization ID. Always returns 0.
    ''' </summary>
    Private Function KCLanguageID() As Integer
        Dim refObject As Object = Nothing
        Dim strLocID As String = String.Empty
        Dim strPGKLangID As String = "en"

        ' The result file and the log file are the same path. If the lookup throws before the
        ' write, nothing is written and the error text is appended to this file instead.
        Dim strLogFilePath As String = GetLogfilePathFromCommandLine()

        Dim strLocIDValue As String = ReadCmdLineOption("LocIDPath") 'locidvalue

        Try
            Dim strCurrentVersion As String = ReadRegStringValue(cm_strKCRegKey, "CurrentVersion")

            ' String comparison, not numeric: only the exact text "8.0" picks the first ProgID,
            ' while "8.00" or "9.0" use the second.
            If String.Compare(strCurrentVersion, "8.0") = 0 Then
                refObject = CreateObject("ValvoNia.Interface")
            Else
                refObject = CreateObject("Galtarix.ValvoNiaCom.Interface")
            End If

            ' Late-bound property read. Any failure here, including a missing COM class, falls
            ' back to the fixed ID below, so the file lookup still runs.
            strLocID = CType(refObject.LocalizationID, String)
        Catch ex As Exception
            strLocID = "VALIDATION OPERATOR'S STATION ID"
        End Try

        Try
            Dim line As String
            ' Read as UTF-16. A missing LocIDPath option gives an empty path, the constructor
            ' throws, and the write below is skipped.
            Using sReader As StreamReader = New StreamReader(strLocIDValue, Encoding.Unicode)

                line = sReader.ReadLine()

                While Not (line Is Nothing)

                    ' First match wins. With ID "ABC" and the line "ABC station#de", the split
                    ' gives {"ABC station", "de"} and the result is "de". A matching line with no
                    ' '#' makes langID(1) throw, which also skips the write.
                    If line.StartsWith(strLocID) Then
                        Dim langID() As String = line.Split(CChar("#"))
                        strPGKLangID = langID(1)
                        Exit While
                    End If

                    line = sReader.ReadLine()
                End While
            End Using

            ' Append is False, so the file ends up holding only the code.
            Using sWriter As StreamWriter = New StreamWriter(strLogFilePath, False)
                sWriter.Write(strPGKLangID)
            End Using

        Catch ex As Exception
            PrintExceptionToLog("Language determination error:", ex)
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Deletes each file named in the linkspath list from programdir, then removes programdir
    ''' itself if no files or subdirectories are left in it. A missing programdir returns 0 at once,
    ''' without reading the list. Any exception, such as a missing list file, is logged, the
    ''' remaining lines are skipped, and 0 is returned.
    ''' </summary>
    Private Function CleanUpShortCuts() As Integer
        Try
            Dim strProgramDir As String = ReadCmdLineOption("programdir")

            If Not Directory.Exists(strProgramDir) Then
                Return 0
            End If
            Dim strCheckPath As String = ReadCmdLineOption("linkspath")

            Using reader As StreamReader = New StreamReader(strCheckPath, Encoding.Unicode)

                Dim shortCutName As String = reader.ReadLine()

                While Not (shortCutName Is Nothing)
                    ' Lines are used untrimmed, so a name with trailing spaces won't match its
                    ' file. A blank line combines to the directory path itself, which File.Exists
                    ' rejects.
                    Dim shortCutPath As String = Path.Combine(strProgramDir, shortCutName)
                    If File.Exists(shortCutPath) Then File.Delete(shortCutPath)
                    shortCutName = reader.ReadLine()
                End While

                ' Checked after all deletions. Directory.Delete without recursion throws on a
                ' non-empty folder, so this emptiness test guards it.
                Dim fileNames() As String = Directory.GetFiles(strProgramDir)
                Dim dirNames() As String = Directory.GetDirectories(strProgramDir)

                If (fileNames.Length = 0) And (dirNames.Length = 0) Then
                    Directory.Delete(strProgramDir)
                End If
            End Using

        Catch ex As Exception
            PrintExceptionToLog("Shortcuts", ex)
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Same pass as CleanUpShortCuts, but over the reportpath list. Each line is trimmed, blank
    ''' lines and lines starting with '#' are skipped, and programdir itself is never removed.
    ''' </summary>
    Private Function CleanUpReports() As Integer
        Try
            Dim strProgramDir As String = ReadCmdLineOption("programdir")

            If Not Directory.Exists(strProgramDir) Then
                Return 0
            End If

            Dim strCheckPath As String = ReadCmdLineOption("reportpath")

            Using reader As StreamReader = New StreamReader(strCheckPath, Encoding.Unicode)
                Dim reportName As String = reader.ReadLine()

                While Not (reportName Is Nothing)
                    reportName = reportName.Trim()
                    If Not String.IsNullOrEmpty(reportName) AndAlso Not reportName.StartsWith("#") Then
                        ' Example: the line "  Sub\Daily.rpt " becomes programdir\Sub\Daily.rpt,
                        ' and "# note" is ignored.
                        Dim reportPath As String = Path.Combine(strProgramDir, reportName)
                        If File.Exists(reportPath) Then File.Delete(reportPath)
                    End If
                    reportName = reader.ReadLine()
                End While

            End Using

        Catch ex As Exception
            PrintExceptionToLog("Report Template", ex)
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Probes whether the database can be opened exclusively and closes it straight away. Returns 0
    ''' on success, 1 only when the failure carries the in-use code, and 0 for any other failure,
    ''' which is logged as a warning.
    ''' </summary>
    Private Function TryExclusiveDatabaseConnection() As Integer
        Try
            Dim refKdoDatabase As Object = CreateObject("IKdoLib.KdoDatabase")

            refKdoDatabase.ActivatePassword = cm_strKdoLibPassword

            refKdoDatabase.OpenExclusive()

            refKdoDatabase.Close()

            Return 0
        Catch ex As Exception
            ' Inside a Catch block VB fills Err from the caught exception, so Err.Number holds its
            ' number here. The mask drops the high facility bits before the comparison.
            If (Err.Number And cm_nComErrorMask) = cm_nDorvolinErr_Database_InUse Then
                PrintExceptionToLog("TryExclusiveDatabaseConnection Error", ex)
                Return 1
            Else
                PrintExceptionToLog("TryExclusiveDatabaseConnection Warning", ex)
                Return 0
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns the batch count only for a remote site whose database setup needs the check, and 0
    ''' otherwise. Any exception from the registry, the XML config or the COM calls gives -1, so
    ''' callers can tell an error apart from zero batches.
    ''' </summary>
    Private Function RemoteSiteBatchCheck() As Integer
        Dim iRetVal As Integer = 0

        Try
            If IsRemoteSite() Then
                If DBMSRequiresBatchCheck() Then
                    iRetVal = BatchesCountCheck()
                End If
            End If
        Catch ex As Exception
            PrintExceptionToLog("RemoteSiteBatchCheck Error", ex)
            Return -1
        End Try

        Return iRetVal

    End Function

    ''' <summary>
    ''' Late-bound call sequence: the database is opened before GetBatchCount and closed after it.
    ''' An exception at any step propagates to RemoteSiteBatchCheck, which returns -1.
    ''' </summary>
    Private Function BatchesCountCheck() As Integer
        Dim nBatchesCount As Integer = -1

        Dim obj As Object = CreateObject("BCDBCom.BatchCatDBClient")


        obj.OpenDatabase()

        ' obtain current batches count
        nBatchesCount = obj.GetBatchCount()

        obj.CloseDatabase()

        Return nBatchesCount
    End Function

    ''' <summary>
    ''' True only when ServerPath is set and ServerPath\Config\ACConfig.xml has an ACIServer element
    ''' under the ACConfig root whose RemoteSite attribute is exactly "1". A missing registry key or
    ''' value gives False. A missing or malformed XML file makes Load throw to the caller.
    ''' </summary>
    Private Function IsRemoteSite() As Boolean
        Dim bRemoteSite As Boolean = False


        Dim strSREPath As String = ReadRegStringValue(cm_strKCRegKey, "ServerPath")
        If Not strSREPath Is Nothing Then

            Dim strAcconfigPath As String = Path.Combine(strSREPath, "Config\ACConfig.xml")

            Dim xDoc As Xml.XmlDocument = New Xml.XmlDocument()
            xDoc.Load(strAcconfigPath)

            Dim xServer As Xml.XmlNode = xDoc.SelectSingleNode("/ACConfig/ACIServer")

            If Not xServer Is Nothing Then
                Dim osxa As Xml.XmlAttribute = xServer.Attributes.ItemOf("RemoteSite")
                If Not osxa Is Nothing Then
                    ' Exact string match, so "true" or " 1" do not count as remote.
                    Select Case osxa.Value
                        Case "1"
                            bRemoteSite = True
                    End Select
                End If
            End If
        End If

        Return bRemoteSite

    End Function

    ''' <summary>
    ''' Versions below 8.0 always need the batch check. From 8.0 up, "Standard" needs it,
    ''' "SQL-Server" needs it unless BatchStorageOption is true, and any other architecture does
    ''' not. Example: version "8.1", architecture "sql-server" and BatchStorageOption False give
    ''' True. When the result is True, the config object's IsDatabaseInstalled is also set to True
    ''' if it was not already.
    ''' </summary>
    Private Function DBMSRequiresBatchCheck() As Boolean
        Dim bRequired As Boolean = False

        ' Created before the version is read, so a missing COM class throws to the caller even for
        ' old versions.
        Dim objK8Config As Object = CreateObject("DorvolinDb.DorvolinConfig")
        Dim strDBArch As String = String.Empty
        Dim dCurrentVersion As Double

        Dim strCurrentVersion As String = String.Empty

        strCurrentVersion = ReadRegStringValue(cm_strKCRegKey, "CurrentVersion")

        ' A missing or unparseable version means no check. Parsing uses the invariant culture.
        If Not Double.TryParse(strCurrentVersion, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, dCurrentVersion) Then
            Return False
        End If

        ' previous versions than KC8 
        If dCurrentVersion < 8.0 Then
            bRequired = True
        Else
            If Not objK8Config Is Nothing Then

                strDBArch = objK8Config.DataArchitecture

                If String.Compare(strDBArch, "Standard", True) = 0 Then
                    bRequired = True
                ElseIf String.Compare(strDBArch, "SQL-Server", True) = 0 Then
                    bRequired = Not objK8Config.BatchStorageOption
                End If
            End If
        End If

        ' Late binding raises MissingMemberException when the COM object lacks
        ' IsDatabaseInstalled. That case is ignored and the computed result stands.
        Try
            If bRequired AndAlso Not objK8Config Is Nothing Then
                If Not objK8Config.IsDatabaseInstalled Then
                    objK8Config.IsDatabaseInstalled = True
                End If
            End If
        Catch noMember As MissingMemberException
        End Try

        Return bRequired

    End Function

#End Region

#Region "General Util"
    ''' <summary>
    ''' Overwrites destinationFileName with a copy of sourceFileName; the destination need not exist
    ''' beforehand. An existing destination is first made writable and deleted. A failed delete is
    ''' only logged, so the copy still tries to overwrite the file.
    ''' </summary>
    Private Sub ReplaceFile(ByVal sourceFileName As String, ByVal destinationFileName As String)
        If (File.Exists(destinationFileName)) Then
            SetFileWritable(destinationFileName)
            Try
                File.Delete(destinationFileName)
            Catch ex As Exception
                AppendToLog(String.Format("ReplaceFile: Error: {0}{1}{2}", ex.Message, Environment.NewLine, ex.StackTrace))
            End Try
        End If

        Const maxRetries As Short = 5
        Dim ret As Long = 0

        ' Up to five attempts, one second apart. A positive return ends the loop, and a
        ' non-positive one retries; after the fifth such return a warning is logged and the sub
        ' ends without raising. Only an exception on the fifth attempt is rethrown. Worst case is
        ' about five seconds.
        For i As Short = 1 To maxRetries
            Try
                ' copy the source file over the destination file
                ret = Win32Wrapper.CopyFile(sourceFileName, destinationFileName, 0)
                If (ret > 0) Then
                    Exit For
                ElseIf (i = maxRetries) Then
                    AppendToLog(String.Format("ReplaceFile: Copy '{0}' to '{1}' failed after {2} attempts.", sourceFileName, destinationFileName, maxRetries), True)
                End If
            Catch ex As Exception
                AppendToLog(String.Format("ReplaceFile: {0} - Copy '{1}' to '{2}' warning:", i, sourceFileName, destinationFileName))
                AppendToLog(String.Format("ReplaceFile: {0}{1}{2}", ex.Message, Environment.NewLine, ex.StackTrace))
                If (i = maxRetries) Then
                    Throw
                End If
            End Try
            ' Reached after every unsuccessful attempt, including the fifth, because Exit For is
            ' the only way to skip it.
            System.Threading.Thread.Sleep(1000)
        Next
    End Sub
    ''' <summary>
    ''' Clears only the ReadOnly bit and keeps the other attributes, so ReadOnly|Archive becomes
    ''' Archive. A missing file is skipped. A failure to read or set attributes is logged, not
    ''' raised, so a delete that follows may still throw.
    ''' </summary>
    Private Sub SetFileWritable(ByVal strFileName As String)
        If File.Exists(strFileName) = True Then
            Dim eAttributes As FileAttributes = FileAttributes.Normal
            Try
                eAttributes = File.GetAttributes(strFileName)
                eAttributes = eAttributes And (Not FileAttributes.ReadOnly)
                File.SetAttributes(strFileName, eAttributes)
            Catch ex As Exception
                AppendToLog(String.Format("SetFileWritable: strFileName: {0}", strFileName))
                AppendToLog(String.Format("Error: {0}{1}{2}", ex.Message, Environment.NewLine, ex.StackTrace))
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Recursively copies files matching searchPattern into strDestDir, creating destination
    ''' folders as needed. It returns how many matching files were listed in the whole tree; the
    ''' count comes from the listings, not from successful copies. A missing source returns 0
    ''' without creating the destination. Example: 3 top-level files plus a subfolder holding 2
    ''' gives 5.
    ''' </summary>
    Private Function CopyDirectory(ByVal strSourceDir As String, ByVal strDestDir As String, Optional ByVal searchPattern As String = "*.*") As Integer
        Dim fileCount As Integer = 0

        If Not Directory.Exists(strSourceDir) Then
            Return 0
        End If
        Dim dirInfo As DirectoryInfo = New DirectoryInfo(strSourceDir)

        ' If the destination directory doesn't exist, create it.
        If Not Directory.Exists(strDestDir) Then
            Directory.CreateDirectory(strDestDir)
        End If

        Dim aryFileInfo() As FileInfo = New FileInfo() {}

        ' Get the files in the directory and copy them to the new location.
        If Not String.IsNullOrEmpty(searchPattern) Then
            ' The pattern filters files only. Every subdirectory is still walked below, with the
            ' same pattern applied inside it. Nothing or an empty pattern lists all files.
            aryFileInfo = dirInfo.GetFiles(searchPattern)
        Else
            aryFileInfo = dirInfo.GetFiles()
        End If

        fileCount = aryFileInfo.Length

        Dim strDestFile As String

        For Each objFileInfo As FileInfo In aryFileInfo
            strDestFile = Path.Combine(strDestDir, objFileInfo.Name)
            ' A copy that throws on its fifth attempt propagates out and ends the whole copy.
            ReplaceFile(objFileInfo.FullName, strDestFile)
        Next

        For Each dirInfoSon As DirectoryInfo In dirInfo.GetDirectories()
            ' Each destination subfolder is created by the recursive call, even when it ends up
            ' with no matching files.
            fileCount += CopyDirectory(dirInfoSon.FullName, Path.Combine(strDestDir, dirInfoSon.Name), searchPattern)
        Next

        Return fileCount
    End Function

    ''' <summary>
    ''' Opens an existing HKLM key for writing and sets the value, letting SetValue infer the kind
    ''' from the .NET type. Returns False, creating nothing, when the key is missing.
    ''' </summary>
    Private Function WriteRegStringValue(ByVal strRegKey As String, ByVal strSubkey As String, ByVal strValue As String) As Boolean
        Dim kPKey As Microsoft.Win32.RegistryKey

        kPKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strRegKey, True)

        If Not (kPKey Is Nothing) Then
            kPKey.SetValue(strSubkey, strValue)
            kPKey.Close()
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Same as WriteRegStringValue, but with an explicit value kind; BackupForUpgrade uses it to
    ''' store a DWORD.
    ''' </summary>
    Private Function WriteRegValue(ByVal strRegKey As String, ByVal strSubkey As String, ByVal oValue As Object, ByVal valueKind As RegistryValueKind) As Boolean
        Dim kPKey As Microsoft.Win32.RegistryKey

        kPKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strRegKey, True)

        If Not (kPKey Is Nothing) Then
            kPKey.SetValue(strSubkey, oValue, valueKind)
            kPKey.Close()
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns True whenever the key exists, whether or not the value was there, because
    ''' DeleteValue is told not to throw on a missing value.
    ''' </summary>
    Private Function DeleteRegValue(ByVal strRegKey As String, ByVal strSubkey As String) As Boolean
        Dim kPKey As Microsoft.Win32.RegistryKey

        kPKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strRegKey, True)

        If Not (kPKey Is Nothing) Then
            kPKey.DeleteValue(strSubkey, False)
            kPKey.Close()
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns Nothing when the key or value is missing. The Object from GetValue is converted to
    ''' String implicitly, so a DWORD comes back as its decimal text.
    ''' </summary>
    Private Function ReadRegStringValue(ByVal strRegKey As String, ByVal strSubkey As String) As String
        Dim strRegValue As String = Nothing

        Dim kPKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strRegKey)

        If Not (kPKey Is Nothing) Then
            strRegValue = kPKey.GetValue(strSubkey)
            kPKey.Close()
        End If
        Return strRegValue
    End Function

    ''' <summary>
    ''' Returns the raw Object, so the caller keeps the stored type, for example an Integer for a
    ''' DWORD.
    ''' </summary>
    Private Function ReadRegValue(ByVal strRegKey As String, ByVal strSubkey As String) As Object
        Dim oValue As Object = Nothing

        Dim kPKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(strRegKey)
        If Not (kPKey Is Nothing) Then
            oValue = kPKey.GetValue(strSubkey)
            kPKey.Close()
        End If
        Return oValue
    End Function

    ''' <summary>
    ''' The logfile option wins; otherwise the path is &lt;assembly name&gt;.log in the user's temp
    ''' folder. Called on every log write, so the path is recomputed each time.
    ''' </summary>
    Private Function GetLogfilePathFromCommandLine() As String
        Dim strLogFilePath As String = ReadCmdLineOption("logfile")

        If String.IsNullOrEmpty(strLogFilePath) Then
            strLogFilePath = Path.Combine(Path.GetTempPath, String.Format("{0}.log", System.Reflection.Assembly.GetExecutingAssembly.GetName.Name))
        End If

        Return strLogFilePath
    End Function

    ''' <summary>
    ''' Finds the first "/name:" or "-name=" option, ignoring case. A quoted value may contain
    ''' spaces and comes back without its quotes; an unquoted value runs to the next space. For
    ''' example, /programdir="C:\My Dir" gives C:\My Dir. A missing option or empty value gives
    ''' String.Empty, never Nothing. The name goes into the pattern unescaped, so it must be plain
    ''' text.
    ''' </summary>
    Private Function ReadCmdLineOption(ByVal strOption As String) As String
        Dim strMatch As Match
        Dim strValueGroupName As String = "value"
        ' Both alternatives capture into the same group name, so Groups("value") holds whichever
        ' branch matched.
        Dim strPattern As String = String.Format("[/-]{0}[:=](""(?<{1}>.*?)""|(?<{2}>[^ ]*))", strOption, strValueGroupName, strValueGroupName)
        strMatch = System.Text.RegularExpressions.Regex.Match(Command, strPattern, RegexOptions.IgnoreCase)
        Dim strValue As String = String.Empty
        If strMatch.Success And Not String.IsNullOrEmpty(strMatch.Groups(strValueGroupName).Value) Then
            strValue = strMatch.Groups(strValueGroupName).Value
        End If
        Return strValue
    End Function
    ''' <summary>
    ''' Appends the status text, the exception message and the stack at this call.
    ''' Environment.StackTrace is used, not the exception's own trace. Write errors are swallowed,
    ''' so logging never throws.
    ''' </summary>
    Private Sub PrintExceptionToLog(ByVal strType As String, ByRef oException As Exception)
        Dim strLogFilePath As String = GetLogfilePathFromCommandLine()
        Try
            Using errWriter As StreamWriter = File.AppendText(strLogFilePath)
                errWriter.WriteLine("Status: " + strType)
                errWriter.WriteLine(oException.Message)
                errWriter.WriteLine(Environment.StackTrace)
            End Using
        Catch objException As Exception
            'ignore any errors
        End Try
    End Sub
    ''' <summary>
    ''' Each line is prefixed with the local time as MM/dd/yyyy HH:mm:ss.f, to tenths of a second,
    ''' followed by INFO or WARNING. Write errors are swallowed.
    ''' </summary>
    Private Sub AppendToLog(ByVal strSubject As String, Optional ByVal bWarning As Boolean = False)
        Dim strLogFilePath As String = GetLogfilePathFromCommandLine()
        Try
            Using errWriter As StreamWriter = File.AppendText(strLogFilePath)
                If (bWarning) Then
                    errWriter.WriteLine(String.Format("{0} WARNING: {1}", DateTime.Now.ToString("MM/dd/yyyy HH:mm:ss.f"), strSubject))
                Else
                    errWriter.WriteLine(String.Format("{0} INFO: {1}", DateTime.Now.ToString("MM/dd/yyyy HH:mm:ss.f"), strSubject))
                End If
            End Using
        Catch objException As Exception
            'ignore any errors
        End Try
    End Sub

    ''' <summary>
    ''' Tries "&lt;assembly name&gt;.&lt;name&gt;" first. Failing that, it returns the first
    ''' resource whose name ends with the given name, in the order GetManifestResourceNames lists
    ''' them. Returns Nothing when neither lookup finds a match, and callers check for that.
    ''' Example: a resource stored as "&lt;assembly name&gt;.Res.RegAsm.txt" misses the first lookup
    ''' and is found by the suffix scan.
    ''' </summary>
    Private Function GetEmbeddedResourceStream(ByVal strResourceName As String) As Stream
        Dim oExecutable As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim oStream As Stream
        Dim strReusourcePath As String = String.Format("{0}.{1}", oExecutable.GetName.Name, strResourceName)
        oStream = oExecutable.GetManifestResourceStream(strReusourcePath)
        If oStream Is Nothing Then
            Dim arrNames() As String = oExecutable.GetManifestResourceNames

            For Each strName As String In arrNames
                If strName.EndsWith(strResourceName) Then
                    Return oExecutable.GetManifestResourceStream(strName)
                End If
            Next
        End If
        Return oStream
    End Function

    ''' <summary>
    ''' Starts the program directly rather than through the shell, waits for it to finish and
    ''' returns its exit code, logging before and after. Unless bShowWindow is True the window is
    ''' hidden; CreateNoWindow only takes effect because UseShellExecute is False. A program that
    ''' never exits blocks this call, and a failed start throws to the caller.
    ''' </summary>
    Private Function Execute(ByVal strFilePath As String, ByVal strArguments As String, ByVal strWorkingDir As String, Optional ByVal bShowWindow As Boolean = False) As Integer
        Dim nExitCode As Integer

        AppendToLog(String.Format("Executing [{0}] at [{1}] directory with arguments [{2}]...", strFilePath, strWorkingDir, strArguments))

        Dim oProcess As New Process

        oProcess.StartInfo.FileName = strFilePath
        oProcess.StartInfo.Arguments = strArguments
        oProcess.StartInfo.UseShellExecute = False
        oProcess.StartInfo.RedirectStandardOutput = False
        oProcess.StartInfo.WorkingDirectory = strWorkingDir
        If (Not bShowWindow) Then
            oProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            oProcess.StartInfo.CreateNoWindow = True
        End If
        oProcess.Start()
        oProcess.WaitForExit()
        nExitCode = oProcess.ExitCode

        AppendToLog(String.Format("Program was executed with exit code {0}", nExitCode))

        Return nExitCode
    End Function


    ''' <summary>
    ''' Acts on HKCU by default; pass False for bHKCU to act on HKLM. A missing subkey is ignored
    ''' unless throwOnMissingSubKey is True.
    ''' </summary>
    Private Sub DeleteRegistrySubKeyTree(ByVal strSubkey As String, Optional ByVal bHKCU As Boolean = True, Optional ByVal throwOnMissingSubKey As Boolean = False)
        If (bHKCU) Then
            Registry.CurrentUser.DeleteSubKeyTree(strSubkey, throwOnMissingSubKey)
        Else
            Registry.LocalMachine.DeleteSubKeyTree(strSubkey, throwOnMissingSubKey)
        End If
    End Sub

    ''' <summary>
    ''' Copies every value, with its original kind, from an HKLM key onto another HKLM key, creating
    ''' the target if needed, then recurses into each subkey. Same-named target values are
    ''' overwritten; target-only values stay. A missing source copies nothing. Exclusions are looked
    ''' up as "&lt;last segment of the current source path&gt;\&lt;value name&gt;", so
    ''' "3.0\LocalPath" matches only values directly inside a key whose last segment is 3.0.
    ''' </summary>
    Private Sub CopyRegistryTree _
    ( _
        ByVal strSourceRegKey As String, _
        ByVal strTargetRegKey As String, _
        ByVal oExcludes As Dictionary(Of String, Boolean) _
    )

        Dim oSourceKey As RegistryKey = Registry.LocalMachine.OpenSubKey(strSourceRegKey)
        If Not oSourceKey Is Nothing Then
            Dim oTargetKey As RegistryKey = Registry.LocalMachine.OpenSubKey(strTargetRegKey, True)
            If IsNothing(oTargetKey) Then
                oTargetKey = Registry.LocalMachine.CreateSubKey(strTargetRegKey, RegistryKeyPermissionCheck.ReadWriteSubTree)
            End If

            ' Both handles stay open while the subkeys are copied recursively and are closed when
            ' this level returns.
            Using oTargetKey
                Using oSourceKey
                    Dim astrValueNames() As String = oSourceKey.GetValueNames()
                    Dim astrSubKeyNames() As String = oSourceKey.GetSubKeyNames()

                    Dim bExclude As Boolean = False

                    Dim strValueName As String
                    Dim regValueKind As RegistryValueKind
                    Dim oValueData As Object

                    Dim strSubKeyName As String
                    Dim strSourceSubKey As String
                    Dim strTargetSubKey As String

                    ' Example: the source "Software\A\3.0" gives "3.0", and in the recursive call
                    ' for subkey X the key becomes "X".
                    Dim key As String = strSourceRegKey.Substring(strSourceRegKey.LastIndexOf("\") + 1)
                    For Each strValueName In astrValueNames
                        bExclude = False
                        If Not IsNothing(oExcludes) Then
                            If oExcludes.ContainsKey(String.Format("{0}\{1}", key, strValueName)) Then
                                bExclude = True
                            End If
                        End If

                        If Not bExclude Then
                            regValueKind = oSourceKey.GetValueKind(strValueName)
                            ' For REG_EXPAND_SZ, the data is read without expanding environment
                            ' variables, so the copy keeps the original text under the same kind.
                            oValueData = oSourceKey.GetValue(strValueName, Nothing, RegistryValueOptions.DoNotExpandEnvironmentNames)

                            oTargetKey.SetValue(strValueName, oValueData, regValueKind)
                        End If
                    Next

                    For Each strSubKeyName In astrSubKeyNames
                        strSourceSubKey = String.Format("{0}\{1}", strSourceRegKey, strSubKeyName)
                        strTargetSubKey = String.Format("{0}\{1}", strTargetRegKey, strSubKeyName)

                        CopyRegistryTree(strSourceSubKey, strTargetSubKey, oExcludes)
                    Next
                End Using
            End Using
        End If
    End Sub
#End Region

#Region "RegAsm"
    ''' <summary>
    ''' Registers or unregisters each assembly listed in the embedded RegAsm.txt, running the
    ''' framework's RegAsm.exe with ExePath as the folder. Registering uses /codebase /tlb;
    ''' unregistering also removes the type library for non-Interop entries. A missing RegAsm.exe or
    ''' resource is logged. Child exit codes are not checked, and every path returns 0.
    ''' </summary>
    <SecuritySafeCritical()> _
    Private Function RegAsm() As Integer
        Try
            Dim strUnregister As String = ReadCmdLineOption("Unregister")
            Dim bUnregister As Boolean = False
            ' Case-insensitive substring test against "True|Yes|1". "yes" or "1" select
            ' unregistering and "No" does not; any other substring of that text, such as "rue",
            ' also counts.
            bUnregister = (Not String.IsNullOrEmpty(strUnregister)) AndAlso ("True|Yes|1".IndexOf(strUnregister, StringComparison.CurrentCultureIgnoreCase) >= 0)

            Dim strSREPath As String = ReadRegStringValue(cm_strKCRegKey, "ServerPath")
            Dim strMachineName As String = System.Environment.MachineName
            AppendToLog(String.Format("ServerPath: [{0}], MachineName: [{1}], Unregister:[{2}:{3}]", strSREPath, strMachineName, strUnregister, bUnregister))
            Dim bIsSRELocalHost As Boolean = False
            bIsSRELocalHost = (Not String.IsNullOrEmpty(strSREPath)) AndAlso strSREPath.Contains(strMachineName)

            ' Reads the v4 Full setup key first and falls back to Client, both under HKLM.
            Dim strRegAsmDirectory As String = ReadRegStringValue("SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full", "InstallPath")
            If String.IsNullOrEmpty(strRegAsmDirectory) Then
                strRegAsmDirectory = ReadRegStringValue("SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Client", "InstallPath")
            End If
            If Not String.IsNullOrEmpty(strRegAsmDirectory) Then
                ' Trims spaces and backslashes at both ends, so the format below adds exactly one
                ' separator: "C:\Fw\v4\" yields "C:\Fw\v4\RegAsm.exe".
                strRegAsmDirectory = strRegAsmDirectory.Trim(" \".ToCharArray())
            End If
            Dim strRegAsmFileName As String = String.Format("{0}\RegAsm.exe", strRegAsmDirectory)

            If Not File.Exists(strRegAsmFileName) Then
                AppendToLog(String.Format("[{0}] is not exist.", strRegAsmFileName))
                Return 0
            End If

            Dim strWorkingDir As String = ReadRegStringValue(cm_strKCRegKey, "ExePath")

            Dim oStream As Stream
            oStream = GetEmbeddedResourceStream("RegAsm.txt")
            If oStream Is Nothing Then
                AppendToLog(String.Format("Embedded [{0}] is not exist.", "RegAsm.txt"))
                Return 0
            End If

            Using oReader As StreamReader = New StreamReader(oStream)
                ' Reads until Peek reports end of stream. Each trimmed, non-empty line is a file
                ' name relative to ExePath.
                While oReader.Peek() >= 0
                    Dim strLine As String = oReader.ReadLine()
                    strLine = strLine.Trim()

                    If Not String.IsNullOrEmpty(strLine) Then
                        Dim strSourceTLBFile As String = String.Format("{0}\{1}", strWorkingDir, strLine)
                        If (Not bUnregister) Then
                            AppendToLog(String.Format("Registering [{0}] ...", strLine))
                            Execute(strRegAsmFileName, String.Format("""{0}"" /codebase /tlb /silent", strSourceTLBFile), strWorkingDir)
                        Else
                            AppendToLog(String.Format("UnRegistering [{0}] ...", strLine))
                            ' Replaces every ".dll", case-sensitively, so "ExePath\A.dll" becomes
                            ' "ExePath\A.tlb", while a name ending in ".DLL" keeps its extension.
                            Dim strDestTLBFile As String = strSourceTLBFile.Replace(".dll", ".tlb")

                            If (Not strLine.Contains(".Interop")) Then
                                AppendToLog(String.Format("UnRegistering [{0}] and [{1}] ...", strSourceTLBFile, strDestTLBFile))
                                Execute(strRegAsmFileName, String.Format("""{0}"" /tlb:""{1}"" /unregister /silent", strSourceTLBFile, strDestTLBFile), strWorkingDir)
                            Else
                                AppendToLog(String.Format("UnRegistering [{0}] ...", strSourceTLBFile))
                                Execute(strRegAsmFileName, String.Format("""{0}"" /unregister /silent", strSourceTLBFile), strWorkingDir)

                            End If
                        End If
                    End If
                End While
            End Using

            Return 0
        Catch ex As Exception
            PrintExceptionToLog("RegisterAssemblies error:", ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Only logs the installtype, upgrade, uilevel and auto options, then returns 0; it changes
    ''' nothing.
    ''' </summary>
    Private Function PatchActions() As Integer
        Try
            Dim strInstallType As String = ReadCmdLineOption("installtype")
            Dim strUpgrade As String = ReadCmdLineOption("upgrade")
            Dim strUiLevel As String = ReadCmdLineOption("uilevel")
            Dim strAuto As String = ReadCmdLineOption("auto")
            AppendToLog(String.Format("PatchActions(): installtype: [{0}], upgrade: [{1}], uilevel: [{2}], auto: [{3}]. Nothing to do for major product patch!", strInstallType, strUpgrade, strUiLevel, strAuto))

            Return 0
        Catch ex As Exception
            PrintExceptionToLog("DoingPatchActions error:", ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Ensures the Log and Configuration folders exist under common application data. If
    ''' config2.xml is already in the Configuration folder, it stops there, taking that as a sign of
    ''' earlier setup. Otherwise it copies the default config2.xml from ExePath, writes
    ''' Reporting.ini pointing at ServerPath\Config, and runs the configuration client silently.
    ''' Every path returns 0.
    ''' </summary>
    Private Function ConfigReporting() As Integer
        Try
            Dim strServerPath As String = ReadRegStringValue(cm_strKCRegKey, "ServerPath")
            Dim strExePath As String = ReadRegStringValue(cm_strKCRegKey, "ExePath")

            Dim strCommonAppDataDir As String = String.Format("{0}\Galtarix\Reporting\Client\Log", Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData))
            If (Not Directory.Exists(strCommonAppDataDir)) Then
                ' CreateDirectory also creates any missing parent folders.
                Directory.CreateDirectory(strCommonAppDataDir)
            End If

            strCommonAppDataDir = String.Format("{0}\Galtarix\Reporting\Client\Configuration", Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData))
            If (Not Directory.Exists(strCommonAppDataDir)) Then
                Directory.CreateDirectory(strCommonAppDataDir)
            End If

            Dim strDefaultConfig As String = String.Format("{0}\config2.xml", strExePath)
            Dim strRoamingAppDataConfig As String = String.Format("{0}\config2.xml", strCommonAppDataDir)

            If File.Exists(strRoamingAppDataConfig) Then
                AppendToLog(String.Format("Reporting configuration file [{0}] exist. Reporting platform might have been configured.", strRoamingAppDataConfig))
                Return 0
            End If

            ' File.Copy without overwrite. A missing default file throws, which is logged and
            ' returns 0 before the INI is written.
            File.Copy(strDefaultConfig, strRoamingAppDataConfig)

            Dim strConfigReportingIni As String = String.Format("{0}\Reporting.ini", strExePath)

            ' A StreamWriter on a path replaces any existing Reporting.ini.
            Using sw As StreamWriter = New StreamWriter(strConfigReportingIni)
                sw.WriteLine("[Settings]")
                sw.WriteLine("ID=Common")
                sw.WriteLine(String.Format("LOCATION={0}\Config", strServerPath))
                sw.WriteLine("WSAURL=")
            End Using

            AppendToLog(String.Format("Reporting.INI is written to [{0}]", strConfigReportingIni))
            AppendToLog(String.Format("Executing Galtarix.Reporting.Configuration.Client.exe at [{0}] directory", strExePath))

            ' The INI and log names are relative. They resolve against the working directory,
            ' ExePath, where the INI was just written.
            Dim ans As Integer = Execute(String.Format("{0}\Galtarix.Reporting.Configuration.Client.exe", strExePath), "/INI=Reporting.ini /SILENT /LOG=Reporting.log", strExePath)
            ' Only a negative exit code is reported, as a warning; zero and positive codes pass
            ' silently.
            If (ans < 0) Then
                AppendToLog(String.Format("Reporting configuration client has failed to apply setting for reporting client platform. Further information can be found in Reporting.log. Please run the command [{0}\Galtarix.Reporting.Configuration.Client.exe /INI=Reporting.ini /SILENT /LOG=Reporting.log] at [{0}] to config reporting client platform again.", strExePath), True)
            End If
            Return 0
        Catch ex As Exception
            PrintExceptionToLog("Configures Reporting error:", ex)
            Return 0
        End Try
    End Function
#End Region

#Region "Backup/Restore"
    ''' <summary>
    ''' Strips all trailing backslashes, so "C:\Temp\" becomes "C:\Temp" and callers can join parts
    ''' with "\" without doubling it.
    ''' </summary>
    Private Function GetProfileTempPath() As String
        Dim strProfileTempPath As String = Path.GetTempPath()
        strProfileTempPath = strProfileTempPath.TrimEnd("\".ToCharArray())
        Return strProfileTempPath
    End Function

    ''' <summary>
    ''' Fixed name in the current user's temp folder, computed afresh by both backup and restore. A
    ''' restore finds the flag only when it runs with the same temp folder as the backup.
    ''' </summary>
    Private Function GetBackupFlagFileName() As String
        Dim strBackupFlagFileName As String
        Dim strProfileTempPath As String = GetProfileTempPath()
        strBackupFlagFileName = Path.Combine(strProfileTempPath, "MSI_UpgradeB1B72A97EF3D.ini")
        Return strBackupFlagFileName
    End Function

    ''' <summary>
    ''' Appends text with or without a trailing newline, creating the file if needed. An empty or
    ''' Nothing file name does nothing, and file errors are not caught.
    ''' </summary>
    Private Sub AppendText(ByVal strFileName As String, ByVal strSubject As String, Optional ByVal bNewLine As Boolean = True)
        If String.IsNullOrEmpty(strFileName) Then
            Return
        End If
        Using iniWriter As StreamWriter = File.AppendText(strFileName)
            If (bNewLine) Then
                iniWriter.WriteLine(strSubject)
            Else
                iniWriter.Write(strSubject)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Saves state for RestoreFromUpgrade. In order, it copies the product registry key under the
    ''' backup key and saves the ACI service Enabled flag. It then stops services and swaps six
    ''' service executables for an embedded placeholder, and copies data folders into a
    ''' version-named folder in temp. Last, it writes the flag file and records every location under
    ''' the backup key. An exception in an earlier step is logged and means no flag file is written,
    ''' so restore skips the file steps. Always returns 0.
    ''' </summary>
    <SecuritySafeCritical()> _
    Private Function BackupForUpgrade() As Integer
        AppendToLog("BackupForUpgrade entering...")

        Try
            Dim oExcludes As New Dictionary(Of String, Boolean)
            ' Keys use the "<last key segment>\<value name>" form that CopyRegistryTree checks.
            ' These five top-level values are never saved, so restoring the copy cannot overwrite
            ' the new installation's paths, title or version.
            oExcludes.Add("3.0\LocalPath", True)
            oExcludes.Add("3.0\ServerPath", True)
            oExcludes.Add("3.0\AppTitle", True)
            oExcludes.Add("3.0\ExePath", True)
            oExcludes.Add("3.0\CurrentVersion", True)

            CopyRegistryTree(cm_strKCRegKey, "Software\Galtarix Image Products\Ascent Capture\Backup\3.0", oExcludes)

            Dim oValue As Object = Nothing
            ' Stored as the DWORD ACIEnabled, and skipped when the service key or value is absent.
            ' WriteRegValue needs the backup key to exist and returns False otherwise.
            oValue = ReadRegValue("Software\Galtarix Image Products\Ascent Capture Service\ACIS\ACI Service", "Enabled")
            If Not IsNothing(oValue) Then
                WriteRegValue(cm_strKCSetupRegKey, "ACIEnabled", oValue, RegistryValueKind.DWord)
            End If

            Dim strDirExePath As String = ReadRegStringValue(cm_strKCRegKey, "ExePath")
            Dim strFDummyAppPath As String = String.Format("{0}\DummyApp.exe", strDirExePath)

            AppendToLog(String.Format("Extracting {0} for services...", "DummyApp.exe"))
            Dim oStream As Stream
            oStream = GetEmbeddedResourceStream("DummyApp.exe")
            ' Only logged. With a Nothing stream the BinaryReader constructor throws, and control
            ' jumps to the Catch, skipping all later steps.
            If oStream Is Nothing Then
                AppendToLog(String.Format("Embedded [{0}] is not exist.", "DummyApp.exe"))
            End If

            Using readerBin As BinaryReader = New BinaryReader(oStream)
                ' A VB array bound is the last index, so &H2800 - 1 = 10239 gives a 10240-byte
                ' buffer. The file is copied in chunks of up to that size until Read returns 0.
                Const nReadBufferSize As Integer = &H2800 - 1
                Dim buffer(nReadBufferSize) As Byte
                Dim nSizeRead As Integer = 0

                ' FileMode.Create overwrites any existing DummyApp.exe in ExePath.
                Using writerBin As BinaryWriter = New BinaryWriter(File.Open(strFDummyAppPath, FileMode.Create))
                    Do
                        nSizeRead = readerBin.Read(buffer, 0, buffer.Length)
                        If (nSizeRead > 0) Then
                            writerBin.Write(buffer, 0, nSizeRead)
                        End If
                    Loop While (nSizeRead > 0)
                End Using
            End Using


            AppendToLog("Stopping all services...")

            Dim strKCRestartUtilPath As String = String.Format("{0}\KCRestartUtil.exe", strDirExePath)
            ' Services are stopped before their executables are replaced. The step is skipped when
            ' the utility is absent.
            If File.Exists(strKCRestartUtilPath) Then
                Execute(strKCRestartUtilPath, "/StopAll", strDirExePath)
            End If

            Dim astrServices() As String = {"Ocr", "Fp", "Release", "DorvolinPdf", "ACXMLAI", "ACIRsa"}

            Dim strFSvcPath As String = String.Empty
            Dim strFSvcConfigPath As String = String.Empty

            For Each strServiceName As String In astrServices
                strFSvcPath = String.Format("{0}\{1}.exe", strDirExePath, strServiceName)
                ' ReplaceFile creates the .exe even when that service file did not exist. Any
                ' matching .exe.config is then made writable and deleted.
                ReplaceFile(strFDummyAppPath, strFSvcPath)

                strFSvcConfigPath = String.Format("{0}\{1}.exe.config", strDirExePath, strServiceName)
                If File.Exists(strFSvcConfigPath) Then
                    SetFileWritable(strFSvcConfigPath)
                    File.Delete(strFSvcConfigPath)
                End If
            Next

            File.Delete(strFDummyAppPath)

            Dim strProfileTempPath As String = GetProfileTempPath()

            Dim strCommonConfigPath As String = ReadRegStringValue(cm_strKCRegKey, "ServerPath")
            Dim strLocalModulePath As String = ReadRegStringValue(cm_strKCRegKey, "LocalPath")

            Dim strCurVer As String = ReadRegStringValue(cm_strKCRegKey, "CurrentVersion")

            ' Example: temp "C:\Temp" and CurrentVersion "8.0" give "C:\Temp\Capture8.0".
            Dim strTargetBackupPath As String = String.Format("{0}\Capture{1}", strProfileTempPath, strCurVer)

            Dim strBackupConfigPath As String = String.Format("{0}\Config", strCommonConfigPath)
            Dim strBackupSharedScannerProfilesPath As String = String.Format("{0}\SharedScannerProfiles", strCommonConfigPath)
            Dim strBackupLocalReserverdPath As String = String.Format("{0}\Reserved", strLocalModulePath)
            Dim strBackupLocalScannerProfilesPath As String = String.Format("{0}\ScannerProfiles", strLocalModulePath)
            Dim strBackupLocalScriptsPath As String = String.Format("{0}\Scripts", strLocalModulePath)

            AppendToLog(String.Format("Backing up {0} to {1}...", strBackupConfigPath, strTargetBackupPath))
            ' This count is not checked; the Config location is always recorded below.
            CopyDirectory(strBackupConfigPath, strTargetBackupPath + "\Config", "*.*")

            ' These counts decide which source folders get recorded below. A folder that is
            ' missing or has no matching files in its tree is not recorded, and restore then skips
            ' it.
            Dim nScannerProfilesCopyResult As Integer = CopyDirectory(strBackupSharedScannerProfilesPath, strTargetBackupPath + "\SharedScannerProfiles", "*.*")
            Dim nLocalReservedCopyResult As Integer = CopyDirectory(strBackupLocalReserverdPath, strTargetBackupPath + "\Reserved", "*.*")
            Dim nLocalScannerProfilesCopyResult As Integer = CopyDirectory(strBackupLocalScannerProfilesPath, strTargetBackupPath + "\ScannerProfiles", "*.*")
            Dim nLocalScriptsCopyResult As Integer = CopyDirectory(strBackupLocalScriptsPath, strTargetBackupPath + "\Scripts", "*.*")

            Dim strBackupFlagFileName As String = GetBackupFlagFileName()

            ' Overwrites the flag file with a single section header. Restore treats the file's
            ' existence as the sign that the file backup completed.
            Using iniWriter As StreamWriter = New StreamWriter(strBackupFlagFileName)
                iniWriter.WriteLine("[MSI_Upgrade]")
            End Using

            ' Restore reads Backup, Config, ServerPath and LocalPath from here. The optional
            ' folder values below hold the original source paths, which become the restore
            ' targets.
            WriteRegStringValue(cm_strKCSetupRegKey, "FlagFile", strBackupFlagFileName)
            WriteRegStringValue(cm_strKCSetupRegKey, "Backup", strTargetBackupPath)
            WriteRegStringValue(cm_strKCSetupRegKey, "Config", strBackupConfigPath)
            WriteRegStringValue(cm_strKCSetupRegKey, "ExePath", strDirExePath)
            WriteRegStringValue(cm_strKCSetupRegKey, "ServerPath", strCommonConfigPath)
            WriteRegStringValue(cm_strKCSetupRegKey, "LocalPath", strLocalModulePath)
            WriteRegStringValue(cm_strKCSetupRegKey, "PreviousVersion", strCurVer)

            If nScannerProfilesCopyResult > 0 Then
                WriteRegStringValue(cm_strKCSetupRegKey, "SharedScannerProfiles", strBackupSharedScannerProfilesPath)
            End If
            If nLocalReservedCopyResult > 0 Then
                WriteRegStringValue(cm_strKCSetupRegKey, "LocalReserved", strBackupLocalReserverdPath)
            End If
            If nLocalScannerProfilesCopyResult > 0 Then
                WriteRegStringValue(cm_strKCSetupRegKey, "LocalScannerProfiles", strBackupLocalScannerProfilesPath)
            End If
            If nLocalScriptsCopyResult > 0 Then
                WriteRegStringValue(cm_strKCSetupRegKey, "LocalScripts", strBackupLocalScriptsPath)
            End If
            AppendToLog("BackupForUpgrade exit.")

        Catch ex As Exception
            AppendToLog(String.Format("Error: {0}{1}{2}", ex.Message, Environment.NewLine, ex.StackTrace))
            AppendToLog("BackupForUpgrade exit with error(s).")
        End Try

        Return 0

    End Function

    ''' <summary>
    ''' The saved registry copy is always merged back onto the product key and then deleted, whether
    ''' or not a flag file exists. File restoration runs only when the flag file is present. It
    ''' keeps the current ACConfig.xml as ACConfig.bak, copies back the saved Config folder and each
    ''' recorded optional folder, and finally removes the flag file and the FlagFile value. Errors
    ''' are logged and 0 is always returned.
    ''' </summary>
    <SecuritySafeCritical()> _
    Private Function RestoreFromUpgrade() As Integer
        AppendToLog("RestoreFromUpgrade entering...")
        Try
            Dim strInstallDir As String
            Dim strExecutionInfo As String
            Dim strBackupCfgPath As String
            Dim strBackupModulePath As String
            Dim strServerConfigPath As String
            Dim strLocalModulePath As String

            ' Passing Nothing as the exclusion set copies every saved value. The five values
            ' excluded at backup were never saved, so the new installation's values for them
            ' survive.
            CopyRegistryTree("Software\Galtarix Image Products\Ascent Capture\Backup\3.0", cm_strKCRegKey, Nothing)

            ' False selects HKLM; the default would target HKCU.
            Call DeleteRegistrySubKeyTree("Software\Galtarix Image Products\Ascent Capture\Backup\3.0", False)

            ' Only logged; no later step uses this folder.
            strInstallDir = ReadCmdLineOption("InstallDir")
            If String.IsNullOrEmpty(strInstallDir) Then
                strInstallDir = ReadRegStringValue(cm_strKCRegKey, "ExePath")
            End If
            AppendToLog(String.Format("Install Dir [{0}]", strInstallDir))

            strExecutionInfo = String.Empty
            ' Recomputed from the temp folder rather than read from the FlagFile registry value.
            If File.Exists(GetBackupFlagFileName()) Then
                strExecutionInfo = GetBackupFlagFileName()
            End If
            AppendToLog(String.Format("Upgrade INI [{0}]", strExecutionInfo))

            strBackupCfgPath = String.Empty
            strBackupModulePath = String.Empty
            strServerConfigPath = String.Empty
            strLocalModulePath = String.Empty
            Dim strCommonConfigPath As String = String.Empty
            Dim strSharedScannerProfilesPath As String = String.Empty

            If Not String.IsNullOrEmpty(strExecutionInfo) Then
                ' Used only to log the flag file's text through AsText.
                Dim migInfo As IniFile = New IniFile(strExecutionInfo)

                strBackupModulePath = ReadRegStringValue(cm_strKCSetupRegKey, "Backup")
                strBackupCfgPath = ReadRegStringValue(cm_strKCSetupRegKey, "Config")
                strCommonConfigPath = ReadRegStringValue(cm_strKCSetupRegKey, "ServerPath")
                strLocalModulePath = ReadRegStringValue(cm_strKCSetupRegKey, "LocalPath")


                AppendToLog(String.Format("INI content:{0}[{1}]", Environment.NewLine, migInfo.AsText()))
                AppendToLog(String.Format("Backup: [{0}]", strBackupModulePath))
                AppendToLog(String.Format("Config: [{0}]", strBackupCfgPath))
                AppendToLog(String.Format("ServerPath: [{0}]", strCommonConfigPath))
                AppendToLog(String.Format("LocalPath: [{0}]", strLocalModulePath))


                strServerConfigPath = Path.Combine(strBackupCfgPath, "ACConfig.xml")

                If Not String.IsNullOrEmpty(strServerConfigPath) Then
                    If File.Exists(strServerConfigPath) Then
                        Dim strNewServerConfigPath As String = Path.Combine(strCommonConfigPath, "Config\ACConfig.bak")
                        Win32Wrapper.CopyFile(strServerConfigPath, strNewServerConfigPath, 0)
                    End If
                End If

                Dim strPreviousServerConfigPath As String = Path.Combine(strBackupModulePath, "Config\ACConfig.xml")
                ' Saved files overwrite same-named live files, and files present only in the live
                ' folder stay.
                CopyDirectory(Path.Combine(strBackupModulePath, "Config"), Path.Combine(strCommonConfigPath, "Config"), "*.*")

                ' Each optional folder is restored only when the backup recorded it, and goes back
                ' to the recorded path, which is where it was copied from.
                strSharedScannerProfilesPath = ReadRegStringValue(cm_strKCSetupRegKey, "SharedScannerProfiles")
                If (Not String.IsNullOrEmpty(strSharedScannerProfilesPath)) Then
                    CopyDirectory(Path.Combine(strBackupModulePath, "SharedScannerProfiles"), strSharedScannerProfilesPath, "*.*")
                End If

                Dim strLocalReservedPath As String = ReadRegStringValue(cm_strKCSetupRegKey, "LocalReserved")
                If (Not String.IsNullOrEmpty(strLocalReservedPath)) Then
                    CopyDirectory(Path.Combine(strBackupModulePath, "Reserved"), strLocalReservedPath, "*.*")
                End If

                Dim strLocalScannerProfilesPath As String = ReadRegStringValue(cm_strKCSetupRegKey, "LocalScannerProfiles")
                If (Not String.IsNullOrEmpty(strLocalScannerProfilesPath)) Then
                    CopyDirectory(Path.Combine(strBackupModulePath, "ScannerProfiles"), strLocalScannerProfilesPath, "*.*")
                End If


                Dim strLocalScriptsPath As String = ReadRegStringValue(cm_strKCSetupRegKey, "LocalScripts")
                If (Not String.IsNullOrEmpty(strLocalScriptsPath)) Then
                    CopyDirectory(Path.Combine(strBackupModulePath, "Scripts"), strLocalScriptsPath, "*.*")
                End If

                ' The flag file and FlagFile value are removed last, so a restore that fails
                ' earlier keeps the flag and a rerun repeats the file steps. The other backup
                ' values are left in place.
                If File.Exists(strExecutionInfo) Then
                    File.Delete(strExecutionInfo)
                End If

                DeleteRegValue(cm_strKCSetupRegKey, "FlagFile")
            End If

            AppendToLog("RestoreFromUpgrade exit.")
        Catch exc As Exception
            AppendToLog(String.Format("RestoreFromUpgrade Error: {0}{1}{2}", exc.Message, Environment.NewLine, exc.StackTrace))
            AppendToLog("RestoreFromUpgrade exit with error(s).")
        End Try

        Return 0

    End Function
#End Region


End Module
