' Builds the list of profile form fields that can serve as export destinations for one backend
' profile form, and turns single fields into destinations or cleaned menu text. The connector
' supplies the field definitions, which are cached in a shared list across instances until Close
' runs or a new instance asks for a reset. A shared list of ignored column prefixes is loaded
' once, either from an INI file in a directory read from the local-machine registry or from a
' built-in list. Reading ProfileAttributes runs the filtering, and only after that do
' KeywordEnabled and FullTextEnable reflect the profile.
Imports Galtarix.eDocs.ConnectorInterface
Imports Galtarix.eDocs.Connector
Imports System.IO
Imports Microsoft.Win32

Public Class ProfileHelper
#Region "Private Members"
    Private m_oConnector As IConnector
    Private m_bKeywordEnabled As Boolean
    Private m_bFullTextEnable As Boolean

    Private m_oProfileAttributes As List(Of IBackendFormDefinition)
    Private m_oBackendProfileForm As IBackendProfileForm
    ''' <summary>
    ''' Shared by all instances and filled by GetIgnoredFields; once it is non-empty it is reused
    ''' without reading the INI file again.
    ''' </summary>
    Private Shared m_cIgnoredColumns As List(Of String)
    ''' <summary>
    ''' Shared cache of connector field definitions that is not tied to a profile name, so it keeps
    ''' whatever was loaded first until it is reset or Close runs.
    ''' </summary>
    Private Shared oProfileFields As List(Of IBackendFormDefinition)
