Imports Galtarix.DBCopy

Module Constants_Renamed


    'These constants are specific to tool
    Public Const gcm_strPubTypeTemplate As String = "PubTypeTemplate"
    ''' <summary>
    ''' These paths are relative. gcm_strPubTypeTemplateDbPath repeats gcm_strPubTypeTemplateDir
    ''' plus Publish.mdb, so change the two together.
    ''' </summary>
    Public Const gcm_strS As String = "S"
    Public Const gcm_strPubTypesDir As String = "PubTypes\"
    Public Const gcm_strPubTypeTemplateDir As String = "PubTypes\Template\"
    Public Const gcm_strPubTypeTemplateDbPath As String = "PubTypes\Template\Publish.mdb"

    'replacement for a non-exitent constant for the abs
    Public Const SELECT_ALL_DOCS As Short = 2


    'Constants for comment keys in .map file
    Public Const absBatchDB As String = "BatchDB\"      'keep it removable ,i.e ,no path can start with "\"
    ''' <summary>
    ''' Built from absBatchDB, so it stays relative ("BatchDB\Catalog\") and keeps the trailing
    ''' backslash for appending names.
    ''' </summary>
    Public Const absCatalog As String = absBatchDB & "Catalog\"
    Public Const absAdminDB As String = "AdminDB\"
    Public Const strStationIDDir As String = "StationId"
    Public Const c_strSecurityBoostPwd As String = "<SECURITY_BOOST_PASSWORD>" ' The password for the security boost COM object
    Public Const c_strBatchCatMthFileName As String = "BatchCat.mth"
    Public Const c_strStdInstanceName As String = "GaltarixCapture"
    Public Const c_strKC10StdInstanceName As String = "GaltarixCap2008R2"
    Public Const c_strPreKC10StdInstanceName As String = "AscentCapture"
    ''' <summary>
    ''' clsDatabaseInstaller sets this as the ActivatePassword of every database object it
    ''' creates.
    ''' </summary>
    Public Const c_strKfxConfigPassword As String = "<KFX_CONFIG_PASSWORD>"

    ' The names of the batch catalog section and the labels in the Galtarix capture initialization file (Batchcat.mth)
    Public Const c_strMthBatchCatSection As String = "BatchCat"
    ''' <summary>
    ''' Key names inside the c_strMthBatchCatSection section of the c_strBatchCatMthFileName
    ''' file.
    ''' </summary>
    Public Const c_strMthServerLabel As String = "Server"
    Public Const c_strMthSysAdminAcctLabel As String = "SystemAdminAccount"
    Public Const c_strMthSysAdminPwdLabel As String = "SystemAdminPassword"
    Public Const c_strMthLocalDataDirLabel As String = "LocalDataDirectory" ' This is something like the OCR result or recognition result directory
    Public Const c_strMthAuthTypeLabel As String = "AuthenticationType"

    ' KfxDb default settings
    Public Const c_strKfxDbDefaultDatabase As String = "ACSystem"
    ''' <summary>
    ''' The default authentication mode has the same value as c_strKfxDbAuthSqlServer.
    ''' </summary>
    Public Const c_strKfxDbDefaultSysAdminAcct As String = "sa"
    Public Const c_strKfxDbDefaultSysAdminPwd As String = "<SYSADMIN_PASSWORD>"
    Public Const c_strKfxDbDefaultAuthMode As String = "SqlServer"

    ' Different options for SQL Authentication type.
    Public Const c_strKfxDbAuthSqlServer As String = "SqlServer"

    ' Different options for SQL edition type.
    Public Const c_strKfxDbStandard As String = "Standard"
    Public Const c_strKfxDbSqlServer As String = "SQL Server"
    Public Const c_strKfxDbEnterprise As String = "Enterprise"


    'Registry property names
    Public Const c_strStatus As String = "Status"
    Public Const c_strErrorMessage As String = "ErrorMessage"
    Public Const c_strSbStatus As String = "SbStatus"
    Public Const c_strSbErrorMessage As String = "SbErrorMessage"
    Public Const c_strSubKey As String = "DBUtil"

    ' List of tab indexes
    Public Const DATA_ARCHITECTURE_TAB As Short = 0
    ''' <summary>
    ''' Tab indexes are zero-based and consecutive from DATA_ARCHITECTURE_TAB. Inserting a tab
    ''' means renumbering the ones after it.
    ''' </summary>
    Public Const SECURITY_BOOST_TAB As Short = 1
    Public Const IDENTIFICATION_TAB As Short = 2
    Public Const BATCH_INFORMATION_EDITOR_TAB As Short = 3
    Public Const REPAIR_AND_COMPACT_TAB As Short = 4
    Public Const SUPPORT_TAB As Short = 5

    ' This mask is used for removing FACILITY_ACISAPI mask from error codes
    Public Const c_nComErrorMask As Integer = &HFFFF

    ''' <summary>
    ''' Compact is 0, so an uninitialized value of this type means Compact.
    ''' </summary>
    Public Enum DatabaseRepairTypes
        Compact = 0
        Repair = 1
    End Enum

    'API remove for looking up in win.ini file
    ' Managed in place of the kernel32 function: the file is read and written as lines of [section]
    ' and key=value, names compared without case; a Nothing key removes the section, a Nothing value
    ' the key.
    Public Function WritePrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
        If lpApplicationName Is Nothing Then Return 1
        Dim lines As New List(Of String)
        If System.IO.File.Exists(lpFileName) Then lines.AddRange(System.IO.File.ReadAllLines(lpFileName))
        Dim nSection As Integer = lines.FindIndex(Function(l) String.Equals(l.Trim(), "[" & lpApplicationName & "]", StringComparison.OrdinalIgnoreCase))
        If nSection < 0 Then
            If lpKeyName Is Nothing OrElse lpString Is Nothing Then Return 1
            lines.Add("[" & lpApplicationName & "]")
            lines.Add(lpKeyName & "=" & lpString)
        Else
            Dim nEnd As Integer = lines.FindIndex(nSection + 1, Function(l) l.TrimStart().StartsWith("["))
            If nEnd < 0 Then nEnd = lines.Count
            If lpKeyName Is Nothing Then
                lines.RemoveRange(nSection, nEnd - nSection)
            Else
                Dim nKey As Integer = lines.FindIndex(nSection + 1, nEnd - nSection - 1, Function(l) l.Contains("=") AndAlso String.Equals(l.Substring(0, l.IndexOf("="c)).Trim(), lpKeyName, StringComparison.OrdinalIgnoreCase))
                If nKey < 0 Then
                    If lpString IsNot Nothing Then lines.Insert(nEnd, lpKeyName & "=" & lpString)
                ElseIf lpString Is Nothing Then
                    lines.RemoveAt(nKey)
                Else
                    lines(nKey) = lpKeyName & "=" & lpString
                End If
            End If
        End If
        System.IO.File.WriteAllLines(lpFileName, lines)
        Return 1
    End Function

End Module
