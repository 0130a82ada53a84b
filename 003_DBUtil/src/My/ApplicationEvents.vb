Imports System.IO
Imports System.Environment
Imports ACLogEnvironment
Imports BCDBCom
Imports System.Threading
Imports KfxDb
Imports KfxDb.Engine.MDSQL
Imports KfxDb.KfxDbReader
Imports KfxDb.KfxDbWriter
Imports KfxDb.ParamList
Imports KfxDb.KfxDbSchemaReader
Imports KfxDb.KfxDbParamsInfo
Imports KfxDb.KfxDbTransaction
Imports Galtarix.DatabaseMaintenance

Imports Galtarix.RENLETEC.Configuration
Imports System.Text.RegularExpressions
Imports Galtarix.ACConfiguration
Imports Galtarix.RENLETEC.Xml
Imports Galtarix.AscentCapture.UserInterface

Namespace My

    ''' <summary>
    ''' Implement the MyApplication class.  This class contains Startup
    ''' and Shutdown event handlers.
    ''' </summary>
    ''' <remarks></remarks>
    Partial Friend Class MyApplication

        Dim m_oSplashForm As SplashForm

        ''' <remarks>
        ''' If several splash screen will synchronously be present on screen
        ''' from different applications, there is possiblity to late or not
        ''' show own splash screen.
        '''
        ''' That why we don't will shopwing splash when we not start the wizard.
        ''' </remarks>
        Protected Overrides Sub OnCreateSplashScreen()
            ' The splash is shown only when the wizard may start. These patterns have no word
            ' boundary, so any option that begins with one of these names (for example
            ' -unpatchAll) also suppresses it.
            If (Regex.IsMatch(Command, "[-/]nologo", RegexOptions.IgnoreCase) = False) And (Regex.IsMatch(Command, "[-/]install", RegexOptions.IgnoreCase) = False) And (Regex.IsMatch(Command, "[-/]sb", RegexOptions.IgnoreCase) = False) And (Regex.IsMatch(Command, "[-/]patch", RegexOptions.IgnoreCase) = False) And (Regex.IsMatch(Command, "[-/]unpatch", RegexOptions.IgnoreCase) = False) And (Regex.IsMatch(Command, "[-/]tryexclusive", RegexOptions.IgnoreCase) = False) And (Regex.IsMatch(Command, "[-/]localizationid", RegexOptions.IgnoreCase) = False) Then
                m_oSplashForm = New SplashForm()
                m_oSplashForm.EnableAutoClose = False
                m_oSplashForm.Show()
            End If
        End Sub

        Public Sub CloseSplashScreen()
            ' The field is cleared after closing, so later calls do nothing.
            If (Not (m_oSplashForm Is Nothing)) Then
                m_oSplashForm.Close()
                m_oSplashForm = Nothing
            End If
        End Sub

        Protected Overrides Sub OnShutdown()
            MyBase.OnShutdown()

            If Not (g_oACBoost Is Nothing) Then
                g_oACBoost.Cleanup()
            End If
        End Sub

        ''' <remarks>
        ''' OnStartup fires when the application is started.
        ''' </remarks>
        Protected Overrides Function OnStartup(eventArgs As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) As Boolean
            Dim bRetVal As Boolean

            'Make sure that splash screen removed from screen if any actions was
            'done before user will successfuly logged.
            bRetVal = OnStartupInternal(eventArgs)
            ' Any False result ends the application without showing the main form, so the splash
            ' must be closed here or it would stay on screen.
            If Not bRetVal Then
                CloseSplashScreen()
            End If
            Return bRetVal
        End Function

        Private Function OnStartupInternal(eventArgs As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) As Boolean
            If MyBase.OnStartup(eventArgs) = False Then
                Return False
            End If

            ' Exit wizard when "unpatch" command-line option used
            If Regex.IsMatch(Command, "[-/]unpatch\b", RegexOptions.IgnoreCase) Then
                Return False
            End If

            Dim bCmdLineProcessed As Boolean = False

            'if the -workstation is an option other than unpatch then execute the -install task 
            'here as we are not part of the non-workstation based installation, which is processed
            'below in the file tasks.

            If Not Regex.IsMatch(Command, "[-/]workstation\b", RegexOptions.IgnoreCase) Then
                ' A True result means the install task was handled and startup ends here.
                If CommandLineInstall() Then
                    'If system leaks or something goes badly, we want the setup.
                    GC.Collect()
                    GC.WaitForPendingFinalizers()
                    GC.Collect()
                    Return False
                End If
            End If

            ' This is created only after the unpatch and install exits, so those paths leave
            ' g_oACBoost as Nothing. OnShutdown allows for that.
            g_oACBoost = New Galtarix.ACSBST.CBst
            g_oACBoost.Init("haiku9")

            ' The command-line tasks run only when the capture directory is found. Otherwise
            ' execution falls through to the connection check and login.
            If FindCaptureDirectory() Then

                ' Patch SQL server ver.1.2 databases
                If Regex.IsMatch(Command, "[-/]patch\b", RegexOptions.IgnoreCase) Then
                    ' A non-workstation patch backs up the schema files before patching and
                    ' regenerates them afterwards. A workstation patch only syncs the server name
                    ' into the registry.
                    If Not Regex.IsMatch(Command, "[-/]workstation\b", RegexOptions.IgnoreCase) Then

                        ' Before schema changes, backup current XML schema files
                        SchemaGenerator.BackupSchemaFiles()

                        ' Patch databases
                        PatchDatabases()

                        ' Regenerate XML schema files
                        SchemaGenerator.ReGenerateSchemaFiles()
                        ' This only adds a Server element when the config has none, so a server
                        ' name that is already recorded is never overwritten.
                        If Regex.IsMatch(Command, "[-/]server\b", RegexOptions.IgnoreCase) Then
                            WriteServerNameToACConfig()
                        End If
                    Else
                        UpdateServerName()
                    End If

                    'Delete the template PubType.xml file
                    DeleteLocalPubTypeTemplates()

                    Return False
                ElseIf Regex.IsMatch(Command, "[-/]unpatchAll\b", RegexOptions.IgnoreCase) Then

                    ' Unpatch all databases
                    If Not Regex.IsMatch(Command, "[-/]workstation", RegexOptions.IgnoreCase) Then
                        UnPatchDatabases(0)
                    End If

                    Return False
                ElseIf Regex.IsMatch(Command, "[-/]unpatch\b", RegexOptions.IgnoreCase) Then
                    Return False

                ElseIf Regex.IsMatch(Command, "[-/]tryexclusive\b", RegexOptions.IgnoreCase) Then
                    TryExclusiveDatabaseConnection()
                    Return False

                ElseIf Regex.IsMatch(Command, "[-/]localizationid\b", RegexOptions.IgnoreCase) Then
                    LocalizationID()
                    Return False
                ElseIf Regex.IsMatch(Command, "[-/]DumpSchema\b", RegexOptions.IgnoreCase) Then
                    'code added to dump schema files for mpl view
                    DumpSchema()

                    Return False
                End If
            End If

            ' Check MSDE connection
            If frmMain.VerifyConnection Then Return False

            ' Display user login window
            'This routine, despite the intuitive name (VerifyLogin...) displays a dialog which 
            'allows one to log into the Capture DBs
            Dim bStartWizard As Boolean
            bStartWizard = UserLogin()

            ' The login result is checked only after this, so a missing installation is reported
            ' even when the login succeeded.
            If FindCaptureDirectory() Then
                If frmMain.SupportTab Then
                    DumpSchema()
                End If

            Else
                ShowMsgBox(Galtarix.RENLETEC.Error.KfxResourceManager.ReplaceProductTokens(My.Resources.NotInstalled), MsgBoxStyle.Exclamation)
                Return False
            End If
            ' Exit wizard if didn't successfully login
            If Not bStartWizard Then Return False

            Return True
        End Function

        Private Sub WriteServerNameToACConfig()
            Try
                Dim iACConfig As Galtarix.ACConfiguration.IACConfig = New Galtarix.ACConfiguration.ACConfig

                iACConfig.Initialize(AscentInfo.ServerPath, AscentInfo.LocalPath)
                Dim configDoc As String = iACConfig.Read()
                Dim xmlConfig As New DataElement
                xmlConfig.SetXmlString(configDoc)
                Dim serverElement As DataElement = xmlConfig.FindChildElementByName("Server")
                If serverElement Is Nothing Then
                    serverElement = xmlConfig.CreateChildElement("Server")
                    serverElement.SetStringAttribute("Name", Environment.MachineName)
                    iACConfig.Write(xmlConfig.GetXmlString)
                End If

            Catch ex As Exception
                LogExceptionLocally("UpdateServerName", ex)
            End Try

        End Sub

        Private Sub UpdateServerName()
            Try
                Dim iACConfig As Galtarix.ACConfiguration.IACConfig = New Galtarix.ACConfiguration.ACConfig

                iACConfig.Initialize(AscentInfo.ServerPath, AscentInfo.LocalPath)
                Dim configDoc As String = iACConfig.Read()
                Dim xmlConfig As New DataElement
                xmlConfig.SetXmlString(configDoc)
                Dim serverElement As DataElement = xmlConfig.FindChildElementByName("Server")
                ' When the config has no Server element, the registry is left untouched. Otherwise
                ' the registry is written only if its value differs from the config's name.
                If serverElement Is Nothing = False Then
                    Dim strRegServerName As String
                    Dim strServerName As String = serverElement.GetStringAttribute("Name")
                    strRegServerName = AscentInfo.GetRegistrySetting("ServerName", False)
                    If strRegServerName <> strServerName Then
                        AscentInfo.SetRegistrySetting("ServerName", strServerName, False)
                    End If
                End If

            Catch ex As Exception
                LogExceptionLocally("UpdateServerName", ex)
            End Try

        End Sub

        Private Sub LogExceptionLocally(strTaskName As String, ex As Exception, Optional bAppend As Boolean = False)

            Try
                Dim LogFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)

                LogFolder = IO.Path.Combine(LogFolder, "DBUtil")
                IO.Directory.CreateDirectory(LogFolder)

                ' With bAppend False, each call replaces the log, so only the latest exception is
                ' kept.
                Using writer As IO.StreamWriter = New IO.StreamWriter(IO.Path.Combine(LogFolder, "DBUtil.log"), bAppend)
                    writer.WriteLine($"{Date.Now.ToString()}: {strTaskName} - {ex.Message}")
                    writer.WriteLine(ex.StackTrace)
                    writer.WriteLine("")
                End Using
            Catch
            End Try

        End Sub

    End Class

    ''' <summary>
    ''' The MyApplication class determines what form to run when
    ''' the application is started.
    ''' </summary>
    ''' <remarks></remarks>
    Partial Class MyApplication
        Public Sub New()
            MyBase.New(Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            ' A second launch does not run OnStartup again; the running instance receives it
            ' instead.
            Me.IsSingleInstance = True
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            ' The application exits when frmMain closes, even if other forms are still open.
            Me.ShutDownStyle = Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = DBUtil.frmMain
        End Sub

    End Class

End Namespace

Class BatchCatDbClientRtc
    Inherits BatchCatDbClient

    Public Sub New()
        Me.New(False)
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the [BatchCatDbClient] class. This constructor creates a [BatchCatDbClient] to manipulate on BatchClass database for the RTC station
    ''' </summary>
    ''' <param name="exclusive">The database open mode.</param>
    Public Sub New(exclusive As Boolean)
        ' The parameterless constructor passes False here, so it always opens the database in
        ' shared mode.
        If (exclusive) Then
            OpenDatabaseExclusively()
        Else
            OpenDatabase()
        End If
    End Sub

End Class
