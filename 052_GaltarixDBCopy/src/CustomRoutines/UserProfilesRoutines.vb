Option Compare Text

Imports System.Collections.Generic
Imports Galtarix.IKdoLib

Namespace CustomRoutines

''' <summary>
''' Handles the user-profile tables for an ImportExportEngine transfer rooted at
''' CaptureUserProfiles. On import, every profile gets a fresh destination key, and the old-to-new
''' key pairs are kept so that group references in child rows can be rewritten. The names and new
''' keys of transferred profiles are gathered for the caller to read.
''' </summary>
Friend Class UserProfilesRoutines
    Implements IBaseRoutines
    ''' <summary>
    ''' Resource IDs for the import and export status texts, 12 and 13.
    ''' </summary>
    Enum UserProfilesResID
        Importing = 12
        Exporting = 13
    End Enum

    Private Const ROOT_USER_PROFILES As String = "CaptureUserProfiles"

    ''' <summary>
    ''' Set together with m_oCallStack from the engine in the Engine setter, so Engine must be
    ''' assigned before any other routine runs.
    ''' </summary>
    Private m_oTableMapCollection As Schema.TableMapCollection
    Private m_oCallStack As CallStack
    Private m_oEngine As ImportExportEngine
    ''' <summary>
    ''' Holds the password SQL commands that UserProfiles.CopyPwd gathers while Users rows are
    ''' filtered. It exists only during the Users import in ImportRoutine and is Nothing at every
    ''' other time.
    ''' </summary>
    Private m_oPwdSQLColl As List(Of String)
    ''' <summary>
    ''' Maps each source ProfilePrimaryKey to its destination key. It is filled by NewRowRoutine and
    ''' FilterRoutine and read by CopyGroupProfilePrimaryKey. InitializeTransfer does not clear it,
    ''' so entries last for the life of the instance, and Dictionary.Add throws if the same old key
    ''' is added twice.
    ''' </summary>
    Private m_oPrimaryKeyMaps As New Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Every destination key drawn on import. It is created in New and, unlike the name lists, is
    ''' not cleared by InitializeTransfer.
    ''' </summary>
    Private m_oNewPrimayKeys As List(Of Integer)
    ''' <summary>
    ''' The profile whose rows are being transferred: the new key on import, the source key on
    ''' export. It is set when a ProfilePrimaryKey column is filtered, so that column must be
    ''' processed before the profile's Relationships or User_Group rows, which read it.
    ''' </summary>
    Private m_lCurrentProfileID As Integer

    ''' <summary>
    ''' Group names imported or exported.
    ''' </summary>
    Private m_oGroupNames As New List(Of String)

    ''' <summary>
    ''' User names imported or exported.
    ''' </summary>
    Private m_oUserNames As New List(Of String)


#Region "IBaseRoutines System Properties"

    Public ReadOnly Property CanUseCacheTable() As Boolean Implements IBaseRoutines.CanUseCacheTable
        Get
            ' These tables are always read directly and never from the engine's cache table.
            Return False
        End Get
    End Property

    Public ReadOnly Property RootTable() As String Implements IBaseRoutines.RootTable
        Get
            Return ROOT_USER_PROFILES
        End Get
    End Property

    Public ReadOnly Property MapRoots() As String() Implements IBaseRoutines.MapRoots
        Get
            ' The only map root is the same table as RootTable.
            Return New String() {ROOT_USER_PROFILES}
        End Get
    End Property

    Public WriteOnly Property Engine() As ImportExportEngine Implements IBaseRoutines.Engine
        Set(ByVal value As ImportExportEngine)
            m_oEngine = value
            m_oTableMapCollection = value.TableMapCollection
            m_oCallStack = value.CallStack
        End Set
    End Property

#End Region

#Region "IBaseRoutines System Functions "

    Function ConvertRoutineMarking(ByRef oChildTable As Schema.TableMap, ByRef oOldParent As IO.IBaseTable, ByRef lOldDbVer As Integer, ByRef lOldSchemaVer As Integer) As Boolean Implements IBaseRoutines.ConvertRoutineMarking
        Return False
    End Function


    Public Function AddNaturalKeyValue(ByRef collNames As List(Of String), ByRef oTable As IO.IBaseTable) As Boolean Implements IBaseRoutines.AddNaturalKeyValue
        Return True
    End Function

    Function CanConvertDb(ByRef lOldDbVer As Integer, ByRef lNewDbVer As Integer) As Boolean Implements IBaseRoutines.CanConvertDb
        ' Both operands of And are evaluated, so the engine is asked even when the old version is
        ' below 24. For example, version 23 yields False whatever the engine returns.
        Return (lOldDbVer >= 24) And _
        m_oEngine.CanConvertDb(lOldDbVer, lNewDbVer)
    End Function

    Function CanConvertSchema(ByRef lOldSchemaVer As Integer, ByRef lNewSchemaVer As Integer) As Boolean Implements IBaseRoutines.CanConvertSchema
        ' Schema conversion is allowed only between equal versions, so any schema change makes
        ' this routine refuse.
        Return lOldSchemaVer = lNewSchemaVer
    End Function

    Public Function CanImportTable(ByRef oTableMap As Schema.TableMap) As Boolean Implements IBaseRoutines.CanImportTable
        Return True
    End Function


    Function ConvertRoutine(ByRef oChildTable As Schema.TableMap, ByRef oOldParent As IO.IBaseTable, ByRef oNewParent As IO.IBaseTable, ByRef lOldDbVer As Integer, ByRef lNewDbVer As Integer, ByRef lOldSchemaVer As Integer, ByRef lOldSPNum As Integer, ByRef lNewSPNum As Integer, ByRef lNewSchemaVer As Integer) As Boolean Implements IBaseRoutines.ConvertRoutine
        Return False
    End Function

    Sub InitializeTransfer(ByRef oOldTable As IO.IBaseTable, ByRef oNewTable As IO.IBaseTable, ByVal strRoot As String, ByRef bSkipTransfer As Boolean) Implements IBaseRoutines.InitializeTransfer
        ' The group and user name lists are reset at each transfer start, so TransferredGroupNames
        ' and TransferredUserNames reflect only the latest transfer.
        bSkipTransfer = False
        m_oGroupNames.Clear()
        m_oUserNames.Clear()
    End Sub

    Function ImportRoutine(ByRef oTableMap As Schema.TableMap, ByRef oOldParent As IO.IBaseTable, ByRef oNewParent As IO.IBaseTable) As Boolean Implements IBaseRoutines.ImportRoutine
        ' Custom import applies only when the destination is not external and the table map asks
        ' for an import routine. Otherwise False lets the engine handle the table.
        If (oNewParent.IsExternal = False) And oTableMap.ImportRoutine Then
            ' Under Option Compare Text, these table-name cases match without regard to case.
            Select Case oTableMap.Name
                Case "Users"
                    ' The list must exist before CopyAutomaticTable, because FilterRoutine's
                    ' Users.UserPwd case passes it to CopyPwd for every row copied.
                    m_oPwdSQLColl = New List(Of String)
                    m_oEngine.CopyAutomaticTable(oOldParent, oNewParent, oTableMap.Name)
                    If m_oPwdSQLColl IsNot Nothing Then
                        ' The password commands run against the destination only after all Users
                        ' rows have been copied.
                        For Each strCmd As String In m_oPwdSQLColl
                            Using cmd As New KcCommand(m_oEngine.DestinationMdb.GetNewCommand(strCmd, CommandType.ctSql))
                                cmd.Execute(True)
                            End Using
                        Next
                    End If
                    ' Clearing the list ensures that a later CopyPwd outside this import receives
                    ' Nothing rather than stale commands.
                    m_oPwdSQLColl = Nothing
                    Return True
                Case Else
                    ' The message text comes from the resource named "str2003", with the routine
                    ' name appended in brackets.
                    Err.Raise(2003, "", My.Resources.ResourceManager.GetString("str" & CStr(2003)) & _
                        "(" & oTableMap.ImportRoutine & ")")
            End Select
        End If
        Return False
    End Function

    Private Function ExportRoutine(ByRef oTableMap As Schema.TableMap, ByRef oOldParent As IO.IBaseTable, ByRef oNewParent As IO.IBaseTable) As Boolean Implements IBaseRoutines.ExportRoutine
        ' Mirrors ImportRoutine: custom export runs only when writing to an external target and
        ' the map requests an export routine.
        If oNewParent.IsExternal And oTableMap.ExportRoutine Then
            Select Case oTableMap.Name
                Case "Profiles"
                    ' Groups go first, so that the memberships of the users after them find them at import.
                    m_oEngine.ExportBySql(oTableMap, oOldParent, oNewParent, UserProfiles.GetExportExcludeSignOnSql(oTableMap.Name) & "ORDER BY IsGroup DESC, ProfilePrimaryKey")
                    Return True

                Case "Relationships"
                    ' Fetches the relationships of the profile recorded in m_lCurrentProfileID,
                    ' which the preceding Profiles row set while its key column was filtered.
                    Using oKdoCmd As New KcCommand(m_oEngine.DestinationMdb.GetNewCommand("procGetProfileRelationships", CommandType.ctStoredProcedure))
                        Using oKdoPar As New KcParameter(oKdoCmd.AddIntegerParameter("lProfilePrimaryKey", m_lCurrentProfileID, ParameterType.ptInput))
                            Dim oKdoRs As KdoRecordset = oKdoCmd.OpenRecordset()
                            m_oEngine.ExportWithRecordset(oKdoRs, oOldParent, oNewParent, oTableMap)
                        End Using
                    End Using
                    Return True
                Case "Domain"
                    ' Domains are exported as the full result of procGetDomains, with no profile
                    ' filter.
                    Using oKdoCmd As New KcCommand(m_oEngine.DestinationMdb.GetNewCommand("procGetDomains", CommandType.ctStoredProcedure))
                        Dim oKdoRs As KdoRecordset = oKdoCmd.OpenRecordset()
                        m_oEngine.ExportWithRecordset(oKdoRs, oOldParent, oNewParent, oTableMap)
                    End Using
                    Return True
                Case Else
                    ' Uses the "str2002" resource text with the export routine name appended.
                    Err.Raise(2002, "", My.Resources.ResourceManager.GetString("str" & CStr(2002)) & _
                        "(" & oTableMap.ExportRoutine & ")")
            End Select
        End If
        Return False
    End Function


    Private Function NewRowRoutine(ByRef oOldTable As IO.IBaseTable, ByRef oNewTable As IO.IBaseTable) As Boolean Implements IBaseRoutines.NewRowRoutine
        Dim oTableMap As Schema.TableMap

        oTableMap = oOldTable.TableMap
        ' SkipDuplicates is the default for every row. Only the branches below that find a row
        ' switch it to NoDuplicateFound.
        m_oEngine.RowAction = ImportExportEngine.TransferModes.SkipDuplicates
        Select Case oTableMap.Name
            Case "Users"
                Dim lUserPk As Integer
                Dim lOldPrimaryKey As Integer
                ' Don't transfer ScanStation users from different machines
                If IsImport(oNewTable) Then
                    lOldPrimaryKey = oOldTable("ProfilePrimaryKey")
                    ' The user is looked up in the destination by UserID and DomainID. A result of
                    ' -1 means no match and adds no key mapping.
                    lUserPk = UserProfiles.LookupProfilePrimaryKey(m_oEngine.DestinationMdb, "procSelectUser", oOldTable.Value("UserID"), oOldTable.Value("DomainID"))
                    ' When GetNewRow returns True for the found key, the row is treated as having
                    ' no duplicate. Otherwise the SkipDuplicates default stands.
                    If oNewTable.GetNewRow(lUserPk) Then
                        m_oEngine.RowAction = ImportExportEngine.TransferModes.NoDuplicateFound
                    End If
                    If lUserPk <> -1 Then
                        m_oPrimaryKeyMaps.Add(lOldPrimaryKey, lUserPk)
                    End If
                    ' Row status is raised for every imported user, whether or not it was matched.
                    m_oEngine.RaiseRowStatus2(oTableMap, oOldTable)
                    Return True
                ElseIf oOldTable.Value("ReadOnly") Then
                    ' Don't export ScanStation users
                    NewRowRoutine = True
                    ' Read-only users are skipped on export by returning True with SkipDuplicates.
                    ' Other exported users reach the end and return the default False.
                    m_oEngine.RowAction = ImportExportEngine.TransferModes.SkipDuplicates
                End If
                ' -Internals are allowed to re-make their own automatically 
                ' generated EveryOne group.
            Case "Groups"
                Dim lGroupPk As Integer
                Dim lOldPk As Integer
                If IsImport(oNewTable) Then

                    lOldPk = oOldTable.Value("ProfilePrimaryKey")

                    ' A read-only group maps to its own source key. For example, old key 3 maps to
                    ' 3, so its memberships still resolve in CopyGroupProfilePrimaryKey.
                    If oOldTable.Value("ReadOnly") Then
                        ' Don't import special ScanStation group
                        m_oEngine.RowAction = ImportExportEngine.TransferModes.SkipDuplicates
                        lGroupPk = lOldPk
                    Else
                        ' Groups are matched by Name and DomainID rather than UserID.
                        lGroupPk = UserProfiles.LookupProfilePrimaryKey(m_oEngine.DestinationMdb, "procSelectGroup", oOldTable.Value("Name"), oOldTable.Value("DomainID"))
                        If oNewTable.GetNewRow(lGroupPk) Then
                            m_oEngine.RowAction = ImportExportEngine.TransferModes.NoDuplicateFound
                        End If
                    End If
                    ' Exported groups skip this block and return the default False.
                    If lGroupPk <> -1 Then
                        m_oPrimaryKeyMaps.Add(lOldPk, lGroupPk)
                    End If
                    m_oEngine.RaiseRowStatus2(oTableMap, oOldTable)
                    Return True
                End If
            Case Else
                ' Any other table raises error 2026, naming the table's external name.
                Err.Raise(2026, "", _
                    My.Resources.ResourceManager.GetString("str" & CStr(2026)) & _
                    "(" & oOldTable.TableMap.ExtName & ")")
        End Select
    End Function


    Private Sub FilterRoutine(ByRef oOldTable As IO.IBaseTable, ByRef oNewTable As IO.IBaseTable, ByRef oColumn As Schema.ColumnMap) Implements IBaseRoutines.FilterRoutine

        ' The dispatch key is "Table.Column", for example "Users.UserPwd".
        Dim strTrans As String = oOldTable.TableMap.Name & "." & oColumn.Name

        Select Case strTrans
            Case "Users.UserPwd"
                UserProfiles.CopyPwd(m_oEngine.DestinationMdb, m_oPwdSQLColl, oOldTable, oNewTable, oColumn)
            Case "Users.ProfilePrimaryKey", "Groups.ProfilePrimaryKey"
                If IsImport(oNewTable) Then
                    ' Each imported profile draws a new key from the destination's stored
                    ' procedure instead of keeping its source key. The old-to-new pair is kept in
                    ' the translator and in m_oPrimaryKeyMaps; for example, old 7 becoming new 42
                    ' lets later group references to 7 resolve to 42.
                    oNewTable.ColumnValue(oColumn) = GetNextProfilePrimaryKey()
                    m_oEngine.Translator.SaveNewPrimaryKey(oNewTable.TableMap, oColumn, oNewTable.ColumnValue(oColumn), oOldTable.ColumnValue(oColumn))
                    m_oPrimaryKeyMaps.Add(oOldTable.ColumnValueInt(oColumn), oNewTable.ColumnValueInt(oColumn))
                    m_lCurrentProfileID = oNewTable.ColumnValue(oColumn)
                    m_oNewPrimayKeys.Add(m_lCurrentProfileID)
                Else
                    ' On export the key is copied unchanged and is also remembered as the current
                    ' profile, so ExportRoutine's Relationships case can select that profile's
                    ' rows.
                    oNewTable.ColumnValue(oColumn) = oOldTable.ColumnValue(oColumn)
                    ' Remember this ID so we know what cascade to export
                    m_lCurrentProfileID = oOldTable.ColumnValue(oColumn)
                End If
                ' The translator is told the old key whenever the source is internal and the new
                ' key whenever the destination is internal, independent of the import branch
                ' above.
                If oOldTable.IsExternal = False Then
                    m_oEngine.Translator.SaveOldPrimaryKey(oOldTable.TableMap, oColumn, oOldTable.ColumnValue(oColumn))
                End If
                If oNewTable.IsExternal = False Then
                    m_oEngine.Translator.SaveNewPrimaryKey(oNewTable.TableMap, oColumn, oNewTable.ColumnValue(oColumn), oOldTable.ColumnValue(oColumn))
                End If

            Case "Profiles.UserID"
                m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                Dim strUserID As String
                If IsImport(oNewTable) Then
                    strUserID = oNewTable.ColumnValue(oColumn)
                Else
                    strUserID = oOldTable.ColumnValue(oColumn)
                End If
                ' Only non-group profiles add their UserID to the user names. Empty or null IDs
                ' are ignored.
                If Not String.IsNullOrEmpty(strUserID) And Not CBool(oOldTable.Value("IsGroup")) Then
                    m_oUserNames.Add(strUserID)
                End If
            Case "Profiles.Name"
                m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                Dim strGroupName As String
                If IsImport(oNewTable) Then
                    strGroupName = oNewTable.ColumnValue(oColumn)
                Else
                    strGroupName = oOldTable.ColumnValue(oColumn)
                End If
                ' Group profiles record their Name instead. The IsGroup flag is always read from
                ' the source row.
                If Not String.IsNullOrEmpty(strGroupName) And CBool(oOldTable.Value("IsGroup")) Then
                    m_oGroupNames.Add(strGroupName)
                End If
            Case "Relationships.RightTablePrimaryKey"
                ' Process references are translated between numeric ProcessID and UniqueID. Other
                ' right-table types are copied as they are.
                If oOldTable.Value("RightTableType") = CStr(CatalogRoutines.RightTableType.Processes) Then
                    CopyProcessUniqueID(oOldTable, oNewTable, oColumn)
                Else
                    m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                End If
            Case "Relationships.ProfilePrimaryKey", "User_Group.UserProfilePrimaryKey"
                If IsImport(oNewTable) Then
                    ' Child rows of a profile receive the new key drawn for their parent, which
                    ' relies on the parent row being filtered just before them.
                    oNewTable.ColumnValue(oColumn) = m_lCurrentProfileID
                Else
                    m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                End If
            Case "DefaultGroup.GroupProfilePrimaryKey"
                If IsImport(oNewTable) Then
                    ' Group references are rewritten through m_oPrimaryKeyMaps, which must already
                    ' hold the group's old key.
                    CopyGroupProfilePrimaryKey(oOldTable, oNewTable, oColumn)
                Else
                    m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                End If
            Case "User_Group.GroupProfilePrimaryKey"
                If IsImport(oNewTable) Then
                    CopyGroupProfilePrimaryKey(oOldTable, oNewTable, oColumn)
                Else
                    m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                End If
            Case Else
                ' An unmapped column raises error 2013, naming the table and column.
                Err.Raise(2013, "", _
                    My.Resources.ResourceManager.GetString("str" & CStr(2013)) & _
                    "(" & oOldTable.TableMap.Name & "." & oColumn.Name & ")")
        End Select

    End Sub


#End Region

#Region "Support functions"

    Private Sub CopyProcessUniqueID(ByVal oOldTable As Galtarix.DBCopy.IO.IBaseTable, ByVal oNewTable As Galtarix.DBCopy.IO.IBaseTable, ByVal oColumn As Galtarix.DBCopy.Schema.ColumnMap)
        ' Import looks up the destination ProcessID for the exported UniqueID. Export goes the
        ' other way, ProcessID to UniqueID. Both query the destination database.
        If IsImport(oNewTable) Then
            Using oKdoCmd As New KcCommand(m_oEngine.DestinationMdb.GetNewCommand("qryProcess_FromUniqueID", _
                CommandType.ctSqlQuery))
                Using oKdoPar As New KcParameter(oKdoCmd.AddStringParameter( _
                   "UniqueID", oOldTable.ColumnValue(oColumn), Galtarix.IKdoLib.ParameterType.ptInput))

                    Using oKdoRs As New KcRecordset(oKdoCmd.OpenRecordset())
                        If Not (oKdoRs.EOF) Then
                            oNewTable.ColumnValue(oColumn) = oKdoRs.FieldValueLong("ProcessID")
                        Else
                            ' An unknown UniqueID raises error 2015 with the value in brackets
                            ' instead of writing a column.
                            Err.Raise(2015, , My.Resources.ResourceManager.GetString( _
                            "str" & CStr(2015)) & " (" & oOldTable.ColumnValue(oColumn) & ")")
                        End If
                    End Using
                End Using
            End Using
        Else
            Using oKdoCmd As New KcCommand(m_oEngine.DestinationMdb.GetNewCommand("qryProcess_FromID", _
                CommandType.ctSqlQuery))

                Using oKdoPar As New KcParameter(oKdoCmd.AddIntegerParameter("ProcessID", oOldTable.ColumnValue(oColumn), Galtarix.IKdoLib.ParameterType.ptInput))
                    Using oKdoRs As New KcRecordset(oKdoCmd.OpenRecordset())
                        If Not (oKdoRs.EOF) Then
                            oNewTable.ColumnValue(oColumn) = oKdoRs.FieldValueString("UniqueID")
                        Else
                            Err.Raise(2015, , My.Resources.ResourceManager.GetString( _
                            "str" & CStr(2015)) & " (" & oOldTable.ColumnValue(oColumn) & ")")
                        End If
                    End Using
                End Using
            End Using
        End If
    End Sub

    Private Sub CopyGroupProfilePrimaryKey(ByVal oOldTable As Galtarix.DBCopy.IO.IBaseTable, ByVal oNewTable As Galtarix.DBCopy.IO.IBaseTable, ByVal oColumn As Galtarix.DBCopy.Schema.ColumnMap)
        ' For example, with the pair 7 to 42 stored, an old value of 7 is written as the string
        ' "42". An absent key raises error -1000.
        If m_oPrimaryKeyMaps.ContainsKey(oOldTable.ColumnValueInt(oColumn)) Then
            oNewTable.ColumnValue(oColumn) = m_oPrimaryKeyMaps.Item(oOldTable.ColumnValueInt(oColumn)).ToString
        Else
            Err.Raise(-1000, "", _
                    "Missing cache value ProfilePrimaryKey (Group " & oOldTable.ColumnValue(oColumn) & ")")
        End If
    End Sub

    ''' <summary>
    ''' Gets the next available ProfilePrimaryKey for the CaptureUserProfiles table.
    ''' </summary>
    ''' <returns>The next available ProfilePrimaryKey value.</returns>
    Private Function GetNextProfilePrimaryKey() As Integer
        ' Each call executes the stored procedure once and returns its output parameter, so every
        ' imported profile costs one round trip.
        Using oKdoCmd As New KcCommand(m_oEngine.DestinationMdb.GetNewCommand("procGetNextProfilePrimaryKey", CommandType.ctStoredProcedure))
            Using oKdoPar As New KcParameter(oKdoCmd.AddParameter("lNextProfilePrimaryKey", 0, 0, ParameterType.ptOutput))
                oKdoCmd.Execute(True)
                Return oKdoPar.Value
            End Using
        End Using
    End Function

    Public Sub New()
        ' Only the key list is created here. The other collections are initialized where they are
        ' declared.
        m_oNewPrimayKeys = New List(Of Integer)
    End Sub

    ''' <summary>
    ''' Returns the live list rather than a copy, so it changes during later transfers.
    ''' </summary>
    Public ReadOnly Property TransferredGroupNames() As List(Of String)
        Get
            Return m_oGroupNames
        End Get
    End Property

    ''' <summary>
    ''' List of all user names transferred.
    ''' </summary>
    Public ReadOnly Property TransferredUserNames() As List(Of String)
        Get
            Return m_oUserNames
        End Get
    End Property

    ''' <summary>
    ''' The live list of keys drawn on import, accumulated across transfers.
    ''' </summary>
    Public ReadOnly Property TransferredNewPrimaryKeys() As List(Of Integer)
        Get
            Return m_oNewPrimayKeys
        End Get
    End Property

#End Region

End Class
End Namespace
