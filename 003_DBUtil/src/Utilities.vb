' Runs this database utility's command-line and maintenance tasks: installing or upgrading the
' configured database, setting the security boost account, compacting batch databases, rebuilding
' autonumbers, and patching or unpatching service packs. CommandLineInstall reads switches from
' Command() with regular expressions and routes to the install paths. NeedsNewDatabase must run
' before the steps that read m_bDbUpgrade. Results go through WriteStatusToLogFile, either as a
' small status file named by /logfile or as a message box, and errors also go through LogError to
' the shared AbsLogin. CaptureDirectory is filled by FindCaptureDirectory and read by
' GetBatchCatItems and DumpSchema.
Imports System.Text.RegularExpressions
Imports System.Reflection
Imports System.IO
Imports System.Runtime.InteropServices
Imports Galtarix.AbsDB
Imports Galtarix.ACSBST
Imports Galtarix.IKdoLib
Imports Galtarix.Collection
Imports Galtarix.RENLETEC.Error
Imports BCDBCom
Imports KFXDB = Galtarix.IKfxDb
Imports Galtarix.RENLETEC
Imports Galtarix.RENLETEC.Configuration
Imports Galtarix.PFCapture

Friend Module Utilities


    Private Const THIS_FILE As String = "Utilities.vb"

    ''' <summary>
    ''' Values accepted for the /Configuration switch; GetCommandLineConfiguration falls back to
    ''' STANDARD_CONFIGURATION when the switch is absent, and InitKfxDbConfigKey and
    ''' InitializeDatabases throw ArgumentOutOfRangeException for any other text.
    ''' </summary>
    Private Const STANDARD_CONFIGURATION = "Standard"
    Private Const SQLSERVER_CONFIGURATION = "SQL Server"
    Private Const ORACLE_CONFIGURATION = "Oracle"
    Private Const IBMDB2_CONFIGURATION = "IBM DB2"

    ''' <summary>
    ''' Switch name read by UpdateConfigWithSqlConnectionFromCommandLine; only the value equal to
    ''' AUTHENTICATION_SQL_SERVER turns SQL authentication on, and any other non-empty value turns
    ''' it off.
    ''' </summary>
    Private Const AUTHENTICATION = "Authentication"
    Private Const AUTHENTICATION_SQL_SERVER = "SQL Server"

    ''' <summary>
    ''' Compared with the CreateNewDatabase and BatchesInSqlServer switch values and used as a flag
    ''' value by InstallSqlServer.
    ''' </summary>
    Private Const YES = "Yes"

    ''' <summary>
    ''' Shared batch catalog admin object used by CompactBCDB, RepairBCDB and DumpSchema.
    ''' </summary>
    Public g_oBatchCatDBAdmin As New BCDBCom.BatchCatDBAdmin

    ''' <summary>
    ''' Backing field for the AbsLogin property, created on first access and kept for the life of
    ''' the module.
    ''' </summary>
    Private m_oAbsLogin As CAbsLogin

    ''' <summary>
    ''' Holds the target service pack name while PatchSP or UnPatchSP runs the updater, so the catch
    ''' blocks in PatchDatabases and UnPatchDatabases can append it to the logged error; it is
    ''' cleared only after an update returns normally.
    ''' </summary>
    Private m_strSP As String
    ''' <summary>
    ''' Set to True only by NeedsNewDatabase when the previous version marks an upgrade;
    ''' DoCommandLineInstall, InitializeDatabases and InstallSqlServer branch on it, so it must be
    ''' set before they run.
    ''' </summary>
    Private m_bDbUpgrade As Boolean
    ''' <summary>
    ''' FindCaptureDirectory leaves this ending in a backslash, which GetBatchCatItems and
    ''' DumpSchema rely on when building paths.
    ''' </summary>
    Public CaptureDirectory As String
    ''' <summary>
    ''' Created and initialized once by UpdateSecurityBoostConfig, then reused by later calls.
    ''' </summary>
    Public g_oACBoost As Galtarix.ACSBST.CBst

    ''' <summary>
    ''' Returns True when a switch was acted on: /standard, /install or /sb. A plain launch where
    ''' the database is already installed returns False, and so does the interactive retry unless
    ''' /sb is also present. Only three exception types are caught and logged here; any other
    ''' exception reaches the caller.
    ''' </summary>
    Public Function CommandLineInstall() As Boolean

        Dim bHandled As Boolean = False
        Dim strUserInfo As String

        Try

            ' /standard is handled on its own; when it is present, /install and /sb on the same
            ' command line are ignored.
            If ProcessStandardSwitch() Then

                bHandled = True ' we have gone as far as we need to go.
                Return bHandled

            Else

                If Regex.IsMatch(Command(), "[-/]install", RegexOptions.IgnoreCase) Then

                    bHandled = True
                    DoCommandLineInstall()

                Else

                    ' Without /install, a machine whose config reports no installed database falls
                    ' back to the setup dialog; RetryInstallation throws
                    ' DatabaseNotConfiguredException if the dialog still leaves no database, and
                    ' that exception is logged below.
                    If Not GetIKfxConfig.IsDatabaseInstalled Then

                        RetryInstallation()

                    End If

                End If

            End If

            ' Checked after the install branch, so "/install /sb" runs both the install and the
            ' security boost update.
            If (Regex.IsMatch(Command(), "[-/]sb", RegexOptions.IgnoreCase)) Then

                bHandled = True

                Try

                    Dim strPw, strDomain As String
                    ' Each value is either quoted text, which may contain spaces and is returned
                    ' without its quotes, or a run of non-space characters; for example
                    ' /SecurityBoostUserName:"svc acct" gives svc acct, and a missing switch gives
                    ' an empty string.
                    strUserInfo = _
                        Regex.Match(Command, "[-/](?i)SecurityBoostUserName[:=](""(?<username>.*?)""|(?<username>\S*))").Groups("username").Value
                    strPw = _
                        Regex.Match(Command, "[-/](?i)SecurityBoostPassword[:=](""(?<password>.*?)""|(?<password>\S*))").Groups("password").Value
                    strDomain = _
                        Regex.Match(Command, "[-/](?i)SecurityBoostDomain[:=](""(?<domain>.*?)""|(?<domain>\S*))").Groups("domain").Value

                    ' The config is updated only when both user and domain are given, and the
                    ' password may be empty; with domain CORP and user svc the account passed on
                    ' is CORP\svc. Success is still reported when the update is skipped.
                    If Not String.IsNullOrEmpty(strUserInfo) AndAlso Not String.IsNullOrEmpty(strDomain) Then

                        'KLUDGE: looks like ACDBUtil used a group account, but just used NTAcct because
                        'CBst did not seem to care which was passed. Odds are this ment CBst was
                        'implemented after ACDBUtil was coded.
                        Dim bEnable As Boolean = True
                        Dim strAccount As String = strDomain & "\" & strUserInfo
                        UpdateSecurityBoostConfig(bEnable, strAccount, strPw)
                    End If

                    WriteSuccessToLogFile()

                Catch ex As Exception

                    ' Err.Number holds the caught exception's error number here, and
                    ' FormatSBErrorMessage also reads Err.Description, so this must run inside the
                    ' Catch. The error is reported but not rethrown, so the method still returns
                    ' True.
                    Dim strMessage As String = FormatSBErrorMessage(Err.Number)
                    WriteStatusToLogFile(Err.Number, strMessage)

                    Dim mbCurrentMethod As MethodBase = MethodInfo.GetCurrentMethod()
                    Dim strFunction As String = mbCurrentMethod.DeclaringType.Name & "." & _
                        mbCurrentMethod.Name

                    LogError(Err.Number, strFunction, Erl, strMessage)

                End Try

            End If

        Catch ex As DatabaseNotConfiguredException

            ' Each of these is written to the status output and logged with its own error code,
            ' and the site information is saved before returning.
            Log(ex, ex.ErrorCode)

        Catch ex As EnterpriseLicenseRequiredException

            Log(ex, ex.ErrorCode)

        Catch ex As COMException

            Log(ex, ex.ErrorCode)

        End Try

        Return bHandled

    End Function

    ''' <summary>
    ''' Writes the status, saves the site information and records the error with line number 0.
    ''' Reflection here names Log itself, so every entry logged this way has the same source.
    ''' </summary>
    Private Sub Log(ByVal ex As Exception, ByVal nErrorCode As Integer)

        WriteStatusToLogFile(nErrorCode, ex.Message)

        SaveSiteInformation()

        Dim mbCurrentMethod As MethodBase = MethodInfo.GetCurrentMethod()

        Dim strFunction As String = mbCurrentMethod.DeclaringType.Name & "." & _
            mbCurrentMethod.Name

        LogError(nErrorCode, strFunction, 0, ex.Message)

    End Sub

    Private Sub SaveSiteInformation()
        Dim oClsSiteInformation As New clsSiteInformation
        oClsSiteInformation.Save()
    End Sub
    ''' <summary>
    ''' Returns True whenever /standard is present, whatever its value. With the machine named pc01,
    ''' /standard:ACDB sets the standard instance to PC01\ACDB, while an empty or one-character
    ''' value clears it.
    ''' </summary>
    Private Function ProcessStandardSwitch() As Boolean
        Dim output As Match
        output = Regex.Match(Command(), "[-/]standard[:=](""(?<param>.*?)""|(?<param>\S*))", RegexOptions.IgnoreCase)
        If output.Success Then
            Dim strInstance As String
            Dim IKfxConfig As KFXDB.IKfxConfig = GetIKfxConfig()
            strInstance = output.Groups("param").Value

            ' A one-character value counts as no instance name and clears the setting.
            If strInstance.Length > 1 Then

                Dim strMachineName As String = Environment.MachineName.ToUpper

                IKfxConfig.SqlStandardInstance = strMachineName & "\" & strInstance
            Else
                IKfxConfig.SqlStandardInstance = String.Empty
            End If
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' NeedsNewDatabase sets m_bDbUpgrade only when it returns False, so it has to run first. A new
    ''' database gets its config key initialized and is installed; an upgraded one only has its
    ''' config key adjusted. Access templates and site information from the command line follow in
    ''' both cases.
    ''' </summary>
    Private Sub DoCommandLineInstall()

        If NeedsNewDatabase() Then

            If Not m_bDbUpgrade Then

                InitKfxDbConfigKey()

            End If

            InitializeDatabases()

        Else

            If m_bDbUpgrade Then

                UpgradeKfxDbConfigKey()

            End If
        End If

        InitializeAccessTemplates()
        InitializeSiteInformationFromCommandLine()


        WriteSuccessToLogFile()

    End Sub

    ''' <summary>
    ''' InstallUsingUI throws when the dialog ends without an installed database, so the template,
    ''' site and release script steps run only after a successful interactive install. Site
    ''' information comes from the saved file here rather than from switches.
    ''' </summary>
    Private Sub RetryInstallation()

        InstallUsingUI()

        InitializeAccessTemplates()
        InitializeSiteInformationFromFile()
        RegisterReleaseScripts()

        WriteSuccessToLogFile()

    End Sub

    Private Sub WriteSuccessToLogFile()

        ' Status 0 with an empty message: the /logfile file gets Status=0, and without /logfile
        ' nothing is shown.
        WriteStatusToLogFile(0, String.Empty)

    End Sub

    ''' <summary>
    ''' Resets the stored SQL password only when the config reports the standard instance; other
    ''' configurations keep theirs.
    ''' </summary>
    Private Sub UpgradeKfxDbConfigKey()

        Dim IKfxConfig As KFXDB.IKfxConfig = GetIKfxConfig()
        If IKfxConfig.IsAscentCaptureInstance Then
            IKfxConfig.SqlPassword = "<DATABASE_PASSWORD>"
        End If

    End Sub

    ''' <summary>
    ''' Needs a non-empty server path, otherwise throws InvalidOperationException with the
    ''' not-installed message. The DBMS is chosen only when no SQL Server instance is already
    ''' recorded, so an existing setting survives a reinstall. The SQL Server, Oracle and DB2
    ''' settings start empty and are filled from switches later.
    ''' </summary>
    Private Sub InitKfxDbConfigKey()

        If FindCaptureDirectory() Then

            Dim oConfig As KFXDB.IKfxConfig = GetIKfxConfig()
            If oConfig.SqlServerInstance = "" Then
                Dim strConfiguration As String = GetCommandLineConfiguration()

                If strConfiguration = STANDARD_CONFIGURATION Then

                    InitializeStandardConfiguration(oConfig)

                ElseIf strConfiguration = SQLSERVER_CONFIGURATION Then

                    oConfig.SetDbmsSqlServer("", "", True, "", "")

                ElseIf strConfiguration = ORACLE_CONFIGURATION Then

                    oConfig.SetDbmsOracle("", "", "")

                ElseIf strConfiguration = IBMDB2_CONFIGURATION Then

                    oConfig.SetDbmsIbmDb2("", "", "", "")

                Else

                    Throw New ArgumentOutOfRangeException("Invalid database configuration")

                End If
            End If
        Else

            Throw New InvalidOperationException(KfxResourceManager.ReplaceProductTokens(My.Resources.NotInstalled))

        End If

    End Sub

    ''' <summary>
    ''' Fixed settings for the standard instance: a named instance on this machine with SQL
    ''' authentication. The machine name is used as Environment returns it, without the upper-casing
    ''' that ProcessStandardSwitch applies.
    ''' </summary>
    Private Sub InitializeStandardConfiguration(ByRef oIKfxConfig As KFXDB.IKfxConfig)
        oIKfxConfig.SqlDatabase = "ACSystem"
        oIKfxConfig.SqlStandardInstance = Environment.MachineName & "\GaltarixCapture"
        oIKfxConfig.SqlUserID = "sa"
        oIKfxConfig.SqlPassword = "<DATABASE_PASSWORD>"
        oIKfxConfig.SqlAuthentication = True
    End Sub

    ''' <summary>
    ''' A fresh install takes the target from /Configuration. An upgrade derives it from the
    ''' existing config and so only ever picks Standard or SQL Server.
    ''' </summary>
    Private Sub InitializeDatabases()

        Dim strDatabase As String

        If Not m_bDbUpgrade Then

            'install a new database
            strDatabase = GetCommandLineConfiguration()
        Else

            'destination is either Standard or SqlServer
            Dim IKfxConfig As KFXDB.IKfxConfig = GetIKfxConfig()
            If IKfxConfig.IsAscentCaptureInstance Then
                strDatabase = STANDARD_CONFIGURATION
            Else
                strDatabase = SQLSERVER_CONFIGURATION
            End If

        End If

        If strDatabase = STANDARD_CONFIGURATION Then

            InstallStandard()

        ElseIf strDatabase = SQLSERVER_CONFIGURATION Then

            InstallSqlServer()

        ElseIf strDatabase = ORACLE_CONFIGURATION Then

            InstallOracle()

        ElseIf strDatabase = IBMDB2_CONFIGURATION Then

            InstallDb2()

        Else

            Throw New ArgumentOutOfRangeException("Invalid database configuration")

        End If

    End Sub

    ''' <summary>
    ''' Builds the standard database through InitializeACSystem on a newly created config object.
    ''' </summary>
    Private Sub InstallStandard()

        Dim oConfig As KFXDB.IKfxConfig
        oConfig = New Galtarix.ObroVia.KfxConfig()

        InitializeACSystem(oConfig)

    End Sub


    ''' <summary>
    ''' The name is inserted into the pattern as is, so callers pass plain switch names. For
    ''' example, GetCommandLineParam("ServerName") on /ServerName:"DB 1" returns DB 1. When there is
    ''' no match, the group's Value is an empty string, so callers never receive Nothing.
    ''' </summary>
    Private Function GetCommandLineParam(ByVal strParamName As String) As String

        Dim strPattern As String = String.Format("[-/]{0}[:=](""(?<param>.*?)""|(?<param>\S*))" _
            , strParamName)
        Dim mParam As Match = Regex.Match(Command(), strPattern, RegexOptions.IgnoreCase)

        Return mParam.Groups("param").Value

    End Function


    ''' <summary>
    ''' An empty value counts as absent, so /Name: with nothing after it keeps the default.
    ''' </summary>
    Private Function GetParameter(ByVal strParamName As String, ByVal strDefault As String) As String

        Dim p As String = GetCommandLineParam(strParamName)
        If p = "" Then
            p = strDefault
        End If

        Return p

    End Function


    ''' <summary>
    ''' On a fresh install the connection, CreateNewDatabase and BatchesInSqlServer switches are
    ''' read. On an upgrade none are read and the stored config decides. BatchesInSqlServer=Yes
    ''' stores batches in SQL, any other given value turns that off, and an absent switch leaves the
    ''' stored option alone.
    ''' </summary>
    Private Sub InstallSqlServer()

        Dim IKfxConfig As KFXDB.IKfxConfig
        IKfxConfig = New Galtarix.ObroVia.KfxConfig()

        Dim strCreateNewDatabase As String = ""
        Dim strBatchesInSql As String = ""

        If Not m_bDbUpgrade Then

            UpdateConfigWithSqlConnectionFromCommandLine(IKfxConfig)

            strCreateNewDatabase = GetCommandLineParam("CreateNewDatabase")

            strBatchesInSql = GetCommandLineParam("BatchesInSqlServer")

        End If

        ' With no CreateNewDatabase switch, the stored IsCreatedDatabase flag decides, so an
        ' upgrade of a database this tool created goes through CreateDatabase again.
        If strCreateNewDatabase = "" Then

            If IKfxConfig.IsCreatedDatabase Then

                strCreateNewDatabase = YES

            End If
        End If

        If strBatchesInSql <> "" Then

            IKfxConfig.BatchStorageOption = (strBatchesInSql = YES)

        End If

        ' Without both an instance and a database name there is nothing to connect to, so the
        ' dialog collects them; InstallUsingUI throws if it ends without an installed database.
        If String.IsNullOrEmpty(IKfxConfig.SqlServerInstance) Or
            String.IsNullOrEmpty(IKfxConfig.SqlDatabase) Then

            InstallUsingUI()

        Else

            Using instl As New clsDatabaseInstaller

                If strCreateNewDatabase = YES Then

                    instl.CreateDatabase(IKfxConfig)

                Else

                    instl.InstallExistingDatabase(IKfxConfig)

                End If

            End Using
        End If

    End Sub

    Private Sub UpdateConfigWithSqlConnectionFromCommandLine(ByVal oConfig As KFXDB.IKfxConfig)
        ' With SqlServer, we are merely recording information in the config so that we can connect. 
        ' We don't install anything at this moment.
        ' Default to whatever was configured.

        oConfig.SqlServerInstance = GetParameter("ServerName", oConfig.SqlServerInstance)
        ' Both settings keep their stored values unless a non-empty switch overrides them.
        oConfig.SqlDatabase = GetParameter("DatabaseName", oConfig.SqlDatabase)

        Dim strAuthentication As String = GetCommandLineParam(AUTHENTICATION)
        If strAuthentication <> "" Then
            ' This runs before the credential check below, so /Authentication:Windows /LoginID:x
            ' still clears the user ID and password.
            oConfig.SqlAuthentication = (strAuthentication = AUTHENTICATION_SQL_SERVER)
        End If


        If oConfig.SqlAuthentication Then

            oConfig.SqlUserID = GetParameter("LoginID", oConfig.SqlUserID)
            oConfig.SqlPassword = GetParameter("Password", oConfig.SqlPassword)

        Else

            oConfig.SqlUserID = String.Empty
            oConfig.SqlPassword = String.Empty

        End If
    End Sub

    ''' <summary>
    ''' The licence check runs first and throws before any config is touched. Unlike SQL Server,
    ''' each DB2 field is taken straight from its switch with no fallback to stored values, so an
    ''' absent switch blanks it. A missing server or database name sends setup to the dialog.
    ''' </summary>
    Private Sub InstallDb2()

        CheckDatabaseEnterpriseLicense()

        Dim IKfxConfig As KFXDB.IKfxConfig
        IKfxConfig = New Galtarix.ObroVia.KfxConfig()

        IKfxConfig.Db2Server = Regex.Match(Command(), "[-/]ServerName[:=](""(?<serverName>.*?)""|(?<serverName>\S*))", RegexOptions.IgnoreCase).Groups("serverName").Value
        IKfxConfig.Db2Database = Regex.Match(Command(), "[-/]DatabaseName[:=](""(?<dbname>.*?)""|(?<dbname>\S*))", RegexOptions.IgnoreCase).Groups("dbname").Value
        IKfxConfig.Db2UserID = Regex.Match(Command(), "[-/]LoginID[:=](""(?<loginId>.*?)""|(?<loginId>\S*))", RegexOptions.IgnoreCase).Groups("loginId").Value
        IKfxConfig.Db2Password = Regex.Match(Command(), "[-/]Password[:=](""(?<password>.*?)""|(?<password>\S*))", RegexOptions.IgnoreCase).Groups("password").Value

        If String.IsNullOrEmpty(IKfxConfig.Db2Server) Or
            String.IsNullOrEmpty(IKfxConfig.Db2Database) Then

            InstallUsingUI()

        Else

            Using instl As New clsDatabaseInstaller
                instl.InstallExistingDatabase(IKfxConfig)
            End Using
        End If

    End Sub

    ''' <summary>
    ''' Only the service name is required; an empty login or password still installs directly.
    ''' bInstallUI starts False, so it ends up True exactly when no service name was given.
    ''' </summary>
    Private Sub InstallOracle()

        CheckDatabaseEnterpriseLicense()

        Dim IKfxConfig As KFXDB.IKfxConfig
        Dim bInstallUI As Boolean

        IKfxConfig = New Galtarix.ObroVia.KfxConfig()
        bInstallUI = False

        IKfxConfig.OracleServiceName = Regex.Match(Command(), "[-/]ServiceName[:=](""(?<serviceName>.*?)""|(?<serviceName>\S*))", RegexOptions.IgnoreCase).Groups("serviceName").Value
        IKfxConfig.OracleUserID = Regex.Match(Command(), "[-/]LoginId[:=](""(?<loginId>.*?)""|(?<loginId>\S*))", RegexOptions.IgnoreCase).Groups("loginId").Value
        IKfxConfig.OraclePassword = Regex.Match(Command(), "[-/]Password[:=](""(?<password>.*?)""|(?<password>\S*))", RegexOptions.IgnoreCase).Groups("password").Value

        bInstallUI = bInstallUI Or (IKfxConfig.OracleServiceName = "")

        ' if the user did not specify a service name, then install it in the UI.

        If bInstallUI Then

            InstallUsingUI()

        Else

            Using instl As New clsDatabaseInstaller
                instl.InstallExistingDatabase(IKfxConfig)
            End Using
        End If

    End Sub

    ''' <summary>
    ''' /RemoteSite skips the licence check. Otherwise CheckFeatureLicense returns False on any
    ''' exception from the licence client, and the resulting EnterpriseLicenseRequiredException is
    ''' caught and logged by CommandLineInstall.
    ''' </summary>
    Private Sub CheckDatabaseEnterpriseLicense()
        ' Enterprise licensing is OK for remote sites.
        If Not Regex.IsMatch(Command(), "[/-]RemoteSite", RegexOptions.IgnoreCase) Then

            Const B_ENTERPRISE_DB_FLAG = 15
            If Not CheckFeatureLicense(B_ENTERPRISE_DB_FLAG) Then

                Throw New EnterpriseLicenseRequiredException()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Template databases are created first, then the local publishing type files are removed, and
    ''' only then is the catalog exported to XML, the order DeleteLocalPubTypeTemplates requires.
    ''' </summary>
    Private Sub InitializeAccessTemplates()

        InitializeTemplateDatabases()

        DeleteLocalPubTypeTemplates()

        Using xmlTool As New Galtarix.DBCopy.AcisDbXmlConverter
            ' export any created publishing types
            xmlTool.SimpleExportCatalogToXml()
        End Using

    End Sub

    ''' <summary>
    ''' Defaults are the machine name and site ID 1. /siteid accepts only digits, with optional
    ''' quotes, and /siteguid only hex digits and dashes. A guid that is absent or does not match
    ''' passes an empty string, which InitializeSiteInformation replaces.
    ''' </summary>
    Private Sub InitializeSiteInformationFromCommandLine()

        Dim siteName As String = Environment.MachineName
        Dim siteId As Short = 1
        Dim output As Match
        output = Regex.Match(Command(), "[-/]sitename[:=](""(?<name>.*?)""|(?<name>\S*))", RegexOptions.IgnoreCase)
        Dim outputId As Match
        outputId = Regex.Match(Command(), "[-/]siteid[:=]""?(?<id>\d+)""?", RegexOptions.IgnoreCase)
        Dim outputGuid As Match
        outputGuid = Regex.Match(Command(), "[-/]siteguid[:=]""?(?<guid>[0-9a-f\-]*)""?", RegexOptions.IgnoreCase)
        If output.Success Then

            siteName = output.Groups("name").Value

        End If

        If outputId.Success Then

            ' A value above 32767 fails this conversion with an OverflowException, which is not
            ' among the types CommandLineInstall catches.
            siteId = CType(outputId.Groups("id").Value, Short)

        End If

        InitializeSiteInformation(siteName, siteId, outputGuid.Groups("guid").Value)

    End Sub

    ''' <summary>
    ''' Acts only when the saved site name is non-empty, and calls CleanUp only after the site
    ''' record has been written.
    ''' </summary>
    Private Sub InitializeSiteInformationFromFile()

        Dim oClsSiteInformation As New clsSiteInformation

        If Not String.IsNullOrEmpty(oClsSiteInformation.SiteName) Then

            InitializeSiteInformation(oClsSiteInformation.SiteName, _
            oClsSiteInformation.SiteID, _
            oClsSiteInformation.SiteGuid)

            oClsSiteInformation.CleanUp()

        End If

    End Sub

    ''' <summary>
    ''' Values are resolved in order. An empty GUID becomes a new braced GUID from format "B". A
    ''' site ID of zero, which is what Nothing compares equal to for Integer, takes the stored ID,
    ''' and an empty name takes the stored name. A GUID already stored on the site replaces the
    ''' argument in every case, so the site keeps its identity.
    ''' </summary>
    Private Sub InitializeSiteInformation(ByVal strSiteName As String, ByVal nSiteId As Integer, ByVal strSiteGuid As String)

        If strSiteGuid = "" Then

            strSiteGuid = Guid.NewGuid().ToString("B")

        End If

        Dim siteInfo As AbsSiteInfo = AbsLogin.SiteInfo

        If nSiteId = Nothing Then

            nSiteId = siteInfo.SiteID

        End If

        If strSiteName = "" Then

            strSiteName = siteInfo.SiteName

        End If

        ' an existing site GUID is kept
        If siteInfo.SiteGUID <> "" Then
            strSiteGuid = siteInfo.SiteGUID
        End If

        ' The ID is narrowed to Short here, so values outside the Short range fail at this call.
        siteInfo.InitSiteRecord(CType(nSiteId, Short), strSiteName, strSiteGuid)

    End Sub

    Private Sub RegisterReleaseScripts()

        ' Both paths are wrapped in quotes so spaces in the install path survive. Shell is called
        ' with Wait set to False, so registration starts and this method returns without waiting
        ' for it.
        Dim cmdLine As String = """" + AscentInfo.ExePath + "\RegAscSC.exe"" /s /n /f """ + AscentInfo.ExePath + "\AscRelSC.inf"""
        Shell(cmdLine, AppWinStyle.MinimizedNoFocus, False, -1)

    End Sub

    ''' <summary>
    ''' A present but empty switch returns an empty string, which later fails as an invalid
    ''' configuration. A value with a space needs quotes: /Configuration:"SQL Server" gives SQL
    ''' Server, while the bare form stops at the space.
    ''' </summary>
    Private Function GetCommandLineConfiguration() As String

        Dim output As Match
        output = Regex.Match(Command(), "[-/]Configuration[:=](""(?<config>.*?)""|(?<config>\S*))", RegexOptions.IgnoreCase)
        If output.Success Then

            Return output.Groups("config").Value

        Else
            Return STANDARD_CONFIGURATION

        End If

    End Function

    ''' <summary>
    ''' The dialog is told it is doing a database install, and whether /RemoteSite was given, before
    ''' it opens. Afterwards a freshly read config decides success, and
    ''' DatabaseNotConfiguredException is thrown when it still reports no installed database.
    ''' </summary>
    Private Sub InstallUsingUI()

        Using frmMain
            frmMain.IsInstallingDatabase = True
            frmMain.IsRemoteSiteInstallation = Regex.IsMatch(Command(), "[-/]RemoteSite", RegexOptions.IgnoreCase)

            frmMain.ShowDialog()
        End Using

        Dim IKfxConfig As KFXDB.IKfxConfig = GetIKfxConfig()
        If Not IKfxConfig.IsDatabaseInstalled Then

            Throw New DatabaseNotConfiguredException()

        End If

    End Sub

    ''' <summary>
    ''' /ReInstall opens the existing database exclusively and deletes it before Create. The
    ''' installed flag is set as soon as Create succeeds, before the admin connection writes the
    ''' default values.
    ''' </summary>
    Private Sub InitializeACSystem(ByRef oConfig As KFXDB.IKfxConfig)

        Using kdoDb As New KdoDatabaseRtc()

            If Regex.IsMatch(Command(), "[/-]ReInstall", RegexOptions.IgnoreCase) Then

                kdoDb.OpenExclusive()
                kdoDb.Delete()

            End If

            kdoDb.Create()

            oConfig.IsDatabaseInstalled = True

            kdoDb.OpenAdmin()
            kdoDb.InitDefaultValues()

        End Using

    End Sub

    ''' <summary>
    ''' Builds the batch database template and then the publishing type template, each on its own
    ''' connection. A failure goes through RecreateMdb once: a recognized error rebuilds the file
    ''' and retries, while any other error, or a second failure, propagates.
    ''' </summary>
    Private Sub InitializeTemplateDatabases()

        Using kdoDb As New KdoDatabaseRtc()

            ' Create the batch database template

            Try

                kdoDb.CreateEmptyDb()

            Catch ex As Exception

                If Not RecreateMdb(kdoDb) Then
                    Throw
                Else
                    kdoDb.CreateEmptyDb()
                End If

            End Try

            ' The template is closed and reopened through OpenEmptyDb before the default values
            ' are written into it.
            kdoDb.Close()

            kdoDb.OpenEmptyDb(True, True)
            kdoDb.InitDefaultValues()

        End Using

        Using kdoDb As New KdoDatabaseRtc()

            Try

                ' Initiailize the publishing type template

                kdoDb.CreatePubTypeTemplate()

            Catch ex As Exception

                If Not RecreateMdb(kdoDb) Then
                    Throw
                Else
                    kdoDb.CreatePubTypeTemplate()
                End If

            End Try

        End Using
    End Sub

    ''' <summary>
    ''' Reads Err.Number, which the caller's Catch has just set, so this must be called from inside
    ''' that Catch. Only the low 16 bits are compared; any number whose low word is &amp;HFA6, such
    ''' as &amp;H80040FA6, takes the rebuild path.
    ''' </summary>
    Private Function RecreateMdb(ByVal oKdoDb As KdoDatabaseRtc) As Boolean

        Dim bRetValue As Boolean = True
        Dim strDbFile As String

        ' Microsoft JET Database Engine (0x80004005)
        ' Unrecognized database format

        ' mask off the upper 16 bits - that contains the fac_win32 code (fac_win32 = 7) 
        ' or 0x7..............., then remove that by masking with 0xFFFF.
        Select Case Err.Number And &HFFFF

            Case &HFA6 ' Unrecognized database format
                ' delete and re-create bad mdb

                strDbFile = oKdoDb.Name
                ' The name is captured and the connection closed before the file is deleted and
                ' recreated empty at the same path with the given locale and code page options;
                ' the caller then retries its create step.
                oKdoDb.Close()

                ' if this fails, then bubble up
                System.IO.File.Delete(strDbFile)
                Dim oDB As Galtarix.DAO.Interop.Database = _
                    UpgradeSupport.DAODBEngine_definst.Workspaces(0).CreateDatabase(strDbFile, ";LANGID=0x0409;CP=1252;COUNTRY=0;pwd=<DATABASE_PASSWORD>")
                oDB.Close()
            Case Else
                ' Any other error returns False, and the caller rethrows the original exception.
                bRetValue = False
        End Select

        Return bRetValue

    End Function


    ' DeleteLocalPubTypeTemplates
    ' Use before calling XMLPUBTYPES to import any .pub files from the local pubtype folder. Any 
    ' publishing types stored in the database will overwrite these.

    Sub DeleteLocalPubTypeTemplates()

        ' Deletes every file directly inside LocalPath\PubTypes, leaving subfolders alone;
        ' GetFiles throws if the folder does not exist.
        Dim strFileName As String
        For Each strFileName In System.IO.Directory.GetFiles(System.IO.Path.Combine(AscentInfo.LocalPath, "PubTypes"))

            System.IO.File.Delete(strFileName)

        Next

    End Sub

    ''' <summary>
    ''' With /logfile, the named file is overwritten with three lines, for example [Error], Status=1
    ''' and Message= followed by the text; the header is written for successes too. Without
    ''' /logfile, only a non-empty message is shown, in a message box.
    ''' </summary>
    Private Sub WriteStatusToLogFile(ByVal nStatus As Integer, ByVal strErrorMessage As String)

        ' see if logfile switch was passed in
        Dim output As Match
        output = Regex.Match(Command(), "[-/]logfile[:=](""(?<param>.*?)""|(?<param>\S*))", _
            RegexOptions.IgnoreCase)

        If output.Success Then

            Dim strFile As String
            strFile = output.Groups("param").Value

            Using sw As New StreamWriter(strFile)
                sw.WriteLine("[Error]")
                sw.Write("Status=")
                sw.WriteLine(nStatus)
                sw.Write("Message=")
                sw.WriteLine(strErrorMessage)
            End Using

        Else

            If Not String.IsNullOrEmpty(strErrorMessage) Then

                ShowMsgBox(strErrorMessage)

            End If

        End If

    End Sub

    ' UserLogin
    ' Displays an error message if the logged in user does not have the modify right.
    ' Returns true if the logged in user can successfully log in to the system.

    Public Function UserLogin() As Boolean

        ' Returns True only when the user validates and holds the admin utility right. An init
        ' failure is logged and shown, then returns False. A missing right shows a warning and
        ' returns False, and a failed validation returns False with no message here.
        Using oProfileCapture As New ProfileCapture()

            Try

                oProfileCapture.InitProfileCapture()

            Catch ex As Exception

                Dim mbCurrentMethod As MethodBase = MethodInfo.GetCurrentMethod()
                Dim strFunction As String = mbCurrentMethod.DeclaringType.Name & "." & mbCurrentMethod.Name

                Dim strMessage As String = String.Format(My.Resources.BatchCatErr, Err.Number, Err.Description)

                LogError(0, strFunction, Err.Erl, strMessage, True)

                Return False

            End Try

            ' The splash screen is closed before validation so the login prompt is not hidden
            ' behind it.
            My.Application.CloseSplashScreen()

            If oProfileCapture.ValidateUser(bShowUI:=True) Then

                ' Requires the administration utility right on the profile table, passed as its numeric
                ' value in text form.
                If Not oProfileCapture.HasRight(TableType.ProfileTable, _
                    ProfileRight.AdminUtilityRight.ToString("d")) Then

                    ShowMsgBox(My.Resources.AccessRightsError, MsgBoxStyle.Exclamation)
                Else
                    Return True
                End If

            End If

            Return False

        End Using

    End Function

#Region "Security Boost"

    ''' <summary>
    ''' The security boost object is initialized on the first call only. A COMException that
    ''' SecurityBoostException recognizes is wrapped in one, and any other COMException is rethrown
    ''' unchanged.
    ''' </summary>
    Sub UpdateSecurityBoostConfig(ByRef bEnable As Boolean, ByRef strUserInfo As String, ByRef strPwd As String)

        Try
            If g_oACBoost Is Nothing Then
                g_oACBoost = New CBst
                g_oACBoost.Init("<SECURITY_BOOST_KEY>")
            End If


            g_oACBoost.Update(bEnable, strUserInfo, strPwd)

        Catch ex As COMException

            If SecurityBoostException.IsSecurityBoostException(ex) Then

                Throw New SecurityBoostException(ex)

            Else

                Throw

            End If

        End Try

    End Sub