#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Both shared lists are emptied and dropped, so the next instance reloads fields from the
    ''' connector and ignored columns from disk.
    ''' </summary>
    Public Shared Sub Close()
        If Not m_cIgnoredColumns Is Nothing Then
            m_cIgnoredColumns.Clear()
        End If
        If Not oProfileFields Is Nothing Then
            oProfileFields.Clear()
        End If
        m_cIgnoredColumns = Nothing
        oProfileFields = Nothing
    End Sub
    ''' <summary>
    ''' Passing True drops only the shared field cache, so fields are fetched again on the first
    ''' read of ProfileAttributes; the ignored-column list is kept.
    ''' </summary>
    Public Sub New(ByVal oBackendProfile As IBackendProfileForm, ByVal ResetProfileCache As Boolean)
        m_oConnector = Global.Galtarix.eDocs.Connector.Connector.GetInstance()
        m_oBackendProfileForm = oBackendProfile
        If ResetProfileCache = True Then
            oProfileFields = Nothing
        End If
    End Sub
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Stays False until ProfileAttributes has been read, because only GetProfileAttributes sets
    ''' it.
    ''' </summary>
    Public ReadOnly Property KeywordEnabled As Boolean
        Get
            Return m_bKeywordEnabled
        End Get
    End Property
    Public ReadOnly Property FullTextEnable As Boolean
        Get
            Return m_bFullTextEnable
        End Get
    End Property
    Public ReadOnly Property BackendProfileForm As IBackendProfileForm
        Get
            Return m_oBackendProfileForm
        End Get
    End Property

    ''' <summary>
    ''' The list is rebuilt on each read while it is empty, so a profile with no mappable fields is
    ''' filtered again every time.
    ''' </summary>
    Public ReadOnly Property ProfileAttributes As List(Of IBackendFormDefinition)
        Get
            If m_oProfileAttributes Is Nothing OrElse m_oProfileAttributes.Count = 0 Then
                m_oProfileAttributes = GetProfileAttributes(BackendProfileForm)
            End If

            Return m_oProfileAttributes
        End Get
    End Property

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Removes ampersands and colons from the field's Values text; null or empty text is returned
    ''' unchanged.
    ''' </summary>
    Public Function GetCustomMenu(oBackendFormDefinition As IBackendFormDefinition) As String
        Dim result As String = oBackendFormDefinition.Values
        If Not String.IsNullOrEmpty(result) Then
            result = result.Replace("&", "").Replace(":", "").Trim()
        End If

        Return result
    End Function

    Public Function GetTAPDestination(oBackendFormDefinition As IBackendFormDefinition) As TAPDestination
        Dim oTAPDestination As New TAPDestination

        ' For example, a prompt of "&Author:" becomes "Author".
        oTAPDestination.DisplayName = oBackendFormDefinition.Prompt.Replace("&", "").Replace(":", "").Trim()
        oTAPDestination.ID = oBackendFormDefinition.Column
        oTAPDestination.Required = IsRiquired(oBackendFormDefinition.Required)

        Return oTAPDestination
    End Function
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' A field is kept when its home column is not %KEYWORD, when it is editable ("N") or read-only
    ''' but required, and when its FtbName starts with no ignored entry; for example,
    ''' "RETENTION_DATE" is dropped because it begins with "RETENTION".
    ''' </summary>
    Private Function GetProfileAttributes(oBackendProfile As IBackendProfileForm) As List(Of IBackendFormDefinition)
        Dim cIgnore = GetIgnoredFields()

        If oProfileFields Is Nothing OrElse oProfileFields.Count = 0 Then
            oProfileFields = m_oConnector.GetProfileFields(oBackendProfile.Name)
        End If

        ' The two flags are only ever set to True here and are never cleared.
        Dim keywordField As IBackendFormDefinition = oProfileFields.Where(Function(oProfileField) oProfileField.HomeColumn = "%KEYWORD").FirstOrDefault()
        If keywordField IsNot Nothing Then
            m_bKeywordEnabled = True
        End If
        ' Read-only form fields are included when they are required.
        Dim mappedDestinationColumns As IEnumerable(Of IBackendFormDefinition) = oProfileFields.Where(Function(oProfileField) oProfileField.HomeColumn <> "%KEYWORD" AndAlso (oProfileField.IsReadOnly.ToUpper() = "N" Or (oProfileField.IsReadOnly.ToUpper() = "Y" AndAlso IsRiquired(oProfileField.Required))) AndAlso cIgnore.All(Function(oIgnore) Not oProfileField.FtbName.StartsWith(oIgnore)))

        ' The full-text check runs on the unfiltered fields, so a FULLTEXT field turns the flag on
        ' even when the ignore list removes it from the result.
        Dim fullTextField As IBackendFormDefinition = oProfileFields.Where(Function(oProfileField) oProfileField.FtbName = "FULLTEXT").FirstOrDefault()
        If fullTextField IsNot Nothing Then
            m_bFullTextEnable = True
        End If
        Return mappedDestinationColumns.ToList
    End Function
    ''' <summary>
    ''' Entries are prefixes matched against FtbName, not exact names.
    ''' </summary>
    Private Function GetIgnoredFields() As List(Of String)
        If m_cIgnoredColumns Is Nothing Then
            m_cIgnoredColumns = New List(Of String)
        End If

        If m_cIgnoredColumns.Count > 0 Then
            Return m_cIgnoredColumns
        End If

        Dim strPath As String = GetAscentServerLocation()
        Dim strFileName As String
        strFileName = strPath & "\" & "ACFUSION.INI"

        Dim dicIgnoredColumns As Dictionary(Of String, String)

        ' If the file is missing, the dictionary is empty and the built-in list below is used.
        If File.Exists(strFileName) Then
            Dim oIniHelper As New IniHelper(strFileName)
            dicIgnoredColumns = oIniHelper.GetKeysValuesOnSection("Profile Display Names")
        Else
            dicIgnoredColumns = New Dictionary(Of String, String)
        End If

        ' When the INI section has entries, their values replace the built-in list, and three more
        ' columns are always appended.
        If dicIgnoredColumns.Count > 0 Then
            For Each item In dicIgnoredColumns
                m_cIgnoredColumns.Add(item.Value)
            Next

            m_cIgnoredColumns.Add("TARGET_DOCSRVR")
            m_cIgnoredColumns.Add("RETENTION")
            m_cIgnoredColumns.Add("KEYWORDS_DISPLAY")
        Else
            With m_cIgnoredColumns
                .Add("ARCHIVE_ID")
                .Add("KEYSTROKES")
                .Add("STATUS")
                .Add("PATH")
                .Add("DOCSERVER_LOC")
                .Add("DOCSERVER_OS")
                .Add("FULLTEXT")
                .Add("FULLTEXT_DATE")
                .Add("DEFAULT_RIGHTS")
                .Add("RETENTION")
                .Add("KEYWORDS_DISPLAY")
                .Add("FORM")
                .Add("TARGET_DOCSRVR")
                .Add("SYSTEM_ID")
                .Add("DOCNUMBER")
                .Add("LAST_ACCESS_ID")
                .Add("LAST_EDITED_BY")
                .Add("LAST_LOCKED_BY")
            End With
        End If

        Return m_cIgnoredColumns
    End Function
    ''' <summary>
    ''' Any exception from the registry read gives an empty string, so the INI path is built from an
    ''' empty directory.
    ''' </summary>
    Private Function GetAscentServerLocation() As String
        Dim result As String = String.Empty

        Try
            result = GetRegistryKey("Software\Galtarix Image Products\Ascent Capture\3.0", "ExePath")
        Catch
        End Try

        Return result
    End Function
    ''' <summary>
    ''' The check ignores case; null, empty or any text other than "TRUE" gives False.
    ''' </summary>
    Private Function IsRiquired(strValue As Object) As Boolean
        Return IIf(Not String.IsNullOrEmpty(strValue) AndAlso strValue.ToUpper() = "TRUE", True, False)
    End Function

    ''' <summary>
    ''' Both names are looked up under HKEY_LOCAL_MACHINE.
    ''' </summary>
    Private Function GetRegistryKey(ByRef strKey As String, ByRef strValue As String) As String
        Dim oRegistry As RegistryKey = Microsoft.Win32.Registry.LocalMachine
        Using oSubKey As RegistryKey = oRegistry.OpenSubKey(strKey)
            Return oSubKey.GetValue(strValue).ToString()
        End Using
    End Function
#End Region
End Class
