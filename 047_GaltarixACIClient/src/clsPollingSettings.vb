Imports System.Globalization

Imports System.Runtime.InteropServices

Imports System.Exception

Imports Galtarix.IKdoLib
Imports Galtarix.DBCopy
Imports Galtarix.ACIServer
Imports Galtarix.RENLETEC
Imports Galtarix.RENLETEC.Configuration
Imports Galtarix.ACIS.ACISTranslation
Imports Galtarix.ACIS.ACISInterface

''' <summary>
''' Holds one polling schedule for remote capture sites. Values come from the database in Load or
''' from a key/value set in SetPollingProperties, and Save writes them back. Apart from the
''' constructor, the catch blocks here pass errors to ACIErrorString.LogError and do not rethrow
''' them themselves.
''' </summary>
Public Class clsPollingSettings

    Const THIS_FILE As String = "clsPollingSettings"

    Const PROP_CENTRAL_CONTROL = "centralcontrol"

    ' Polling settings property bag table
    Const POLL_POLLING_ID = "PollingID"

    ' Table columns
    Const POLL_STATION_ID = "strStationID"
    ''' <summary>
    ''' Size sent with the station ID parameter on both the get and the set stored procedure.
    ''' </summary>
    Const POLL_STATION_ID_LENGTH As Short = 32
    Const POLL_RSA_POLLING_START As String = "dtmRSAPollingStart"
    Const POLL_RSA_POLLING_INTERVAL As String = "lRSAPollingInterval"
    Const POLL_RSA_RETRY_INTERVAL As String = "lRSARetryInterval"
    Const POLL_RSA_RETRY_MAX As String = "lRSARetryMax"
    Const POLL_RSA_STATUS_POLL_INTERVAL As String = "lRSAStatusPollingInterval"
    Const POLL_INTERACTIVE_POLL_INTERVAL As String = "lInteractivePollingInterval"
    Const POLL_START_TIME_DISABLED As String = "bStartTimeDisabled"

    Const SP_SET_ACIS_R_POLLING = "procSetAcisRPolling"
    Const SP_GET_ACIS_R_POLLING = "procGetAcisRPolling2"
    Const DAYS As String = "D"
    Const HOURS As String = "H"
    Const MINUTES As String = "M"

    ''' <summary>
    ''' Used when the database holds zero for the interactive interval, and when converting registry
    ''' settings, which have no interactive value.
    ''' </summary>
    Const INTERACTIVE_DEFAULT_VALUE As Short = 10

    Private m_bPollingSettingsPresent As Boolean

    Private m_bCentralControl As Boolean
    Private m_dtmRSAPollingStart As DateTime
    Private m_lRSAPollingInterval As Integer
    Private m_lRSARetryInterval As Integer
    Private m_lRSARetryMax As Integer
    Private m_lRSAStatusPollingInterval As Integer
    Private m_lInteractivePollingInterval As Integer
    Private m_bStartTimeDisabled As Boolean
    Private m_bOldRSASettings As Boolean

    ''' <summary>
    ''' Only detects old registry settings here. The conversion needs a database and runs on the
    ''' first Load.
    ''' </summary>
    Public Sub New()
        Try
            m_bOldRSASettings = False
            ' Check if there are old RSA settings in the registry
            If Registry.ACIServerRegistryExist() Then
                m_bOldRSASettings = True
            End If
        Catch oErr As System.Exception
            ' Unlike the other members, this logs and rethrows, so construction fails if the
            ' registry check throws.
            ACIErrorString.LogError(Err.Number, 0, 0, "clsPollingSettings.Class_Initialize", Erl, Err.Description, True)
            Throw
        Finally
        End Try
    End Sub

    Public ReadOnly Property PollingSettingsPresent() As Boolean
        Get
            Return m_bPollingSettingsPresent
        End Get
    End Property

    Public Property CentralControl() As Boolean
        Get
            Return m_bCentralControl
        End Get
        Set(ByVal Value As Boolean)
            m_bCentralControl = Value
        End Set
    End Property

    Public Property RSAPollingStart() As DateTime
        Get
            Return m_dtmRSAPollingStart
        End Get
        Set(ByVal Value As DateTime)
            m_dtmRSAPollingStart = Value
        End Set
    End Property

    Public Property RSAPollingInterval() As Integer
        Get
            Return m_lRSAPollingInterval
        End Get
        Set(ByVal Value As Integer)
            m_lRSAPollingInterval = Value
        End Set
    End Property

    Public Property RSARetryInterval() As Integer
        Get
            Return m_lRSARetryInterval
        End Get
        Set(ByVal Value As Integer)
            m_lRSARetryInterval = Value
        End Set
    End Property

    Public Property RSARetryMax() As Integer
        Get
            Return m_lRSARetryMax
        End Get
        Set(ByVal Value As Integer)
            m_lRSARetryMax = Value
        End Set
    End Property

    Public Property RSAStatusPollingInterval() As Integer
        Get
            Return m_lRSAStatusPollingInterval
        End Get
        Set(ByVal Value As Integer)
            m_lRSAStatusPollingInterval = Value
        End Set
    End Property

    Public Property InteractivePollingInterval() As Integer
        Get
            Return m_lInteractivePollingInterval
        End Get
        Set(ByVal Value As Integer)
            m_lInteractivePollingInterval = Value
        End Set
    End Property

    Public Property StartTimeDisabled() As Boolean
        Get
            Return m_bStartTimeDisabled
        End Get
        Set(ByVal Value As Boolean)
            m_bStartTimeDisabled = Value
        End Set
    End Property

    ''' <summary>
    ''' Keys are matched without regard to case. A repeated key overwrites the earlier value. Values
    ''' are assigned through implicit conversion from Object, so a value that cannot convert throws
    ''' into the catch.
    ''' </summary>
    Friend Sub SetPollingProperties(ByVal oDb As KdoDatabase, ByVal oSettings As ACIProperties)
        Dim strKey As String
        Dim vValue As Object
        Dim i As Integer

        Using oLog As New KDBLog
            Try
                For i = 0 To oSettings.Keys.Count - 1
                    vValue = oSettings.GetValue(i)
                    strKey = oSettings.GetKey(i)
                    oLog.VariableLog(strKey, vValue)
                    Select Case LCase(strKey)
                        Case "central control"
                            CentralControl = vValue
                        Case "rsa polling start"
                            ' Convert the returned value into a DateTime object in local time.
                            RSAPollingStart = TimeZone.CurrentTimeZone.ToLocalTime(KfxDateTimeParser.TryParse(CStr(vValue)))
                        Case "rsa polling interval"
                            RSAPollingInterval = vValue
                        Case "rsa retry interval"
                            RSARetryInterval = vValue
                        Case "rsa retry max"
                            RSARetryMax = vValue
                        Case "rsa status polling interval"
                            RSAStatusPollingInterval = vValue
                        Case "interactive polling interval"
                            InteractivePollingInterval = vValue
                        Case "rsa start time disabled"
                            StartTimeDisabled = vValue
                        Case Else
                            oLog.VariableLog("Invalid Polling Setting", strKey & ":" & vValue)
                            ' Raising here jumps to the catch. Later keys, the central control
                            ' write and Save are then all skipped, leaving only the properties
                            ' already assigned changed in memory.
                            Err.Raise(9999, "clsPollingSettings.SetPollingProperties", "Invalid Polling Setting: " & strKey & ":" & vValue)
                    End Select
                Next

                ' Central control is stored through AcisRProperties, apart from the stored
                ' procedure that Save calls.
                setCentralControl(oDb, CentralControl)

                ' Save may throw a warning that should not return an ACIError code
                If CentralControl Then
                    Save(oDb)
                Else
                    Save(oDb, AscentInfo.StationIDRaw)
                End If


            Catch e As System.Exception

                ACIErrorString.LogError(Err.Number, 0, 0, "clsPollingSettings.SetPollingProperties", Erl, Err.Description, True)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' When no settings exist (PollingSettingsPresent is False), or the procedure returns no row,
    ''' the properties keep their current values.
    ''' </summary>
    Friend Sub Load(ByVal oDb As KdoDatabase, ByVal strStationID As String)
        Try
            ' Runs at most once per instance, even if the conversion fails. A new instance checks
            ' the registry again.
            If m_bOldRSASettings Then
                ' Add new RSA settings from the registry
                convertRegPollingSettings(oDb, strStationID)
                ' Already checked settings, don't check again
                m_bOldRSASettings = False
            End If

            Dim bCentralControl As Boolean
            Dim oSettings As AcisRProperties = New AcisRProperties
            ' Check if polling settings have been established

            ' If this is a new installation, ACIS_R polling settings will not be present in the database.
            ' If any attempt is made to read the settings (GenericGet will attempt to read the settings 
            ' and fail if they don't exist), first check to see if the settings are present.
            m_bPollingSettingsPresent = oSettings.PropertiesExist(oDb)

            If m_bPollingSettingsPresent Then
                bCentralControl = oSettings.CentralControl(oDb)
                CentralControl = bCentralControl
                Dim oKdoCommand As KdoCommand
                Using oLog As New KDBLog
                    oLog.VariableLog(PROP_CENTRAL_CONTROL, bCentralControl)
                End Using

                If bCentralControl Then
                    ' ACIS_R control is set for central control. All 
                    ' ACIS_Rs will be monitored by one ACIS. The
                    ' default case is to use a single ACIS.
                    ' The polling settings are set for the entire
                    ' system and the StationID is blanked.
                    strStationID = ""
                End If

                oKdoCommand = oDb.GetNewCommand(SP_GET_ACIS_R_POLLING, _
                                                Galtarix.IKdoLib.CommandType.CMD_TYPE_STORED_PROC)
                Using oCommand As KcCommand = New KcCommand(oKdoCommand)
                    ' Add the parameters
                    Using oStationIDParm As KcParameter = New KcParameter(
                                                                oKdoCommand.AddParameter( _
                                                                POLL_STATION_ID, strStationID, POLL_STATION_ID_LENGTH))
                        Dim oKdoRS As KdoRecordset = oKdoCommand.OpenRecordset
                        Using oRS As KcRecordset = New KcRecordset(oKdoRS)
                            If Not (oKdoRS.EOF) Then
                                ' Set polling parameters for an existing ACIS_R or the entire system for
                                ' central control
                                loadPollingSettings(oKdoRS)
                            End If
                        End Using ' Close the recordset object
                    End Using ' Close the parameter object
                End Using ' Close the Command object

                'Reopen the Command object to get the Interative Polling Interval
                oKdoCommand = oDb.GetNewCommand(SP_GET_ACIS_R_POLLING, _
                                                Galtarix.IKdoLib.CommandType.CMD_TYPE_STORED_PROC)
                ' Same procedure and parameter as above. This pass reads only the interactive
                ' interval, which loadPollingSettings does not read.
                Using oCommand As KcCommand = New KcCommand(oKdoCommand)
                    oKdoCommand.AddParameter( _
                                                               POLL_STATION_ID, strStationID, POLL_STATION_ID_LENGTH)

                    Dim oKdoIntervalRS As KdoRecordset = oKdoCommand.OpenRecordset
                    Using oRS As KcRecordset = New KcRecordset(oKdoIntervalRS)
                        If Not (oKdoIntervalRS.EOF) Then
                            InteractivePollingInterval = CLng(oKdoIntervalRS.FieldValueLong(POLL_INTERACTIVE_POLL_INTERVAL))
                        End If
                    End Using ' Close the recordset object
                End Using ' Close the Command object

                ' Zero covers both a stored zero and no row with the property still at zero.
                ' Either case becomes the default.
                If InteractivePollingInterval = 0 Then
                    InteractivePollingInterval = INTERACTIVE_DEFAULT_VALUE
                End If


            End If
        Catch oError As System.Exception
            ACIErrorString.LogError(Err.Number, 0, 0, "clsPollingSettings.Load", Erl, Err.Description, True)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' An empty station ID addresses the system-wide row used under central control.
    ''' </summary>
    Friend Sub Save(ByVal oDb As KdoDatabase, Optional ByVal strStationID As String = "")
        Try
            Dim oKdoCommand As KdoCommand = oDb.GetNewCommand( _
                                                        SP_SET_ACIS_R_POLLING, _
                                                        Galtarix.IKdoLib.CommandType.CMD_TYPE_STORED_PROC)
            Using oCommand As KcCommand = New KcCommand(oKdoCommand)
                ' Add the parameters
                Using oStationIDParm As KcParameter = New KcParameter(oKdoCommand.AddParameter(POLL_STATION_ID, strStationID, POLL_STATION_ID_LENGTH))
                    Using oRSAPollingParm As KcParameter = New KcParameter(oKdoCommand.AddParameter(POLL_RSA_POLLING_START, RSAPollingStart, 0))
                        Using oRSAPollingInterval As KcParameter = New KcParameter(oKdoCommand.AddParameter(POLL_RSA_POLLING_INTERVAL, RSAPollingInterval, 0))
                            Using oRSARetryInterval As KcParameter = New KcParameter(oKdoCommand.AddParameter(POLL_RSA_RETRY_INTERVAL, RSARetryInterval, 0))
                                Using oRSARetryMax As KcParameter = New KcParameter(oKdoCommand.AddParameter(POLL_RSA_RETRY_MAX, RSARetryMax, 0))
                                    Using oRSAStatusPollingInterval As KcParameter = New KcParameter(oKdoCommand.AddParameter(POLL_RSA_STATUS_POLL_INTERVAL, RSAStatusPollingInterval, 0))
                                        Using oInteractivePollingInterval As KcParameter = New KcParameter(oKdoCommand.AddParameter(POLL_INTERACTIVE_POLL_INTERVAL, InteractivePollingInterval, 0))
                                            ' Convert.ToInt32 turns True into 1. CInt would give
                                            ' -1.
                                            Using oStartTimeDisabled As KcParameter = New KcParameter(oKdoCommand.AddParameter(POLL_START_TIME_DISABLED, Convert.ToInt32(StartTimeDisabled), 0))
                                                oKdoCommand.Execute(False)
                                            End Using
                                        End Using
                                    End Using
                                End Using
                            End Using
                        End Using
                    End Using
                End Using ' Close the parameter object
            End Using ' Close the Command object

        Catch oError As System.Exception
            ACIErrorString.LogError(Err.Number, 0, 0, "clsPollingSettings.Save", Erl, Err.Description, True)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Any missing or malformed registry value clears the old registry settings and exits without
    ''' saving, so partial old settings are dropped. If an exception is logged instead, the registry
    ''' is left as it was.
    ''' </summary>
    Private Sub convertRegPollingSettings(ByRef oDb As KdoDatabase, ByVal strStationID As String)
        Try
            Dim strOldRegValue As String
            Dim dtmTemp As DateTime
            Dim iTemp As Integer
            Dim strRetryTime As String
            Dim strRetryMax As String
            Dim strCentralControl As String

            ' Save the settings and clear the registry

            ' The values are stored in the form +01D14H06M format, which
            ' represents PLUS one day fourteen hours and six minutes.

            ' The sign indicates if the time is to be logged from the beginning
            ' of polling or to hold off. A plus sign indicates that the polling
            ' commences and logged from the prescribed time(that is
            ' , polling begins at 1:00 A.M.). A minus sign indicates that the
            ' time  is held off when polling begins(for example, your
            ' -14 hours polling begins at 3:00 P.M.)

            ' Start time

            ' Format is dd hh mm
            strOldRegValue = Registry.GetDistScanRegistryKey("RescheduleTime")
            ' Any non-empty string counts as True here.
            If Len(strOldRegValue) Then
                dtmTemp = CDate(strOldRegValue)
            Else
                ' No ACIS_R settings in registry
                Registry.ClearRemoteSiteRegSettings()
                Exit Sub
            End If
            RSAPollingStart = dtmTemp

            ' Frequency or polling interval
            ' Convert the old registry string into the new polling length seconds

            ' Format is dd hh
            strOldRegValue = Registry.GetDistScanRegistryKey("RescheduleFrequency")

            ' If only hours or minutes, only 3 characters will be returned for example +48H or +
            '                           2880M.
            ' If days and hours or minutes, 5 characters will be returned for example +2D12H(for 2 days and 12 hours).
            ' If the registry value is not in the correct format, the value will be set to 24 hours.
            ' It is possible to get less resolution the smaller the polling length.
            ' Polling length values will be +24H, +5H, +2880M etc...polling length will not be assigned seconds.
            ' Valid combinations are 1. dd hh, 
            '                        2. hh,  and 
            '                        3. hh mm.
            If (Len(strOldRegValue) > 6) Or (Len(strOldRegValue) < 3) Then
                ' No ACIS_R settings in registry
                Registry.ClearRemoteSiteRegSettings()
                Exit Sub
            End If

            ' Example: "+48H" gives 48 * 3600 = 172800.
            iTemp = convertToSeconds(strOldRegValue)
            RSAPollingInterval = iTemp

            ' Retry interval and max retries

            ' Seconds between retries and the number of retry days, hours, minutes
            ' Format is dd hh mm
            strOldRegValue = Registry.GetDistScanRegistryKey("RetryTime")
            ' Set the sign first
            strRetryTime = ParseRetryTime(strOldRegValue, 1)
            If Len(strRetryTime) = 0 Then
                ' No ACIS_R settings in registry
                Registry.ClearRemoteSiteRegSettings()
                Exit Sub
            End If

            ' The sign is always the same, get the rest of the value
            strRetryMax = strRetryTime & ParseRetryTime(strOldRegValue, 2)
            strRetryMax = strRetryMax & ParseRetryTime(strOldRegValue, 3)

            iTemp = convertToSeconds(strRetryMax)
            RSARetryMax = iTemp

            ' Fields 4 and 5 are the second number and the trailing unit letter. Example:
            ' "+24H15M" gives "+15M", which is 900.
            strRetryTime = strRetryTime & ParseRetryTime(strOldRegValue, 4)
            strRetryTime = strRetryTime & ParseRetryTime(strOldRegValue, 5)

            iTemp = convertToSeconds(strRetryTime)
            RSARetryInterval = iTemp

            ' After having obtained all of the old registry values
            ' ACIS_R polling values we still must obtain the central 
            ' control value;storing polling settings based on the 
            ' central control value.

            strCentralControl = Registry.GetDistScanRegistryKey("CentralControl")
            If Len(strCentralControl) = 0 Then
                ' No ACIS_R settings in registry
                Registry.ClearRemoteSiteRegSettings()
                Exit Sub
            End If
            CentralControl = CBool(strCentralControl)

            ' Central control
            ' If central control set, signifying that all ACIS_Rs will be checked by one
            ' ACIS_R, all of the polling options must also be set to the same values.

            ' Check the polling option to see if set to central control.
            ' Polling must be global for all ACIS_Rs when set to central control settings
            ' for the entire system will be stored.

            ' Without central control, the converted settings are keyed to the station that Load reads them for.
            If CentralControl = True Then
                strStationID = ""
            End If

            ' The following two settings are new settings so get 
            ' set to the default values.
            RSAStatusPollingInterval = 300
            InteractivePollingInterval = INTERACTIVE_DEFAULT_VALUE

            ' Central control is stored as SetPollingProperties stores it, so that Load finds the settings.
            setCentralControl(oDb, CentralControl)
            Save(oDb, strStationID)

            ' Cleared only after Save, so the registry still holds the values if an earlier step
            ' throws.
            Registry.ClearRemoteSiteRegSettings()
        Catch oError As System.Exception
            ACIErrorString.LogError(Err.Number, 0, 0, "clsPollingSettings.convertRegPollingSettings", Erl, Err.Description, True)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Writes through the same AcisRProperties setting that Load reads.
    ''' </summary>
    Private Sub setCentralControl(ByRef oDb As KdoDatabase, ByVal bValue As Boolean)
        Try
            Dim oSettings As AcisRProperties = New AcisRProperties

            oSettings.CentralControl(oDb) = bValue
        Catch oError As System.Exception
            ACIErrorString.LogError(Err.Number, 0, 0, "clsPollingSettings.setCentralControl", Erl, Err.Description, True)
        Finally
        End Try
    End Sub

    '  Gets the OS language, in case we are running different Language from OS 
    Private Function GetOSCulture() As CultureInfo
        Dim installedCulture As CultureInfo = Nothing
        'Get the OS InstallLanguage 
        Dim installLanguage As New CultureInfo(1)
        Dim installedCultureString As String = installLanguage.Name
        ' Populate an array with the specific cultures you want to search.
        Dim cultures() As CultureInfo = CultureInfo.GetCultures(CultureTypes.SpecificCultures)

        ' Return the first occurrence of a matching specific culture.
        For Each specificCulture As CultureInfo In cultures
            If specificCulture.Name.Contains(installedCultureString) Then
                installedCulture = specificCulture
                Return installedCulture

            End If

        Next

        Return installedCulture
    End Function

    ''' <summary>
    ''' Reads every schedule value except the interactive interval. Logging happens only when the
    ''' log is enabled.
    ''' </summary>
    Private Sub loadPollingSettings(ByVal oRS As Galtarix.IKdoLib.KdoRecordset)
        Using oLog As New KDBLog
            Try
                If Not (oRS.EOF) Then
                    RSAPollingStart = CDate(oRS.FieldValueString(POLL_RSA_POLLING_START))
                    RSAPollingStart = CDate(oRS.FieldValueString(POLL_RSA_POLLING_START))
                    RSAPollingInterval = CLng(oRS.FieldValueLong(POLL_RSA_POLLING_INTERVAL))
                    RSARetryInterval = CLng(oRS.FieldValueLong(POLL_RSA_RETRY_INTERVAL))
                    RSARetryMax = CLng(oRS.FieldValueLong(POLL_RSA_RETRY_MAX))
                    RSAStatusPollingInterval = CLng(oRS.FieldValueLong(POLL_RSA_STATUS_POLL_INTERVAL))
                    ' Any non-zero stored value becomes True.
                    StartTimeDisabled = oRS.FieldValueShort(POLL_START_TIME_DISABLED)
                End If
                With oLog
                    If .Enabled Then
                        .VariableLog("RSA Polling Start", RSAPollingStart)
                        .VariableLog("RSA Polling Interval", RSAPollingInterval)
                        .VariableLog("RSA Retry Interval", RSARetryInterval)
                        .VariableLog("RSA Retry Max", RSARetryMax)
                        .VariableLog("RSA Status Polling Interval", RSAStatusPollingInterval)
                    End If
                End With
            Catch oError As System.Exception
                ACIErrorString.LogError(Err.Number, 0, 0, "clsPollingSettings.loadPollingSettings", Erl, Err.Description, True)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Splits a "+24H15M"-style value into one of five fields, chosen by nField. Keys shorter than
    ''' 5 or longer than 7 characters, including empty ones, are replaced by "+24H15M".
    ''' </summary>
    Private Function ParseRetryTime(ByVal strKey As String, ByVal nField As Integer) As String
        Using oLog As New KDBLog
            Dim strRet As String = ""

            Try

                ' Note: Polling Length is stored as 24 hours instead of 1 day to provide for more
                '       flexibility. This allows the user to enter 48 instead of 2 days.
                If strKey = "" Or Len(strKey) < 5 Or Len(strKey) > 7 Then
                    strKey = "+24H15M"
                End If

                strKey = UCase(strKey)
                Dim strSign As String = Left(strKey, 1)
                Dim strSuffix As String = Right(strKey, 1)

                ' Drops the sign and the trailing unit letter. Example: "+24H15M" gives "24H15".
                strRet = Mid(strKey, 2, Len(strKey) - 2)

                Dim nPos As Integer
                nPos = InStr(1, strRet, DAYS)
                If nPos = 0 Then
                    nPos = InStr(1, strRet, HOURS)
                    If nPos = 0 Then
                        nPos = InStr(1, strRet, MINUTES)
                    End If
                End If

                ' With no unit letter, the first two characters are taken as the first number.
                If nPos = 0 Then nPos = 3

                Dim strRetryDays As String
                Dim strRetryHours As String
                Dim strRetryMinutes As String

                strRetryDays = Mid(strRet, 1, nPos - 1)
                strRetryHours = Mid(strRet, nPos, 1)
                strRetryMinutes = Mid(strRet, nPos + 1)

                Select Case nField
                    Case 1                           ' Sign
                        If Not (strSign = "-") Then
                            strSign = "+"
                        End If
                        strRet = strSign

                    Case 2                           ' Days
                        ' A missing or non-positive first number becomes 24.
                        If Val(strRetryDays) < 1 Then
                            strRetryDays = "24"
                        End If
                        strRet = strRetryDays

                    Case 3                           ' Hours
                        If Not (strRetryHours = "H") And Not (strRetryHours = "D") And _
                                Not (strRetryHours = "M") Then
                            strRetryHours = "H"
                        End If
                        strRet = strRetryHours

                    Case 4                           ' Minutes
                        ' A missing or non-positive second number becomes 15.
                        If Val(strRetryMinutes) < 1 Then
                            strRetryMinutes = "15"
                        End If
                        strRet = strRetryMinutes

                    Case 5                           ' Suffix (H or D)
                        If Not (strSuffix = "H") And Not (strSuffix = "D") And Not (strSuffix = "M") Then
                            strSuffix = "H"
                        End If
                        strRet = strSuffix
                End Select

            Catch e As System.Exception
                ' Suppress the error, this only occurs when an invalid character is passed
                ' in the strKey string such as 1A, as the Mid function is checking for a number. 
            Finally
            End Try
            oLog.ReturnValue = strRet

            Return strRet
        End Using
    End Function

    ''' <summary>
    ''' Expects a sign, a number and one unit letter, D, H or M. Example: "-14H" gives -50400. An
    ''' unknown unit, or any error such as an Integer overflow from a large day count, returns
    ''' 86400.
    ''' </summary>
    Private Function convertToSeconds(ByVal strRegKey As String) As Integer
        Dim iSeconds As Integer
        Dim strSecFactor As String
        Dim strSign As String
        Dim strSuffix As String
        Dim lTempValue As Integer

        Dim strTemp As String

        ' The corresponding values are stored in the form +01D14H06M format,
        'which represents PLUS one day fourteen hours and six minutes.

        ' Seconds values for Days Hours Minutes
        Const iDay = 86400
        Const iHour = 3600
        Const iMinute = 60

        ' Hour  is the default value if nothing is found
        iSeconds = 86400
        Try
            ' The sign indicates if the time is to be logged from the beginning
            ' of polling or to hold off. A plus sign indicates that the polling 
            ' commences and logged from the prescribed time(that is, polling 
            ' begins at 1:00 A.M.). A minus sign indicates that the time is held 
            ' off when polling begins(for example, your -14 hours polling begins 
            ' at 3:00 P.M.)
            strSign = Microsoft.VisualBasic.Left(strRegKey, 1)

            ' Get the integer value for the number of days, hours, or minutes 
            ' and remove if from the string
            lTempValue = CInt(Mid(strRegKey, 2, Len(strRegKey) - 2))
            ' A zero count becomes 24 of whatever unit follows.
            If lTempValue = 0 Then
                ' The default value will be hours
                lTempValue = 24
            End If

            ' Get the D, H, or M and remove from the string
            strSuffix = Right(strRegKey, 1)

            ' Uppercasing with a fixed culture keeps the result the same regardless of the current
            ' culture's casing rules.
            Select Case strSuffix.ToUpper(New CultureInfo("en-US", False))
                Case DAYS
                    strTemp = strSign & (lTempValue * iDay)
                    iSeconds = CInt(strTemp)
                Case HOURS
                    strTemp = strSign & (lTempValue * iHour)
                    iSeconds = CInt(strTemp)
                Case MINUTES
                    strTemp = strSign & (lTempValue * iMinute)
                    iSeconds = CInt(strTemp)
            End Select

        Catch oErr As System.Exception
            ACIErrorString.LogError(Err.Number, 0, 0, "clsPollingSettings.convertToSeconds", Erl, Err.Description, False)
        Finally
        End Try

        Return iSeconds
    End Function

End Class