#End Region

#Region "Batch Catalog"

    Public Sub CompactBCDB()

        g_oBatchCatDBAdmin.Compact()

    End Sub

    Public Sub RepairBCDB()

        g_oBatchCatDBAdmin.Repair()

    End Sub

    ' CompactDB
    ' The tricky part about compacting a batch Db is getting the autonumbers correct afterward.

    Public Sub CompactDB(ByVal sSrc As String, ByRef lBatchId As Integer)

        Using oKdoDb As New KdoDatabaseRtc()

            oKdoDb.OpenMdbConnection(sSrc, True)

            oKdoDb.Compact()

            If lBatchId <> Nothing Then

                RebuildBatchAutoNumbers(oKdoDb, lBatchId)

            End If

        End Using

    End Sub

#End Region

    ''' <summary>
    ''' Because a backslash is always appended, an empty or blank server path gives "\" of length 1
    ''' and the function returns False; "C:\srv" gives "C:\srv\" and True. CaptureDirectory is
    ''' updated either way.
    ''' </summary>
    Public Function FindCaptureDirectory() As Boolean

        CaptureDirectory = Trim(AscentInfo.ServerPath) & "\"

        If Len(CaptureDirectory) > 1 Then

            FindCaptureDirectory = True

        End If

    End Function

    ''' <summary>
    ''' Upper-case hex left-padded with zeros to eight digits: 26 gives "1A" and then "0000001A". A
    ''' negative ID already has eight digits, so -1 gives "FFFFFFFF".
    ''' </summary>
    Function Make8Hex(ByRef nID As Integer) As String

        Dim nLen As Integer

        Make8Hex = Hex(nID)
        nLen = Len(Make8Hex)

        If nLen < 8 Then

            Make8Hex = New String("0"c, 8 - nLen) + Make8Hex

        End If

    End Function

    ''' <summary>
    ''' Adds nothing when batches are stored in SQL. Each row adds the batch name, the external ID
    ''' as Tag, a "B" marker and the batch file path; ID 26 gives
    ''' CaptureDirectory\BatchDB\0000001A.mdb, so FindCaptureDirectory must have run first.
    ''' </summary>
    Public Sub GetBatchCatItems(ByRef ctlList As System.Windows.Forms.ListView)

        Dim item As System.Windows.Forms.ListViewItem
        Dim oBatches As IKfxCollection
        Dim sDir As String

        ' Batches are either stored as files in \BatchDB\ or as table rows.
        If BatchesAreInSQL() Then
            Exit Sub
        End If

        sDir = Path.Combine(CaptureDirectory, "BatchDB\")

        Using oClient As New BatchCatDbClientRtc
            oBatches = oClient.GetBatches()
            For Each Batch As BatchCatalogRow In oBatches

                item = ctlList.Items.Add(Batch.BatchName)
                item.Tag = Batch.ExternalBatchID
                item.SubItems.Add("B")
                item.SubItems.Add(sDir + Make8Hex(Batch.ExternalBatchID) + ".mdb")

            Next
        End Using

    End Sub

    ''' <summary>
    ''' The message box is optional, but the entry is always passed to AbsLogin.LogError, which logs
    ''' in on first use.
    ''' </summary>
    Public Sub LogError(ByVal lErrorNumber As Integer,
            ByVal strSource As String, ByVal lLineNumber As Integer,
            ByVal strMessage As String, Optional ByVal bShow As Boolean = False)

        If bShow Then

            Dim strMsg As String = _
                String.Format(My.Resources.LogError, lErrorNumber, strMessage)

            ShowMsgBox(strMsg, MsgBoxStyle.Exclamation)

        End If

        AbsLogin.LogError(24, strSource, lLineNumber, 0, lErrorNumber, 0, 0, strMessage, "", "")

    End Sub

    Public Function ShowMsgBox(ByVal strMessage As String) As MsgBoxResult

        Return ShowMsgBox(strMessage, MsgBoxStyle.OkOnly)

    End Function

    Public Function ShowMsgBox(ByVal strMessage As String, ByVal eStyle As MsgBoxStyle) As MsgBoxResult

        ' Every message box is titled with the main form's caption.
        Return MsgBox(strMessage, eStyle, frmMain.Text)

    End Function

    ''' <summary>
    ''' A number whose low 16 bits equal 1003 gets the enterprise licence message. Any other number
    ''' gets the low-level prefix plus Err.Description, which is read from the current Err rather
    ''' than from the argument, so this is only meaningful while the caught error is still current.
    ''' </summary>
    Function FormatSBErrorMessage(ByVal lErrorNumber As Integer) As String

        If (lErrorNumber And &HFFFF) = 1003 Then

            Return KfxResourceManager.ReplaceProductTokens(My.Resources.SBNoEnterpriseLic)

        Else

            Return My.Resources.SBLowLevelErrPrefix & vbNewLine & Err.Description

        End If

    End Function

    ' CheckFeatureLicense
    ' Connect to the License Server.
    Public Function CheckFeatureLicense(ByRef lLicenseID As Integer) As Boolean

        Try

            Using leClient As New Galtarix.RENLETEC.ACLicClnt.LicClientConnection


                leClient.InitWithName("AcDbutil License Check")
                Dim bAdminLic As Integer
                leClient.CheckFeatureLicense(lLicenseID, bAdminLic)
                Return True

            End Using

        Catch ex As Exception

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Returns a new config object with its password set on every call, so settings written through
    ''' one instance are seen by later calls only as far as the config object itself persists them.
    ''' </summary>
    Public Function GetIKfxConfig() As KFXDB.IKfxConfig

        Dim IKfxConfig As New Galtarix.ObroVia.KfxConfig
        IKfxConfig.Password = "<CONFIG_PASSWORD>"

        Return IKfxConfig

    End Function

    ''' <summary>
    ''' On first access, logs in with empty credentials and registers the application with the entry
    ''' assembly's file version formatted as major.minor.build with two and four digits; file
    ''' version 11.5.12 gives "11.05.0012".
    ''' </summary>
    Public ReadOnly Property AbsLogin() As Galtarix.AbsDB.AbsLogin
        Get
            If m_oAbsLogin Is Nothing Then
                Dim fileVersion As FileVersionInfo = FileVersionInfo.GetVersionInfo(Assembly.GetEntryAssembly.Location)
                m_oAbsLogin = New CAbsLogin()
                ' Initialize AbsLogin object
                m_oAbsLogin.Login("", "")
                m_oAbsLogin.SetAppInfo("DBUtil", String.Format("{0}.{1:D2}.{2:D4}", fileVersion.FileMajorPart, fileVersion.FileMinorPart, fileVersion.FileBuildPart))
            End If
            Return m_oAbsLogin
        End Get
    End Property

    ''' <summary>
    ''' Exceptions from the client are not caught here and reach the caller.
    ''' </summary>
    Function GetBatchesCount() As Integer

        Using client As New BatchCatDbClientRtc(True)

            ' If this call fails, then either there is just no batch catalog Db or the remote site is not available.

            Return client.GetBatchCount()

        End Using

    End Function

    ''' <summary>
    ''' Collects every table below the two top-level schema tables into one dictionary and rebuilds
    ''' them with no filter and batch ID 0. It then rebuilds the runtime tables once for each row of
    ''' Batch, filtered to that batch.
    ''' </summary>
    Private Sub RebuildBatchCatalogAutoNumbers()

        Dim nBatchId As Integer

        Dim tables As New System.Collections.Generic.Dictionary(Of String, KfxTable)()
        Dim strWhere As String = String.Empty
        nBatchId = 0
        Using oKdoDb As New KdoDatabaseRtc()

            oKdoDb.Open()

            ' Rebuild top-level tables first
            Dim oParentTable As KfxTable = oKdoDb.Schema.Table("AscentCaptureSetup")
            AddChildTablesToRebuild(oKdoDb, oParentTable, tables)

            oParentTable = oKdoDb.Schema.Table("AscentCaptureAdministrativeCatalog")
            AddChildTablesToRebuild(oKdoDb, oParentTable, tables)

            ' Batch ID 0 makes RebuildTableAutoNumbers use the ACS autonumber type for these
            ' catalog-wide tables.
            RebuildAutoNumbersOnAllTables(oKdoDb, strWhere, tables, nBatchId)

            ' rebuild runtime tables for batch catalog
            Using oRs As New KdoRecordsetRtc(oKdoDb, "SELECT BatchID FROM Batch")
                While Not oRs.EOF

                    nBatchId = oRs.FieldValueInteger(0)
                    RebuildBatchAutoNumbers(oKdoDb, nBatchId)

                    oRs.MoveNext()
                End While
            End Using

        End Using

    End Sub

    ''' <summary>
    ''' Rebuilds the runtime tables for one batch; batch 42 gives the filter " WHERE BatchID=42",
    ''' whose leading space lets it be appended directly after the table name.
    ''' </summary>
    Private Sub RebuildBatchAutoNumbers(ByVal oDatabase As KdoDatabase, ByVal lBatchId As Integer)

        Dim tables As New System.Collections.Generic.Dictionary(Of String, KfxTable)()
        Dim strWhere As String

        Dim oParentTable As KfxTable = oDatabase.Schema.Table("AscentCaptureRuntime")
        strWhere = " WHERE BatchID=" & lBatchId

        AddChildTablesToRebuild(oDatabase, oParentTable, tables)
        RebuildAutoNumbersOnAllTables(oDatabase, strWhere, tables, lBatchId)

    End Sub

    Private Sub RebuildAutoNumbersOnAllTables(ByVal oDatabase As KdoDatabase, ByVal strWhere As String, ByVal oTables As Dictionary(Of String, KfxTable), ByVal lBatchId As Integer)

        Dim oTable As KfxTable
        For Each oTable In oTables.Values

            RebuildTableAutoNumbers(oDatabase, strWhere, oTable, lBatchId)

        Next

    End Sub


    ''' <summary>
    ''' Walks the schema depth-first from the parent and adds only its descendants, never the parent
    ''' itself. The ContainsKey check keeps each table once and stops the walk at any table already
    ''' reached.
    ''' </summary>
    Private Sub AddChildTablesToRebuild(ByVal oDatabase As KdoDatabase, ByVal oParentTable As KfxTable, ByVal oTables As System.Collections.Generic.Dictionary(Of String, KfxTable))

        Dim oChildTable As KfxTable
        Dim nChild As Integer
        Dim strTable As String

        ' Add their children.
        For nChild = 0 To oParentTable.ChildCount - 1
            oChildTable = oDatabase.Schema.Table(oParentTable.Child(nChild))
            strTable = oChildTable.Name
            If Not oTables.ContainsKey(strTable) Then
                oTables.Add(strTable, oChildTable)
                ' Add this table's children
                AddChildTablesToRebuild(oDatabase, oChildTable, oTables)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Only tables with a primary key constraint whose first field is real, and of long, FID or
    ''' string type, are handled. The next free value is the column maximum plus one, or 1 for an
    ''' empty table. The stored counter is inserted if missing, raised if below that value, and
    ''' never lowered.
    ''' </summary>
    Private Sub RebuildTableAutoNumbers(ByRef oDatabase As KdoDatabase, ByRef strWhere As String, ByRef oTable As KfxTable, ByRef lBatchId As Integer)

        Dim oConstraint As KfxConstraint
        Dim strPrimaryKey As String
        Dim lMaxId As Integer
        Dim lType As AutoNumberType
        Dim eType As KfxDataType
        Dim bUpdate As Boolean
        Dim oCmd As KdoCommand

        oConstraint = oTable.PrimaryKeyConstraint

        If oConstraint Is Nothing Then

            ' Tables with single primary keys are the only autonumbered tables.
            Exit Sub

        End If

        strPrimaryKey = oConstraint.Field(0)
        If oTable.Field(strPrimaryKey).IsFake Then

            ' Skip parent tables of autonumbered tables. 
            Exit Sub

        End If
        eType = oTable.Field(strPrimaryKey).DataType

        ' Autonumbers identify integer, FID and string fields. 
        If eType = KfxDataType.kdtLong Or eType = KfxDataType.kdtFID Or eType = KfxDataType.kdtString Then

            ' Get the current maximum value
            ' Note: You can't optimize this to be MAX(ID)+1, since GetNextAutoNumber can reserve
            ' a block of numbers at once. If you query GetNextAutoNumber with the additional numbers 
            ' in the series to be reserved, you get the last number reserved.
            Dim strSQL As String =
                "SELECT MAX(" & strPrimaryKey & ") FROM " & oTable.Name & strWhere
            Using rs As New KdoRecordsetRtc(oDatabase, strSQL)

                Dim vKey As Object = rs.Value(0)
                ' MAX over no rows gives NULL, so an empty table or batch starts numbering at 1.
                If IsDBNull(vKey) Then
                    lMaxId = 1
                Else
                    lMaxId = rs.FieldValueInteger(0) + 1    ' next one available
                End If
            End Using

            ' Check if it's an initial insert into this table or update to the next autonumber.
            If lBatchId = Nothing Then

                lType = AutoNumberType.ACS
            Else

                lType = AutoNumberType.BCS_ACS

            End If

            ' Check the current value of the autonumber. 
            bUpdate = True

            ' The lookup names its column parameter strColumnName, while the insert and set
            ' procedures below take strColumn.
            oCmd = oDatabase.GetNewCommand("procGetAutoNumber", Galtarix.IKdoLib.CommandType.StoredProcedure)
            oCmd.AddParameter("lType", lType)
            oCmd.AddParameter("lBatchID", lBatchId)
            oCmd.AddParameter("strColumnName", strPrimaryKey, Len(strPrimaryKey))

            Using rs As New KdoRecordsetRtc(oCmd)

                If rs.EOF Then

                    oCmd = oDatabase.GetNewCommand("procInsertAutoNumber", Galtarix.IKdoLib.CommandType.StoredProcedure)

                Else

                    oCmd = oDatabase.GetNewCommand("procSetNextAutoNumber", Galtarix.IKdoLib.CommandType.StoredProcedure)

                    ' For example, a stored NextID of 40 with a column maximum of 41 gives lMaxId
                    ' 42 and the counter is set to 42, while a stored NextID of 50 is left as it
                    ' is.
                    If rs.FieldValueInteger("NextID") >= lMaxId Then

                        bUpdate = False

                    End If

                End If
            End Using

            ' oCmd now holds the insert or set command chosen inside the Using, and its parameters
            ' are added only after the lookup recordset has closed.
            If bUpdate Then
                oCmd.AddParameter("lType", lType)
                oCmd.AddParameter("lBatchID", lBatchId)
                oCmd.AddParameter("strColumn", strPrimaryKey, Len(strPrimaryKey))
                oCmd.AddParameter("lNextID", lMaxId)

                oCmd.Execute(True)

            End If

        End If

    End Sub

    Public Function BatchesAreInSQL() As Boolean
        Dim IKfxConfig As KFXDB.IKfxConfig

        IKfxConfig = GetIKfxConfig()
        Return IKfxConfig.BatchStorageOption

    End Function

    ''' <summary>
    ''' Overwrites bcinfo.txt with one schema line per entry; the path is joined by plain
    ''' concatenation, so CaptureDirectory must already end in a backslash.
    ''' </summary>
    Public Sub DumpSchema()

        Dim oBcDbSchema As List(Of String) = g_oBatchCatDBAdmin.GetSchema2()
        Using sFile As New StreamWriter(CaptureDirectory & "BatchDB\Catalog\bcinfo.txt", False)

            For Each strLine As String In oBcDbSchema

                sFile.WriteLine(strLine)

            Next

        End Using

    End Sub

    ''' <summary>
    ''' Reads the version and service pack over a short exclusive connection, stops with a log entry
    ''' unless the base version is kdbVersionBaseSp1, and stops silently when the pack is already
    ''' current. The patch runs over a second exclusive connection. Any exception is logged with
    ''' m_strSP, so a failure during the update names the target pack.
    ''' </summary>
    Public Sub PatchDatabases()

        Dim strProcedure As String = "PatchDatabases"
        Try


            Dim mbCurrentMethod As MethodBase = MethodInfo.GetCurrentMethod()
            strProcedure = mbCurrentMethod.DeclaringType.Name & "." & _
                mbCurrentMethod.Name

            Using oKdoDb As New KdoDatabaseRtc()

                oKdoDb.OpenExclusive()

                Dim nDbVersionNumber As Short = GetDbVersionNumber(oKdoDb)
                Dim nDbServicePackNumber As Short = GetDbServicePackNumber(oKdoDb)

                oKdoDb.Close()

                If nDbVersionNumber <> Galtarix.IKdoLib.KfxDatabaseVersion.kdbVersionBaseSp1 Then

                    LogError(0, strProcedure, Err.Erl, My.Resources.PatchUnpatchInvalidDbVersion)

                    Exit Sub

                End If

                If nDbServicePackNumber >= Galtarix.IKdoLib.KfxServicePackNum.kdfSPNumCurrent Then

                    Exit Sub

                End If

                oKdoDb.OpenExclusive()

                PatchSP(nDbServicePackNumber, oKdoDb)

                oKdoDb.Close()

                Dim ePrevVersion As KFXDB.ACVersionsEnum = GetPreviousVersionFromConfig()
                ' Users and roles are created only for the standard instance; the stats role
                ' permissions below also cover SQL Server.
                If GetIKfxConfig().IsAscentCaptureInstance Then

                    oKdoDb.InitCreateUsersRolesForUpgrade()

                End If

                ' on sql server, the CAPTURERUNTIMESTATS role is used to enable
                ' select permission on the AscentCaptureRuntime table for
                ' the AC Dbstats application.
                ' on Standard, dbstats provides its own account, and the dbstats role is
                ' not created.
                ' We need to use the default ascapp to grant permissions to the role /user
                If GetIKfxConfig().IsAscentCaptureInstance Or GetIKfxConfig().IsDBMSSqlServer Then

                    oKdoDb.OpenExclusive()
                    oKdoDb.GrantPermissionsToACStatsRole()
                    oKdoDb.Close()

                End If


                LogError(0, strProcedure, Err.Erl, My.Resources.PatchSuccessful)

            End Using

        Catch ex As Exception

            Dim strError As String = ex.Message & " " & "(" & m_strSP & ")"

            LogError(Err.Number, strProcedure, Erl(), strError)

        End Try

    End Sub

    ''' <summary>
    ''' Refuses a database with the wrong base version, one with no patch or already at the target,
    ''' and one above the current pack, logging each case. Security objects are reverted only when
    ''' going all the way back to 0 on SQL Server, while the connection is still open. Stats role
    ''' permissions are then revoked under the same conditions PatchDatabases uses to grant them.
    ''' </summary>
    Public Sub UnPatchDatabases(ByVal eTargetPatchNum As Galtarix.IKdoLib.KfxServicePackNum)
        Dim strProcedure As String = "UnPatchDatabases"
        Try


            Dim mbCurrentMethod As MethodBase = MethodInfo.GetCurrentMethod()
            strProcedure = mbCurrentMethod.DeclaringType.Name & "." & _
                mbCurrentMethod.Name

            Using oKdoDb As New KdoDatabaseRtc()

                oKdoDb.OpenExclusive()

                Dim nDbVersionNumber As Short = GetDbVersionNumber(oKdoDb)
                Dim nDbServicePackNumber As Short = GetDbServicePackNumber(oKdoDb)

                If nDbVersionNumber <> Galtarix.IKdoLib.KfxDatabaseVersion.kdbVersionBaseSp1 Then

                    LogError(0, strProcedure, Err.Erl, My.Resources.PatchUnpatchInvalidDbVersion)

                    Exit Sub

                End If

                ' we cannot unpatch, if there is no patch OR we already have the target values
                ' The default value -- for those that do not store a value -- is kdfSPNumRTM. We don't patch that value.
                If nDbServicePackNumber = 0 OrElse nDbServicePackNumber = eTargetPatchNum Then

                    LogError(0, strProcedure, Err.Erl, My.Resources.DbIsAlreadyUnPatched)

                    Exit Sub

                ElseIf nDbServicePackNumber > Galtarix.IKdoLib.KfxServicePackNum.kdfSPNumCurrent Then

                    LogError(0, strProcedure, Err.Erl, My.Resources.UnpatchUnknownSpNumber)

                    Exit Sub

                End If

                UnPatchSP(nDbServicePackNumber, oKdoDb, eTargetPatchNum)

                If eTargetPatchNum = 0 Then
                    If GetIKfxConfig().IsDBMSSqlServer Then
                        oKdoDb.RevertSecurityObjects()
                    End If

                End If

                oKdoDb.Close()

                If GetIKfxConfig().IsAscentCaptureInstance Or GetIKfxConfig().IsDBMSSqlServer Then

                    oKdoDb.OpenExclusive()
                    oKdoDb.RevokePermissionsToACStatsRole()
                    oKdoDb.Close()

                End If

                LogError(0, strProcedure, Err.Erl, My.Resources.UnPatchSuccessful)

            End Using

        Catch ex As Exception

            Dim strError As String = ex.Message & " " & "(" & m_strSP & ")"

            LogError(Err.Number, strProcedure, Erl(), strError)

        End Try

    End Sub


    ''' <summary>
    ''' Reports status 0 if the database can be opened exclusively and 1 otherwise. The connection
    ''' is released at once, and with an empty message nothing is shown when /logfile is absent.
    ''' </summary>
    Public Sub TryExclusiveDatabaseConnection()

        Try

            Using oKdoDb As New KdoDatabaseRtc()

                oKdoDb.OpenExclusive()

            End Using

            WriteStatusToLogFile(0, String.Empty)

        Catch ex As Exception

            WriteStatusToLogFile(1, String.Empty)

        End Try

    End Sub

    ''' <summary>
    ''' The localization ID is passed as the message, so without /logfile it appears in a message
    ''' box when it is non-empty.
    ''' </summary>
    Public Sub LocalizationID()

        Try
            Dim oVariables As New Galtarix.ValvoNia.VariableInterface

            WriteStatusToLogFile(0, oVariables.LocalizationID)

        Catch ex As Exception

            WriteStatusToLogFile(1, String.Empty)

        End Try

    End Sub

    ''' <summary>
    ''' Reads the pack number from the row with PublishedBatchDefID 0 and returns 0 when there is no
    ''' such row.
    ''' </summary>
    Public Function GetDbServicePackNumber(ByRef oKdoDb As KdoDatabase) As Short

        Const strSQLSP = "SELECT ServicePackNum FROM DatabaseVars WHERE PublishedBatchDefID = 0"
        Dim nSP As Short = 0

        Using Rs As New KdoRecordsetRtc(oKdoDb, strSQLSP)
            If Not Rs.EOF Then
                nSP = Rs.FieldValueShort("ServicePackNum")
            End If
        End Using

        Return nSP

    End Function

    ''' <summary>
    ''' Returns the largest version number stored in DatabaseVars, or 0 when the table has no rows.
    ''' </summary>
    Public Function GetDbVersionNumber(ByRef oKdoDb As KdoDatabase) As Short

        Const strSQLVersion = "SELECT DISTINCT VersionNumber FROM DatabaseVars"
        Dim nVer As Short = 0

        Using Rs As New KdoRecordsetRtc(oKdoDb, strSQLVersion)

            While Not Rs.EOF

                If Rs.FieldValueShort("VersionNumber") > nVer Then

                    nVer = Rs.FieldValueShort("VersionNumber")

                End If
                Rs.MoveNext()
            End While

        End Using

        Return nVer

    End Function

    ''' <summary>
    ''' A database at the AcRT pack on Oracle first has three named indexes or constraints dropped.
    ''' Any pack below current then runs the updater from the stored schema version, with m_strSP
    ''' naming the target only while the update runs.
    ''' </summary>
    Private Sub PatchSP(ByVal nDbServicePack As Integer, ByVal oKdoDb As KdoDatabase)

        Dim IKfxConfig As KFXDB.IKfxConfig

        If CType(Galtarix.IKdoLib.KfxServicePackNum.kdfSPNumAcRT, Integer) = nDbServicePack Then
            IKfxConfig = GetIKfxConfig()

            If IKfxConfig.IsDBMSOracle Then

                DropIndexIfExists(oKdoDb, "AcisCFailoverSite", "CI_AcisCFailoQ5683")
                DropIndexIfExists(oKdoDb, "AcisRCentralSite", "CI_AcisRCentrQ3604")
                DropIndexIfExists(oKdoDb, "AcisCBatchClass", "CI_AcisCBatchQ1840")

            End If

        End If

        If CType(Galtarix.IKdoLib.KfxServicePackNum.kdfSPNumCurrent, Integer) > nDbServicePack Then

            m_strSP = Galtarix.IKdoLib.KfxServicePackNum.kdfSPNumCurrent.ToString()

            Dim updater As New Galtarix.DatabaseMaintenance.Updater(oKdoDb)
            updater.Update(oKdoDb.ReadSchemaVersion())

            m_strSP = ""

        End If


    End Sub

    ''' <summary>
    ''' The starting version is always the current pack on kdbVersionBaseSp1, whatever
    ''' nDbServicePack holds, and the target shares that base with the requested pack number.
    ''' </summary>
    Private Sub UnPatchSP(ByVal nDbServicePack As Integer, ByVal oKdoDb As KdoDatabase, ByVal eTargetPatchNum As Galtarix.IKdoLib.KfxServicePackNum)

        m_strSP = Galtarix.IKdoLib.KfxServicePackNum.kdfSPNumCurrent.ToString()

        Dim updater As New Galtarix.DatabaseMaintenance.Updater(oKdoDb)

        ' always going from the current service pack to a lower one
        Dim current As New Galtarix.IKdoLib.KfxSchemaVersionClass
        current.DatabaseVersion = Galtarix.IKdoLib.KfxDatabaseVersion.kdbVersionBaseSp1
        current.ServicePackNumber = Galtarix.IKdoLib.KfxServicePackNum.kdfSPNumCurrent

        Dim target As New Galtarix.IKdoLib.KfxSchemaVersionClass
        target.DatabaseVersion = Galtarix.IKdoLib.KfxDatabaseVersion.kdbVersionBaseSp1
        target.ServicePackNumber = eTargetPatchNum

        updater.Update(current, target)

        m_strSP = ""

    End Sub

    ''' <summary>
    ''' The view is dropped before it is recreated from its schema definition, because both
    ''' statements use the same name; each statement uses the DBMS-specific SQL.
    ''' </summary>
    Private Sub AlterView(ByRef oDatabase As KdoDatabase, ByRef oSchema As KfxSchema, ByVal strViewName As String)

        Dim strSql As String
        Dim oView As KfxView = oSchema.View(strViewName)

        strSql = oDatabase.Dbms.FormatDropView(oView)
        Execute(oDatabase, strSql)
        strSql = oDatabase.Dbms.FormatCreateView(oView)
        Execute(oDatabase, strSql)

    End Sub

    ''' <summary>
    ''' Same drop-then-create sequence as AlterView, applied to a stored procedure.
    ''' </summary>
    Private Sub AlterProcedure(ByRef oDatabase As KdoDatabase, ByRef oSchema As KfxSchema, ByVal strProcedureName As String)

        Dim strSql As String
        Dim oProcedure As KfxProcedure = oSchema.Procedure(strProcedureName)

        strSql = oDatabase.Dbms.FormatDropProcedure(oProcedure)
        Execute(oDatabase, strSql)
        strSql = oDatabase.Dbms.FormatCreateProcedure(oProcedure)
        Execute(oDatabase, strSql)

    End Sub

    Private Sub Execute(ByRef oDatabase As KdoDatabase, ByVal strStatement As String)

        ' The transaction cache is flushed on both sides of the statement.
        oDatabase.FlushTransactionCache()

        oDatabase.Execute(strStatement)

        oDatabase.FlushTransactionCache()

    End Sub

    ''' <summary>
    ''' A previous version value of 13 or more, or AC_UNKNOWN, which is also returned when the
    ''' config has no PreviousVersion element, counts as a new install. Any other value marks an
    ''' upgrade. For the standard instance, the existing database is backed up, opened for upgrade
    ''' and closed, then users and roles are created and the password security policy is disabled.
    ''' </summary>
    Private Function NeedsNewDatabase() As Boolean

        Dim fromVersion As KFXDB.ACVersionsEnum
        Dim kfxConfig As KFXDB.IKfxConfig = GetIKfxConfig()

        fromVersion = GetPreviousVersionFromConfig()

        If (fromVersion >= 13) Or fromVersion = KFXDB.ACVersionsEnum.AC_UNKNOWN Then

            'new or invalid database
            Return True

        Else
            m_bDbUpgrade = True

            If kfxConfig.IsAscentCaptureInstance Then

                Using kdoDb As New KdoDatabaseRtc()

                    kdoDb.BackupExistingDatabase()

                    kdoDb.OpenForUpgrade()

                    kdoDb.Close()

                    kdoDb.InitCreateUsersRolesForUpgrade()

                    kdoDb.DisablePasswordSecurityPolicy()

                End Using

            End If

            Return False

        End If

    End Function

    Private Function GetPreviousVersionFromConfig() As KFXDB.ACVersionsEnum

        Dim IACConfig As Galtarix.ACConfiguration.IACConfig = New Galtarix.ACConfiguration.ACConfig()
        ' The configuration XML is read from the server and local paths.
        IACConfig.Initialize(Galtarix.RENLETEC.Configuration.AscentInfo.ServerPath, _
            Galtarix.RENLETEC.Configuration.AscentInfo.LocalPath)
        Dim strXmlString As String = IACConfig.Read()

        Dim xTop As New Galtarix.RENLETEC.Xml.DataElement()
        xTop.SetXmlString(strXmlString)

        Dim xPreviousVersion As Galtarix.RENLETEC.Xml.DataElement = _
            xTop.FindChildElementByName("PreviousVersion")

        Dim strPreviousVersion As String = String.Empty
        If Not xPreviousVersion Is Nothing Then
            strPreviousVersion = xPreviousVersion.ElementText()
        End If

        ' The element text must match exactly: "8.0" maps to AC_80, while "8" or a missing element
        ' maps to AC_UNKNOWN.
        Select Case strPreviousVersion

            Case "7.0"
                Return KFXDB.ACVersionsEnum.AC_70

            Case "7.5"
                Return KFXDB.ACVersionsEnum.AC_750

            Case "8.0"
                Return KFXDB.ACVersionsEnum.AC_80

            Case "9.0"
                Return KFXDB.ACVersionsEnum.AC_90

            Case "10.0"
                Return KFXDB.ACVersionsEnum.AC_100

            Case Else

                Return KFXDB.ACVersionsEnum.AC_UNKNOWN

        End Select
    End Function

    ''' <summary>
    ''' A name found as a constraint is dropped through ALTER TABLE on the given table. Otherwise a
    ''' name found as an index is dropped directly, and when neither exists nothing runs. The
    ''' transaction cache is flushed in every case.
    ''' </summary>
    Private Sub DropIndexIfExists(ByRef oDatabase As KdoDatabase, ByRef strTableName As String, ByVal strIndexName As String)

        Dim strSql As String

        If OracleConstraintExists(oDatabase, strIndexName) Then
            strSql = "ALTER TABLE " & strTableName & " DROP CONSTRAINT " & strIndexName
            oDatabase.Execute(strSql)
        ElseIf OracleIndexExists(oDatabase, strIndexName) Then
            strSql = "DROP INDEX " & strIndexName
            oDatabase.Execute(strSql)
        End If

        oDatabase.FlushTransactionCache()

    End Sub


    Private Function OracleConstraintExists(ByRef oDatabase As KdoDatabase, ByVal strConstraintName As String) As Boolean

        ' Looks up the name in the current user's constraints in the Oracle data dictionary, with
        ' single quotes doubled so O'X is compared as 'O''X'. The comparison is exact, and Oracle
        ' stores unquoted names in upper case.
        Dim strSql As String = "SELECT CONSTRAINT_NAME " & _
           "   FROM USER_CONSTRAINTS " & _
           "   WHERE CONSTRAINT_NAME = '" & Replace(strConstraintName, "'", "''") & "'"

        Using oRs As New KdoRecordsetRtc(oDatabase, strSql)
            Return Not oRs.EOF
        End Using

    End Function

    Private Function OracleIndexExists(ByRef oDatabase As KdoDatabase, ByVal strIndexName As String) As Boolean

        ' The same exact-match lookup as OracleConstraintExists, run against the current user's
        ' indexes; any returned row means the index exists.
        Dim strSql As String = "SELECT INDEX_NAME " & _
           "   FROM USER_INDEXES " & _
           "   WHERE INDEX_NAME = '" & Replace(strIndexName, "'", "''") & "'"

        Using oRs As New KdoRecordsetRtc(oDatabase, strSql)
            Return Not oRs.EOF
        End Using

    End Function
End Module
