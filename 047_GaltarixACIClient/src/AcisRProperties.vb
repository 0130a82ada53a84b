''' <summary>
''' Reads and writes named client settings held as name/value rows in the database behind a
''' KdoDatabase, through the stored procedures procGetAcisRProperty and procSetAcisRProperty. Each
''' public property takes the database as its parameter and goes to the store on every get or set,
''' with nothing cached in this class. Typed properties convert through the Bool and Long helpers,
''' which store "1"/"0" and decimal text. Lists such as the RSA stations are kept as numbered names
''' (RSAStation0, RSAStation1, …) and are read until the first empty value. Credentials come from
''' process-wide caches in ACIClientGlobal whenever DontStoreCredentials is in force, and that check
''' itself rewrites the stored flag and blanks the stored credentials; errors inside the
''' stored-procedure calls are logged and turned into empty or default results.
''' </summary>
Friend Class AcisRProperties

    ''' <summary>
    ''' Prefix for the source names passed to ACIErrorString.LogError, giving entries such as
    ''' "clsAcisRProperties.GetAcisRProperty".
    ''' </summary>
    Private Const THIS_FILE As String = "clsAcisRProperties"

    ''' <summary>
    ''' Names as stored in the database; each is passed as strName to the stored procedures, so
    ''' changing a value points at a different stored row and leaves the old one unread.
    ''' </summary>
    Private Const cm_strPropertyCentralControl As String = "CentralControl"
    Private Const cm_strPropertyCentralUrl As String = "CentralURL"
    Private Const cm_strPropertyCentralSiteGuid As String = "CentralSiteGUID"
    Private Const cm_strPropertyCentralSiteName As String = "CentralSiteName"
    Private Const cm_strPropertyAdminRevision As String = "ACISAdminRevision"
    Private Const cm_strPropertyBatchCatRevision As String = "ACISBatchCatRevision"
    Private Const cm_strPropertyRsaStation As String = "RSAStation"
    Private Const cm_strPropertyLicenseActivationChecksum As String = "LicenseActivationChecksum"
    Private Const cm_strPropertyCentralSiteLocalizationID As String = "CentralSiteLocalizationID"
    Private Const cm_strPropertyCentralSiteDecimalSymbol As String = "CentralSiteDecimalSymbol"
    Private Const cm_strPropertyCentralSiteDateFormat As String = "CentralSiteDateFormat"
    Private Const cm_strPropertyCentralSiteTimeFormat As String = "CentralSiteTimeFormat"
    Private Const cm_strPropertyBatchUploadOption As String = "BatchUploadOption"
    Private Const cm_strPropertyUploadDeploymentLogs As String = "UploadDeploymentLogs"
    Private Const cm_strPropertyLastUploadDeploymentLogs As String = "LastUploadDeploymentLogs"

    ''' <summary>
    ''' The two credential rows are read only when DontStoreCredentials is False; otherwise reading
    ''' DontStoreCredentials blanks them.
    ''' </summary>
    Private Const cm_strPropertyWebServerUserName As String = "UserName"
    Private Const cm_strPropertyWebServerPassword As String = "Password"
    Private Const cm_strPropertyDontStoreCredentials As String = "DontStoreCredentials"
    Private Const cm_strPropertyLicensing As String = "Licensing"

    Private Const cm_strPropertyCentralSiteServicePackNum As String = "CentralSiteServicePackNum"
    Private Const cm_strPropertyCentralSiteDateTimeOffset As String = "CentralSiteDateTimeOffset"

    ''' <summary>
    ''' True when CentralControl has any stored text, including "0"; a missing row and a failed read
    ''' both give an empty string and so False.
    ''' </summary>
    Public ReadOnly Property PropertiesExist(ByVal oDb As IKdoLib.KdoDatabase) As Boolean
        Get
            Dim strValue As String

            strValue = GetAcisRProperty(oDb, cm_strPropertyCentralControl)
            PropertiesExist = (strValue <> "")
        End Get
    End Property

    ''' <summary>
    ''' Stored as "1" or "0"; only "1" reads back as True.
    ''' </summary>
    Public Property CentralControl(ByVal oDb As IKdoLib.KdoDatabase) As Boolean
        Get
            CentralControl = GetAcisRPropertyBool(oDb, cm_strPropertyCentralControl)
        End Get
        Set(ByVal Value As Boolean)
            SetAcisRPropertyBool(oDb, cm_strPropertyCentralControl, Value)
        End Set
    End Property

    Public Property CentralURL(ByVal oDb As IKdoLib.KdoDatabase) As String
        Get
            CentralURL = GetAcisRProperty(oDb, cm_strPropertyCentralUrl)
        End Get
        Set(ByVal Value As String)
            SetAcisRProperty(oDb, cm_strPropertyCentralUrl, Value)
        End Set
    End Property

    Public Property CentralSiteGUID(ByVal oDb As IKdoLib.KdoDatabase) As String
        Get
            CentralSiteGUID = GetAcisRProperty(oDb, cm_strPropertyCentralSiteGuid)
        End Get
        Set(ByVal Value As String)
            SetAcisRProperty(oDb, cm_strPropertyCentralSiteGuid, Value)
        End Set
    End Property

    Public Property CentralSiteName(ByVal oDb As IKdoLib.KdoDatabase) As String
        Get
            CentralSiteName = GetAcisRProperty(oDb, cm_strPropertyCentralSiteName)
        End Get
        Set(ByVal Value As String)
            SetAcisRProperty(oDb, cm_strPropertyCentralSiteName, Value)
        End Set
    End Property

    ''' <summary>
    ''' Missing or empty values read as 0; text that CInt cannot parse throws to the caller, because
    ''' only the database call is guarded.
    ''' </summary>
    Public Property BatchCatRevision(ByVal oDb As IKdoLib.KdoDatabase) As Integer
        Get
            BatchCatRevision = GetAcisRPropertyLong(oDb, cm_strPropertyBatchCatRevision)
        End Get
        Set(ByVal Value As Integer)
            SetAcisRPropertyLong(oDb, cm_strPropertyBatchCatRevision, Value)
        End Set
    End Property

    Public Property AdminRevision(ByVal oDb As IKdoLib.KdoDatabase) As Integer
        Get
            AdminRevision = GetAcisRPropertyLong(oDb, cm_strPropertyAdminRevision)
        End Get
        Set(ByVal Value As Integer)
            SetAcisRPropertyLong(oDb, cm_strPropertyAdminRevision, Value)
        End Set
    End Property

    ''' <summary>
    ''' Get builds a new Collection from RSAStation0, RSAStation1, … up to the first empty value;
    ''' set rewrites the numbered entries in one transaction and blanks any left over from a longer
    ''' previous list.
    ''' </summary>
    Public Property RSAStations(ByVal oDb As IKdoLib.KdoDatabase) As Microsoft.VisualBasic.Collection
        Get
            RSAStations = GetAcisRPropertyCollection(oDb, cm_strPropertyRsaStation)
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            SetAcisRPropertyCollection(oDb, cm_strPropertyRsaStation, Value)
        End Set
    End Property

    ''' <summary>
    ''' Stored as decimal text and read back with GetAcisRPropertyLong, so an unset checksum reads
    ''' as 0.
    ''' </summary>
    Public Property LicenseActivationChecksum(ByVal oDb As IKdoLib.KdoDatabase) As Integer
        Get
            LicenseActivationChecksum = GetAcisRPropertyLong(oDb, cm_strPropertyLicenseActivationChecksum)
        End Get
        Set(ByVal Value As Integer)
            SetAcisRPropertyLong(oDb, cm_strPropertyLicenseActivationChecksum, Value)
        End Set
    End Property

    Public Property CentralSiteLocalizationID(ByVal oDb As IKdoLib.KdoDatabase) As String
        Get
            CentralSiteLocalizationID = GetAcisRProperty(oDb, cm_strPropertyCentralSiteLocalizationID)
        End Get
        Set(ByVal Value As String)
            SetAcisRProperty(oDb, cm_strPropertyCentralSiteLocalizationID, Value)
        End Set
    End Property

    Public Property CentralSiteDecimalSymbol(ByVal oDb As IKdoLib.KdoDatabase) As String
        Get
            CentralSiteDecimalSymbol = GetAcisRProperty(oDb, cm_strPropertyCentralSiteDecimalSymbol)
        End Get
        Set(ByVal Value As String)
            SetAcisRProperty(oDb, cm_strPropertyCentralSiteDecimalSymbol, Value)
        End Set
    End Property

    Public Property CentralSiteDateFormat(ByVal oDb As IKdoLib.KdoDatabase) As String
        Get
            CentralSiteDateFormat = GetAcisRProperty(oDb, cm_strPropertyCentralSiteDateFormat)
        End Get
        Set(ByVal Value As String)
            SetAcisRProperty(oDb, cm_strPropertyCentralSiteDateFormat, Value)
        End Set
    End Property

    Public Property CentralSiteTimeFormat(ByVal oDb As IKdoLib.KdoDatabase) As String
        Get
            CentralSiteTimeFormat = GetAcisRProperty(oDb, cm_strPropertyCentralSiteTimeFormat)
        End Get
        Set(ByVal Value As String)
            SetAcisRProperty(oDb, cm_strPropertyCentralSiteTimeFormat, Value)
        End Set
    End Property

    ''' <summary>
    ''' Reads the raw text so that an empty value becomes 0; non-empty text is parsed with CInt and
    ''' throws if it is not numeric.
    ''' </summary>
    Public Property BatchUploadOption(ByVal oDb As IKdoLib.KdoDatabase) As Integer
        Get
            Dim strTemp As String

            strTemp = GetAcisRProperty(oDb, cm_strPropertyBatchUploadOption)
            If Len(strTemp) > 0 Then
                BatchUploadOption = CInt(strTemp)
            Else
                'Default mode is batch upload after completion
                BatchUploadOption = 0
            End If
        End Get
        Set(ByVal Value As Integer)
            SetAcisRPropertyLong(oDb, cm_strPropertyBatchUploadOption, Value)
        End Set
    End Property

    Public Property UploadDeploymentLogs(ByVal oDb As IKdoLib.KdoDatabase) As Boolean
        Get
            UploadDeploymentLogs = GetAcisRPropertyBool(oDb, cm_strPropertyUploadDeploymentLogs)
        End Get
        Set(ByVal Value As Boolean)
            SetAcisRPropertyBool(oDb, cm_strPropertyUploadDeploymentLogs, Value)
        End Set
    End Property

    Public Property LicensingString(ByVal oDb As IKdoLib.KdoDatabase) As String
        Get
            LicensingString = GetAcisRProperty(oDb, cm_strPropertyLicensing)
        End Get
        Set(ByVal Value As String)
            SetAcisRProperty(oDb, cm_strPropertyLicensing, Value)
        End Set
    End Property

    ''' <summary>
    ''' Plain text returned unparsed; empty when never set or when the read fails.
    ''' </summary>
    Public Property LastUploadDeploymentLogs(ByVal oDb As IKdoLib.KdoDatabase) As String
        Get
            LastUploadDeploymentLogs = GetAcisRProperty(oDb, cm_strPropertyLastUploadDeploymentLogs)
        End Get
        Set(ByVal Value As String)
            SetAcisRProperty(oDb, cm_strPropertyLastUploadDeploymentLogs, Value)
        End Set
    End Property

    ''' <summary>
    ''' With DontStoreCredentials in force the name comes from ACIClientGlobal.UserNameCache, filled
    ''' by SetWebServerCredentials in this process; otherwise it comes from the stored UserName row.
    ''' Evaluating DontStoreCredentials here can also blank the stored credentials.
    ''' </summary>
    Friend ReadOnly Property UserName(oDb As IKdoLib.KdoDatabase) As String
        Get
            If (DontStoreCredentials(oDb)) Then
                Return ACIClientGlobal.UserNameCache
            Else
                Return GetAcisRProperty(oDb, cm_strPropertyWebServerUserName)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same source choice as UserName, using PasswordCache or the stored Password row.
    ''' </summary>
    Friend ReadOnly Property Password(oDb As IKdoLib.KdoDatabase) As String
        Get
            If (DontStoreCredentials(oDb)) Then
                Return ACIClientGlobal.PasswordCache
            Else
                Return GetAcisRProperty(oDb, cm_strPropertyWebServerPassword)
            End If
        End Get
    End Property

    ''' <summary>
    ''' The getter has side effects: it asks ACConfig for the effective flag, passing the stored
    ''' flag in, and writes that answer back when the two differ. When the answer is True, it blanks
    ''' the stored UserName and Password on every read. Example: stored "0" and ACConfig answers
    ''' True, so the store becomes "1", the credentials are cleared and True is returned.
    ''' </summary>
    Public Property DontStoreCredentials(oDb As IKdoLib.KdoDatabase) As Boolean
        Get
            Dim oConfig As New ACConfig
            ' A new ACConfig is created and initialised with empty arguments on each read; no
            ' instance is kept.
            oConfig.Init("", "")
            Dim DontStoreCreds As Boolean = GetAcisRPropertyBool(oDb, cm_strPropertyDontStoreCredentials)
            Dim DontStoreCredsRegKey As Boolean = oConfig.DontStoreCredentials(DontStoreCreds)
            If DontStoreCreds <> DontStoreCredsRegKey Then
                ' Goes through this property's own setter, which only writes the flag and does not
                ' re-enter the getter.
                DontStoreCredentials(oDb) = DontStoreCredsRegKey
            End If
            ' From here on the ACConfig answer wins over the stored flag.
            DontStoreCreds = DontStoreCredsRegKey

            If (DontStoreCreds) Then
                SetAcisRProperty(oDb, cm_strPropertyWebServerUserName, "")
                SetAcisRProperty(oDb, cm_strPropertyWebServerPassword, "")
            End If

            Return DontStoreCreds
        End Get
        Set(value As Boolean)
            SetAcisRPropertyBool(oDb, cm_strPropertyDontStoreCredentials, value)
        End Set
    End Property

    ''' <summary>
    ''' The stored integer is returned as the KfxServicePackNum enumeration, 0 when unset; writing
    ''' goes through CentralSiteServicePackNumRaw with a plain integer.
    ''' </summary>
    Public ReadOnly Property CentralSiteServicePackNum(oDb As IKdoLib.KdoDatabase) As IKdoLib.KfxServicePackNum
        Get
            Return GetAcisRPropertyLong(oDb, cm_strPropertyCentralSiteServicePackNum)
        End Get
    End Property

    Public WriteOnly Property CentralSiteServicePackNumRaw(oDb As IKdoLib.KdoDatabase) As Integer
        Set(value As Integer)
            SetAcisRPropertyLong(oDb, cm_strPropertyCentralSiteServicePackNum, value)
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other integer properties, an empty or missing value reads as 65535 rather than 0;
    ''' any stored text, including "0", is parsed with CInt.
    ''' </summary>
    Public Property CentralSiteDateTimeOffset(oDb As IKdoLib.KdoDatabase) As Integer
        Get
            Dim UTCOffsetStr As String = GetAcisRProperty(oDb, cm_strPropertyCentralSiteDateTimeOffset)
            If String.IsNullOrEmpty(UTCOffsetStr) Then
                Return 65535
            Else
                Return CInt(UTCOffsetStr)
            End If
        End Get
        Set(value As Integer)
            SetAcisRPropertyLong(oDb, cm_strPropertyCentralSiteDateTimeOffset, value)
        End Set
    End Property

    ''' <summary>
    ''' Runs procAcisRSAStationAdd with the station ID; errors are logged and not rethrown, so the
    ''' caller cannot tell whether the add took place.
    ''' </summary>
    Friend Sub RSAStationAdd(ByRef oDb As IKdoLib.KdoDatabase, ByVal strStationID As String)
        Dim oCommand As IKdoLib.KdoCommand
        Dim oParameter As IKdoLib.KdoParameter

        Try
            oCommand = oDb.GetNewCommand("procAcisRSAStationAdd", IKdoLib.CommandType.adCmdStoredProc)
            ' The Kc wrappers sit in Using blocks, so they are disposed on every exit path,
            ' including exceptions.
            Using oCommandObject As New Galtarix.DBCopy.KcCommand(oCommand)
                oParameter = oCommand.AddParameter("strValue", strStationID, 255)
                Using oParameterObject As New Galtarix.DBCopy.KcParameter(oParameter)
                    oCommand.Execute()
                End Using
            End Using
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, 0, 0, THIS_FILE & ".RSAStationAdd", Erl(), Err.Description, True)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the StationExists field of the recordset from procAcisRSAStationExists; any error is
    ''' logged and gives False, the same result as an absent station.
    ''' </summary>
    Friend Function RSAStationExists(ByRef oDb As IKdoLib.KdoDatabase, ByVal strStationID As String) As Boolean
        Dim oCommand As IKdoLib.KdoCommand
        Dim oParameter As IKdoLib.KdoParameter
        Dim oRecordset As IKdoLib.KdoRecordset
        Dim bReturnValue As Boolean
        bReturnValue = False
        Try
            oCommand = oDb.GetNewCommand("procAcisRSAStationExists", IKdoLib.CommandType.adCmdStoredProc)
            Using oCommandObject As New Galtarix.DBCopy.KcCommand(oCommand)
                oParameter = oCommand.AddParameter("strValue", strStationID, 255)
                Using oParameterObject As New Galtarix.DBCopy.KcParameter(oParameter)
                    oRecordset = oCommand.OpenRecordset
                    Using oRecordsetObject As New Galtarix.DBCopy.KcRecordset(oRecordset)
                        If CBool(oRecordset.FieldValue("StationExists")) Then bReturnValue = True
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, 0, 0, THIS_FILE & ".RSAStationExists", Erl(), Err.Description, True)
        End Try
        Return bReturnValue
    End Function

    ''' <summary>
    ''' Only the exact text "1" is True; "0", empty and any other text are False.
    ''' </summary>
    Private Function GetAcisRPropertyBool(ByRef oDb As IKdoLib.KdoDatabase, ByVal strPropertyName As String) As Boolean
        GetAcisRPropertyBool = GetAcisRProperty(oDb, strPropertyName) = "1"
    End Function

    Private Sub SetAcisRPropertyBool(ByRef oDb As IKdoLib.KdoDatabase, ByVal strPropertyName As String, ByVal bPropertyValue As Boolean)
        ' IIf returns Object, so CStr turns the chosen "1" or "0" back into a String.
        SetAcisRProperty(oDb, strPropertyName, CStr(IIf(bPropertyValue, "1", "0")))
    End Sub

    ''' <summary>
    ''' A non-zero length counts as True in the If, so only an empty string (missing row or failed
    ''' read) gives 0; for example "12" gives 12 and "" gives 0.
    ''' </summary>
    Private Function GetAcisRPropertyLong(ByRef oDb As IKdoLib.KdoDatabase, ByVal strPropertyName As String) As Integer
        Dim strTemp As String

        strTemp = GetAcisRProperty(oDb, strPropertyName)
        If Len(strTemp) Then
            GetAcisRPropertyLong = CInt(strTemp)
        Else
            GetAcisRPropertyLong = 0
        End If
    End Function

    Private Sub SetAcisRPropertyLong(ByRef oDb As IKdoLib.KdoDatabase, ByVal strPropertyName As String, ByVal lPropertyValue As Integer)
        ' Stored as decimal text from CStr, which GetAcisRPropertyLong reads back with CInt; for
        ' example -5 is stored as "-5".
        SetAcisRProperty(oDb, strPropertyName, CStr(lPropertyValue))
    End Sub

    ''' <summary>
    ''' Probes name &amp; index from 0 upward, one stored-procedure call per item plus one for the
    ''' terminating empty value. With RSAStation0="A", RSAStation1="B" and no RSAStation2, it makes
    ''' three calls and returns {"A","B"}. A gap or an empty item ends the list, so later entries
    ''' are not read.
    ''' </summary>
    Private Function GetAcisRPropertyCollection(ByRef oDb As IKdoLib.KdoDatabase, ByVal strPropertyName As String) As Microsoft.VisualBasic.Collection
        Dim oReturnCollection As New Microsoft.VisualBasic.Collection
        Dim strItem As String
        Dim i As Integer

        Try
            i = 0
            strItem = GetAcisRProperty(oDb, strPropertyName & i)
            While Len(strItem)
                oReturnCollection.Add(strItem)
                i = i + 1
                strItem = GetAcisRProperty(oDb, strPropertyName & i)
            End While
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, 0, 0, THIS_FILE & ".GetAcisRPropertyCollection", Erl(), Err.Description, True)
        End Try

        GetAcisRPropertyCollection = oReturnCollection
    End Function

    Private Sub SetAcisRPropertyCollection(ByRef oDb As IKdoLib.KdoDatabase, ByVal strPropertyName As String, ByVal oPropertyValues As Microsoft.VisualBasic.Collection)
        Dim oItem As Object
        Dim lIndex As Integer
        Dim lOldCollCount As Integer

        Try
            ' The old length is read before the transaction so the loop below knows how many
            ' trailing entries to blank.
            lOldCollCount = GetAcisRPropertyCollection(oDb, strPropertyName).Count

            oDb.BeginTransaction()
            oDb.UpdateOnlyOnce()

            lIndex = 0

            ' Items are written as text with CStr at indexes 0 to n-1, overwriting whatever was
            ' stored there.
            For Each oItem In oPropertyValues
                SetAcisRProperty(oDb, strPropertyName & lIndex, CStr(oItem))
                lIndex = lIndex + 1
            Next

            ' Continues from the first unused index up to the old length. For example, an old
            ' count of 3 and one new item writes index 0 and blanks 1 and 2, so a later read stops
            ' after one item. When the new list is as long or longer, this loop does not run.
            For lIndex = lIndex To lOldCollCount - 1
                SetAcisRProperty(oDb, strPropertyName & lIndex, "")
            Next

            oDb.CommitTransaction()
        Catch ex As Exception
            ' Rolls back only when a transaction is open, since the exception may come before
            ' BeginTransaction.
            If oDb.IsInTransaction Then
                oDb.RollbackTransaction()
            End If
            ACIErrorString.LogError(Err.Number, 0, 0, THIS_FILE & ".SetAcisRPropertyCollection", Erl(), Err.Description, True)
        End Try
    End Sub

    ''' <summary>
    ''' Runs procGetAcisRProperty and returns the Value field of the current row. No row, a failed
    ''' call and a stored empty value all give String.Empty, with logging only in the failure case.
    ''' </summary>
    Private Function GetAcisRProperty(ByRef oDb As IKdoLib.KdoDatabase, ByVal strPropertyName As String) As String
        Dim oCommand As IKdoLib.KdoCommand
        Dim oRecordset As IKdoLib.KdoRecordset

        Try
            oCommand = oDb.GetNewCommand("procGetAcisRProperty", IKdoLib.CommandType.adCmdStoredProc)
            Using oCommandObject As New Galtarix.DBCopy.KcCommand(oCommand)
                Using oParameterObject As New Galtarix.DBCopy.KcParameter(oCommand.AddParameter("strName", strPropertyName, 255))
                    oRecordset = oCommand.OpenRecordset
                    Using oRecordsetObject As New Galtarix.DBCopy.KcRecordset(oRecordset)
                        If Not oRecordset.EOF Then
                            ' Returning from inside the Using blocks still disposes all three
                            ' wrappers.
                            Return oRecordset.FieldValueString("Value")
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, 0, 0, THIS_FILE & ".GetAcisRProperty", Erl(), Err.Description, True)
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Runs procSetAcisRProperty with the name and value, both declared with size 255; errors are
    ''' logged and not rethrown.
    ''' </summary>
    Private Sub SetAcisRProperty(ByRef oDb As IKdoLib.KdoDatabase, ByVal strPropertyName As String, ByVal strPropertyValue As String)
        Dim oCommand As IKdoLib.KdoCommand

        Try
            oCommand = oDb.GetNewCommand("procSetAcisRProperty", IKdoLib.CommandType.adCmdStoredProc)
            Using oCommandObject As New Galtarix.DBCopy.KcCommand(oCommand)
                Using oParameterObject As New Galtarix.DBCopy.KcParameter(oCommand.AddParameter("strName", strPropertyName, 255))
                    Using oParameterObject2 As New Galtarix.DBCopy.KcParameter(oCommand.AddParameter("strValue", strPropertyValue, 255))
                        oCommand.Execute()
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, 0, 0, THIS_FILE & ".SetAcisRProperty", Erl(), Err.Description, True)
        End Try
    End Sub

    ''' <summary>
    ''' The in-memory caches are always updated, so UserName and Password work for this process even
    ''' when nothing is stored. The database rows are written only when DontStoreCredentials is
    ''' False, and that check may itself blank them first.
    ''' </summary>
    Friend Sub SetWebServerCredentials(ByRef oDb As IKdoLib.KdoDatabase, ByRef strUserName As String, ByRef strPassword As String)
        ACIClientGlobal.UserNameCache = strUserName
        ACIClientGlobal.PasswordCache = strPassword

        If Not DontStoreCredentials(oDb) Then
            SetAcisRProperty(oDb, cm_strPropertyWebServerUserName, strUserName)
            SetAcisRProperty(oDb, cm_strPropertyWebServerPassword, strPassword)
        End If
    End Sub

    ''' <summary>
    ''' Removes a single named row via procDeleteSingleAcisRProperty; errors are logged and
    ''' swallowed.
    ''' </summary>
    Private Sub DeleteSingleAcisRProperty(ByRef oDb As IKdoLib.KdoDatabase, ByVal strPropertyName As String)
        Dim oCommand As IKdoLib.KdoCommand

        Try
            oCommand = oDb.GetNewCommand("procDeleteSingleAcisRProperty", IKdoLib.CommandType.adCmdStoredProc)

            Using oCommandObject As New Galtarix.DBCopy.KcCommand(oCommand)
                Using oParameterObject As New Galtarix.DBCopy.KcParameter(oCommand.AddParameter("strName", strPropertyName, 255))
                    oCommand.Execute()
                End Using
            End Using
        Catch ex As Exception
            ACIErrorString.LogError(Err.Number, 0, 0, THIS_FILE & ".DeleteSingleAcisRProperty", Erl(), Err.Description, True)
        End Try
    End Sub
End Class
