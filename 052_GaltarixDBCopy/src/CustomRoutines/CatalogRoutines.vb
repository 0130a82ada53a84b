Option Compare Text
Option Explicit On

Imports System.Collections.Specialized
Imports System.Text
Imports System.Xml
Imports Galtarix.DBCopy.IO
Imports Galtarix.DBCopy.Schema
Imports Galtarix.RENLETEC.Error
Imports Galtarix.ACConfiguration
Imports Galtarix.AC_RENLETEC
Imports Galtarix.IKdoLib
Imports System.IO
Imports Galtarix.Log

Namespace CustomRoutines
    Friend Class CatalogRoutines : Implements IBaseRoutines

        Const cm_nDecrypt As Int64 = 0
        Const cm_nEncrypt As Int64 = 1
        Const cm_strInit As String = "p#obst%er9"
        Const cm_strInitOld As String = "atlantis"
        Const ROOT_BATCH_CAT As String = "AscentCaptureAdministrativeCatalog"
        Const ROOT_TRACKING As String = "AscentCaptureStats"

        Const cm_strAcisCProcess As String = "AcisCProcess"


        ''' <summary>
        ''' These values are stored in Relationships.RightTableType and also appear as literals in
        ''' SQL, so they must not change.
        ''' </summary>
        Enum RightTableType
            Rights = 1
            Processes = 2
            BatchDefID = 3
            BatchCatalog = 4
        End Enum


        Enum BatchCatSchemaVersions
            bcSchema1 = 1
            bcSchema2 = 2
        End Enum


        Private m_oTableMapCollection As TableMapCollection
        Private m_oCallStack As CallStack
        Private m_oEngine As ImportExportEngine
        Private m_oPwdSql As List(Of String)
        Private m_bCopyBatchCatalog As Boolean
        Private m_bCopyAciServer As Boolean
        Private m_bRemoteSiteConvert As Boolean

        Private m_bNeedDeleteFiltering As Boolean
        Private m_bRemoteSite As Boolean
        ''' <summary>
        ''' Maps old ProcessID to new ProcessID for this transfer. It is filled by CacheProcessIDs
        ''' and never cleared.
        ''' </summary>
        Private ReadOnly m_dictionaryProcessIds As New Dictionary(Of String, String)()

        ''' <summary>
        ''' Key columns for each table, used by PartialDeleteTable, RowExists, DeleteCurrentRow and
        ''' GetDataColumns. Only the tables added in the constructor are supported.
        ''' </summary>
        Private ReadOnly m_dictionaryPrimaryKeys As Dictionary(Of String, StringCollection)
        ''' <summary>
        ''' For each table, the keys of destination rows kept by PartialDeleteTable. HandleNewRow
        ''' skips inserting these rows.
        ''' </summary>
        Private ReadOnly m_dictionaryPersistedRows As Dictionary(Of String, StringCollection)

        Public ReadOnly Property CanUseCacheTable() As Boolean Implements IBaseRoutines.CanUseCacheTable
            Get
                Return True
            End Get
        End Property

        Public Property CopyBatchCatalog() As Boolean
            Get
                Return m_bCopyBatchCatalog
            End Get
            Set(ByVal value As Boolean)
                m_bCopyBatchCatalog = value
            End Set
        End Property

        Public Property CopyAciServer() As Boolean
            Get
                Return m_bCopyAciServer
            End Get
            Set(ByVal value As Boolean)
                m_bCopyAciServer = value
            End Set
        End Property

        Public Property RemoteSiteConvert() As Boolean
            Get
                Return m_bRemoteSiteConvert
            End Get
            Set(ByVal value As Boolean)
                m_bRemoteSiteConvert = value
            End Set
        End Property

        ''' <summary>
        ''' Read only when the source is external, to decide whether filter tables are cleared.
        ''' </summary>
        Friend WriteOnly Property NeedDeleteFiltering() As Boolean
            Set(ByVal value As Boolean)
                m_bNeedDeleteFiltering = value
            End Set
        End Property

        Public Property RemoteSite() As Boolean
            Get
                Return m_bRemoteSite
            End Get
            Set(ByVal value As Boolean)
                m_bRemoteSite = value
            End Set
        End Property

        Public ReadOnly Property RootTable() As String Implements IBaseRoutines.RootTable
            Get
                Return ROOT_BATCH_CAT
            End Get
        End Property
        ''' <summary>
        ''' Must be set before any routine runs, because it supplies the table maps and the call
        ''' stack.
        ''' </summary>
        Public WriteOnly Property Engine() As Galtarix.DBCopy.ImportExportEngine Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.Engine
            Set(ByVal value As Galtarix.DBCopy.ImportExportEngine)
                m_oEngine = value
                m_oTableMapCollection = value.TableMapCollection
                m_oCallStack = value.CallStack
            End Set
        End Property

        Public ReadOnly Property MapRoots() As String() Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.MapRoots
            Get
                Dim strRoots As String() = New String(1) {}
                strRoots(0) = ROOT_BATCH_CAT
                strRoots(1) = ROOT_TRACKING
                Return strRoots
            End Get
        End Property

        Public Sub New()
            m_dictionaryPrimaryKeys = New Dictionary(Of String, StringCollection)()
            m_dictionaryPrimaryKeys.Add("Relationships", New StringCollection())
            m_dictionaryPrimaryKeys("Relationships").AddRange(New String() {"ProfilePrimaryKey", "RightTableType", "RightTablePrimaryKey"})
            ' For Relationship table, this is case of ProcessID as RightTablePrimaryKey when RightTableType =2
            ' The code uses cache table to translate ProcessIDs from the "old" database to equivalent ones in the "new"
            ' For this to work, the current row must be identified by the ProfilePrimaryKey, RightTableType and the
            ' OLD value of the RightTablePrimaryKey (which is in fact a ProcessID). Hence we should add these columns
            ' to the primary keys set
            m_dictionaryPrimaryKeys.Add("User_Group", New StringCollection)
            m_dictionaryPrimaryKeys("User_Group").AddRange(New String() {"UserProfilePrimaryKey", "GroupProfilePrimaryKey"})

            m_dictionaryPrimaryKeys.Add("Groups", New StringCollection())
            m_dictionaryPrimaryKeys("Groups").Add("ProfilePrimaryKey")

            m_dictionaryPrimaryKeys.Add("Domain", New StringCollection())
            m_dictionaryPrimaryKeys("Domain").Add("DomainID")

            m_dictionaryPrimaryKeys.Add("Users", New StringCollection())
            m_dictionaryPrimaryKeys("Users").Add("ProfilePrimaryKey")

            m_dictionaryPersistedRows = New Dictionary(Of String, StringCollection)()
        End Sub

        ' Given a table name get the TableMap
        Private Function GetTable(ByRef strTable As String) As TableMap
            Return m_oTableMapCollection(strTable)
        End Function

        ''' <summary>
        ''' Decides whether a table's rows are transferred. ConvertRoutine and
        ''' PreDeleteReplaceAllRecords use it, and ConvertRoutine inverts the result.
        ''' </summary>
        Private Function CopyTable(ByRef oTableMap As TableMap, Optional ByRef bIsExternal As Boolean = False) As Boolean
            Dim bValue As Boolean
            Select Case oTableMap.Name

                Case "BatchCatalog", "BatchCatCustomStringStorage"
                    ' A table map with DBVersion 0 is always eligible. Otherwise the source must
                    ' be at least that version, so a table at DBVersion 18 is skipped from a
                    ' version 17 source.
                    bValue = (Me.CopyBatchCatalog) And (oTableMap.DBVersion = 0 Or m_oEngine.OldDbVersion >= oTableMap.DBVersion)
                    'Bug 4830: When copying Automatic number from one database on mdb to another database on mdb do not copy them.
                Case "AutoNumber"
                    ' AutoNumber is copied only between two databases of the same version.
                    If Not (m_oEngine.SourceMdb Is Nothing) And Not (m_oEngine.DestinationMdb Is Nothing) _
                    And m_oEngine.OldDbVersion = m_oEngine.NewDbVersion Then
                        bValue = True
                    Else
                        bValue = False
                    End If

                Case "AcisCTransfer", "AcisC5Batch", "AcisC5ModuleLaunch", _
                "AcisCSite", "AcisCProfile", "AcisCOptions", cm_strAcisCProcess, _
                "AcisCBatchClass", "AcisCLicense", "AcisCVolLicenseLimit", _
                "AcisRTransfer", _
                "AcisRProperty", _
                "AcisRPolling", "AcisIdMap", _
                "AcisCFailoverSite", "AcisCSitePriorityList", "CustomDataSubstitution", "AcisRCentralSite"
                    bValue = (Me.CopyAciServer) And (oTableMap.DBVersion = 0 Or m_oEngine.OldDbVersion >= oTableMap.DBVersion)


                Case "BatchDefID"
                    ' BatchDefID is copied directly only when the source is not older than the
                    ' destination. Upgrades go through ConvertBatchDefID.
                    bValue = (m_oEngine.OldDbVersion >= m_oEngine.NewDbVersion)
                    'bug 4830: When copying the same Uniquedoc table from one mdb kfxdb to another do not copy.
                Case "UniqueDoc"
                    If Not (m_oEngine.SourceMdb Is Nothing) And Not (m_oEngine.DestinationMdb Is Nothing) Then
                        bValue = True
                    Else
                        bValue = False
                    End If

                Case "ProcessReplaces", "Functions"
                    bValue = m_oEngine.OldDbVersion = m_oEngine.NewDbVersion


                Case "Processes", "Relationships", "DefaultGroup", "User_Group", "Users", "Groups", "Domain"
                    ' During a remote site conversion, the security tables in the destination are
                    ' left as they are.
                    bValue = Not Me.RemoteSiteConvert

                Case "RightTableTypes", "Rights"
                    ' Rights are always taken from an external source. From a database they are
                    ' copied only between databases of the same version.
                    bValue = bIsExternal Or ((Not m_oEngine.SourceMdb Is Nothing) And (Not m_oEngine.DestinationMdb Is Nothing) _
                    And (m_oEngine.OldDbVersion = m_oEngine.NewDbVersion))

                Case "BatchClassFilter", "BatchFilter", "ExportCredentials"
                    If bIsExternal Then
                        bValue = False
                    Else
                        bValue = True
                    End If

                Case Else
                    bValue = True
            End Select

            Return bValue

        End Function
        Public Function AddNaturalKeyValue(ByRef collNames As System.Collections.Generic.List(Of String), ByRef oTable As Galtarix.DBCopy.IO.IBaseTable) As Boolean Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.AddNaturalKeyValue

            Return True
        End Function
        ''' <summary>
        ''' Equal versions are always allowed and downgrades never are. An upgrade is allowed only
        ''' to version 32 and only from the listed source versions, so 24 to 32 is True while 24 to
        ''' 31 is False.
        ''' </summary>
        Public Function CanConvertDb(ByRef lOldDbVer As Integer, ByRef lNewDbVer As Integer) As Boolean Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.CanConvertDb

            ' Any DB to same DB
            If lOldDbVer = lNewDbVer Then
                Return True
            End If

            ' Dbs cannot convert backwards
            If lOldDbVer > lNewDbVer Then
                Return False
            End If

            ' cc1.0 -> ac1.x
            '4.00        -> 5.0
            '4.01        -> 5.0
            '4.02        -> 5.0
            '5.0         -> 5.0.1
            '5.0.1       -> 5.0.1.1
            '5.0.1.1     -> 6.0
            '5.0.1.1     -> 7.0
            '5.0.1.1     -> 7.5
            '5.0.1.1     -> 8.0
            'KCA version 8.0.1 to KC version 8.0
            'KC version 8.5.1 to KC version 9.0.0
            ' Note KC Version 9.0.0 is Ascent Version 8.5.1, so this should not matter

            Dim bInRange As Boolean
            bInRange = (lNewDbVer = 32) And _
            (lOldDbVer = 2 Or lOldDbVer = 3 Or lOldDbVer = 5 Or lOldDbVer = 8 Or lOldDbVer = 22 Or lOldDbVer = 23 Or lOldDbVer = 24 _
            Or lOldDbVer = 27 Or lOldDbVer = 28 Or lOldDbVer = 29 Or lOldDbVer = 98 Or lOldDbVer = 99)

            If bInRange Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Allows the same schema version or the single step from schema 1 to schema 2.
        ''' </summary>
        Public Function CanConvertSchema(ByRef lOldSchemaVer As Integer, ByRef lNewSchemaVer As Integer) As Boolean Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.CanConvertSchema

            If (lOldSchemaVer = lNewSchemaVer) Or (lOldSchemaVer = BatchCatSchemaVersions.bcSchema1 And lNewSchemaVer = BatchCatSchemaVersions.bcSchema2) Then
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' On a remote site, filter tables and ExportCredentials are not imported, so the site
        ''' keeps its own rows. ProcessReplaces is also imported there when
        ''' Config.IsIndependentVerification is set.
        ''' </summary>
        Public Function CanImportTable(ByRef oTableMap As TableMap) As Boolean Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.CanImportTable
            Select Case oTableMap.Name
                ' Catalog of a site can differ from another one. In this case we should not delete records in tables
                ' that can be changed at site catalog
                Case "BatchClassFilter", "BatchFilter"
                    Return Not Me.RemoteSite
                Case "ExportCredentials"
                    Return Not Me.RemoteSite
                Case "ProcessReplaces"
                    Return Config.IsIndependentVerification OrElse Not Me.RemoteSite
                Case Else
                    Return True
            End Select
        End Function
        Public Function ConvertRoutineMarking(ByRef oChildTable As TableMap, ByRef oOldParent As IBaseTable, ByRef lOldDbVer As Integer, ByRef lOldSchemaVer As Integer) As Boolean Implements IBaseRoutines.ConvertRoutineMarking
            Return False
        End Function
        ''' <summary>
        ''' Returning True tells the engine the table was handled, and it does not copy the table.
        ''' The schema pair is checked first, and an unsupported pair raises 2001 before anything is
        ''' written.
        ''' </summary>
        Public Function ConvertRoutine(ByRef oChildTable As TableMap, ByRef oOldParent As IBaseTable, ByRef oNewParent As IBaseTable, ByRef lOldDbVer As Integer, ByRef lNewDbVer As Integer, ByRef lOldSPNum As Integer, ByRef lNewSPNum As Integer, ByRef lOldSchemaVer As Integer, ByRef lNewSchemaVer As Integer) As Boolean Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.ConvertRoutine

            'this is a valid check but will crash the two ac 1.x to ac5.01 runs and possibly the other schema upgrades
            'If the check is not correct, we should change the logic
            'It appears that we are fine and we need to do the check.
            If Not CanConvertSchema(lOldSchemaVer, lNewSchemaVer) Then
                Err.Raise(2001, "", My.Resources.ResourceManager.GetString("str" & 2001) & "(" & lOldSchemaVer & "<>" & lNewSchemaVer & ")")
            End If

            If oChildTable.Name = "AutoNumber" Then
                If Not oNewParent.IsExternal Then
                    ' The pre-delete pass over all tables is started from the AutoNumber table,
                    ' and only when the destination is a database.
                    PreDeleteReplaceAllRecords(oOldParent, oNewParent)
                End If
                Return Not CopyTable(oChildTable)
            ElseIf (lOldDbVer <> lNewDbVer) And oChildTable.ConvertRoutine Then

                Dim bHandled As Boolean = True

                Select Case oChildTable.Name
                    Case "BatchDefID"
                        ' For an external source, BatchDefID returns False so the engine copies it
                        ' normally.
                        If oOldParent.IsExternal Then
                            bHandled = False
                        Else
                            bHandled = True
                            ConvertBatchDefID(oChildTable, oOldParent, oNewParent)
                        End If

                    Case "KGlobal"
                        m_oEngine.CopyAutomaticTable(oOldParent, oNewParent, oChildTable.Name)

                    Case "Processes"
                        ConvertProcess(oChildTable, oOldParent, oNewParent, lOldDbVer, lNewDbVer, lOldSchemaVer, lNewSchemaVer)

                    Case cm_strAcisCProcess
                        ' Only sources below version 18 are converted here. Later ones are copied
                        ' by the engine.
                        If (lOldDbVer < 18) Then
                            ' Import old, migrated 4.x Processes into the new ACIS_Server table instead of the new
                            ' AcisCProcess table
                            ConvertAcisCProcess(oChildTable, oOldParent, oNewParent)
                            bHandled = True
                        Else
                            bHandled = False
                        End If

                    Case "Relationships"
                        ConvertRelationships(oChildTable, oOldParent, oNewParent, lOldDbVer)
                        bHandled = True

                    Case Else
                        Err.Raise(2008, "", My.Resources.ResourceManager.GetString("str" & 2008) & "(" & oChildTable.Name & ")")
                End Select
                Return bHandled
            Else
                ' CopyTable answers "copy?", so its inverse means "handled, skip".
                Return Not CopyTable(oChildTable, oNewParent.IsExternal)
            End If
        End Function
        ''' <summary>
        ''' Runs before the import writes any rows. It walks every table map in reverse order. For
        ''' an external source it partially rebuilds the Users, User_Group, Domain, Groups and
        ''' Relationships tables, then deletes ReplaceAll tables wholesale where allowed.
        ''' </summary>
        Private Sub PreDeleteReplaceAllRecords(ByRef oOldParent As Galtarix.DBCopy.IO.IBaseTable, ByRef oNewParent As Galtarix.DBCopy.IO.IBaseTable)
            Dim oTableMap As TableMap
            Dim strFilteredIDs As List(Of String) = New List(Of String)()
            Dim bIsExternal As Boolean = oOldParent.IsExternal

            ' If the source database is a site database, then retrieve the "ProfilePrimaryKeys" of the Groups in the 
            ' site being imported. These are then used (in later queries for each table) to filter out any information
            ' that is not directly related to the groups that are being imported.  The one exception to this rule is when
            ' remote site upgrade is being performed, in which case the information in all the groups are preserved regardless
            ' of which site they were defined in.  Hence strFilteredIDs will remain empty in the remote site upgrade mode.
            If bIsExternal Then
                ' Collects the ProfilePrimaryKey of every group in the imported site. These keys
                ' limit which destination Groups and User_Group rows are candidates for deletion.
                Using oSourceGroupsTable As Galtarix.DBCopy.IO.IBaseTable = oOldParent.OpenChild(Me.GetTable("Groups"), "//Groups/Group")
                    While Not oSourceGroupsTable.IsEOF()
                        strFilteredIDs.Add(oSourceGroupsTable.Value("ProfilePrimaryKey"))
                        oSourceGroupsTable.MoveNext()
                    End While
                End Using
            End If

            ' The %s placeholder is replaced per column. With ProfilePrimaryKey it yields
            ' "(ProfilePrimaryKey >= 1500000000 AND ProfilePrimaryKey <= 2147483647) ".
            Dim strInMinMax As String = "(%s >= " & 1500000000 & " AND %s <= " & Integer.MaxValue & ") "

            ' Loop through all tables that was imported but in reverse order
            ' This is necessary, because in tables with ReplaceAll for which their records are partially deleted,
            ' the replaced rows must be updated in DB not deleted and inserted agian. Because after deleting a row
            ' DB object that represnets the current row in the Table gets invalidated and cannot be used thereafter.
            For index As Int32 = m_oTableMapCollection.Count - 1 To 0 Step -1
                oTableMap = m_oTableMapCollection.ItemByIndex(index)

                If bIsExternal Then
                    Select Case oTableMap.Name
                        Case "Users"
                            ' Only destination users outside the key range are compared and
                            ' possibly deleted. Rows inside the range are never selected here.
                            ' Domain.Name is aliased as DomainID so the destination row carries
                            ' the domain name in the DomainID column.
                            PartialDeleteTable( _
                                oOldParent.OpenChild(GetTable(oTableMap.Name)), _
                                oNewParent.OpenChild(GetTable(oTableMap.Name), _
                                    "SELECT ProfilePrimaryKey, UserID, Users.Name, Description, UserPwd, ReadOnly, Linked, Users.SID, Temp, TimeOut, Domain.Name AS DomainID " & _
                                    "FROM " & oTableMap.Name & ",Domain " & _
                                    "WHERE Users.DomainID = Domain.DomainID AND NOT " & _
                                    Replace(strInMinMax, "%s", "ProfilePrimaryKey") _
                                    ))

                        Case "User_Group"
                            ' Candidates are memberships whose user key is outside the range.
                            ' Memberships inside the range are candidates only when their group is
                            ' not one of the imported groups.
                            PartialDeleteTable( _
                                oOldParent.OpenChild(GetTable(oTableMap.Name)), _
                                oNewParent.OpenChild(GetTable(oTableMap.Name), _
                                    "SELECT * FROM " & oTableMap.Name & " WHERE NOT " & _
                                     Replace(strInMinMax, "%s", "UserProfilePrimaryKey") & _
                                     " OR (" & Replace(strInMinMax, "%s", "UserProfilePrimaryKey") & _
                                     Config.GenerateSQLInExprList(strFilteredIDs, "GroupProfilePrimaryKey NOT IN ", "AND", False) & ")"))

                        Case "Domain"
                            ' A domain becomes a candidate only if no group and no in-range user
                            ' still references it.
                            PartialDeleteTable( _
                                oOldParent.OpenChild(GetTable(oTableMap.Name)), _
                                oNewParent.OpenChild(GetTable(oTableMap.Name), _
                                    "SELECT * FROM " & oTableMap.Name & " WHERE DomainID NOT IN (SELECT DomainID FROM Groups) " & _
                                    " AND DomainID NOT IN (SELECT DomainID FROM Users WHERE " & _
                                    Replace(strInMinMax, "%s", "ProfilePrimaryKey") & ")"))

                        Case "Groups"
                            ' Only groups that are not part of the imported site are candidates.
                            PartialDeleteTable( _
                                oOldParent.OpenChild(GetTable(oTableMap.Name)), _
                                oNewParent.OpenChild(GetTable(oTableMap.Name), _
                                    "SELECT * FROM " & oTableMap.Name & " WHERE " & _
                                    Config.GenerateSQLInExprList(strFilteredIDs, " ProfilePrimaryKey NOT IN", "AND", True)))


                        ' BatchCatalog rights are left alone. All other Relationships rows are
                        ' matched against the source.
                        Case "Relationships"
                            PartialDeleteTable( _
                                oOldParent.OpenChild(GetTable(oTableMap.Name)), _
                                oNewParent.OpenChild(GetTable(oTableMap.Name), _
                                    "SELECT * FROM " & oTableMap.Name & " WHERE RightTableType <> " & RightTableType.BatchCatalog))
                    End Select
                End If

                Dim bDeleteAll As Boolean = False
                If oTableMap.Name = "Relationships" _
                Or oTableMap.Name = "User_Group" Then
                    ' Relationships and User_Group are cleared wholesale only for a database
                    ' source and only when CopyTable allows them, so never during a remote site
                    ' conversion.
                    bDeleteAll = CopyTable(oTableMap) And (Not bIsExternal)
                ElseIf oTableMap.Name = "BatchClassFilter" _
                    Or oTableMap.Name = "BatchFilter" Then
                    ' for Export of partial tables we should not remove all related data
                    bDeleteAll = (Not bIsExternal) Or m_bNeedDeleteFiltering
                ElseIf (Not oTableMap.Root) And oTableMap.ReplaceAll Then
                    ' Delete therrecord in this table ?
                    bDeleteAll = Not (oTableMap.Name = "Processes") And Not (oTableMap.Name = "Rights") And CopyTable(oTableMap, bIsExternal)
                End If

                If bDeleteAll Then
                    ' The DELETE is narrowed by the engine's batch WHERE clause for the
                    ' destination table.
                    m_oEngine.DestinationMdb.Execute("DELETE FROM " & oTableMap.Name & m_oEngine.AddBatchWhere(False, oTableMap, ImportExportEngine.tagSourceOrDest.eDestTable, "", Nothing, Nothing), True)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Handles only exports to an external file for tables whose map asks for an ExportRoutine.
        ''' An unknown table raises 2002.
        ''' </summary>
        Public Function ExportRoutine(ByRef oChildTable As TableMap, ByRef oOldParent As IBaseTable, ByRef oNewParent As IBaseTable) As Boolean Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.ExportRoutine

            Dim bHandled As Boolean = False

            If oNewParent.IsExternal And oChildTable.ExportRoutine Then
                Select Case oChildTable.Name
                    Case "Users"
                        ExportExcludeSingleSignOn(oOldParent, oNewParent, oChildTable, "ProfilePrimaryKey")
                    Case "User_Group"
                        ExportExcludeSingleSignOn(oOldParent, oNewParent, oChildTable, "UserProfilePrimaryKey")
                    Case "Relationships"
                        ExportExcludeRightTableTypeBatchCatalog(oOldParent, oNewParent, oChildTable)

                    Case Else
                        Err.Raise(2002, "", My.Resources.ResourceManager.GetString("str" & 2002) & "(" & oChildTable.ExportRoutine & ")")
                End Select
                bHandled = True
            End If

            Return bHandled

        End Function

        ''' <summary>
        ''' Users are always imported here when the destination is a database. Other tables come
        ''' here only when their map asks for an ImportRoutine, and an unknown one raises 2003.
        ''' </summary>
        Public Function ImportRoutine(ByRef oChildTable As TableMap, ByRef oOldParent As IBaseTable, ByRef oNewParent As IBaseTable) As Boolean Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.ImportRoutine

            Dim bHandled As Boolean = False
            Dim strCommand As String

            If Not oNewParent.IsExternal Then
                If oChildTable.Name = "Users" Then
                    ' The Pwd column filter adds SQL to this list while Users rows are imported.
                    ' The statements run only after every user row is written. The list is then
                    ' set to Nothing.
                    m_oPwdSql = New List(Of String)
                    ImportUsers(oOldParent, oNewParent)
                    If Not m_oPwdSql Is Nothing Then
                        For Each strCommand In m_oPwdSql
                            Using oCommand As KcCommand = New KcCommand(m_oEngine.DestinationMdb.GetNewCommand(strCommand, CommandType.kdoCmdText))
                                oCommand.Execute(True)
                            End Using
                        Next
                    End If
                    m_oPwdSql = Nothing
                    bHandled = True
                ElseIf oChildTable.ImportRoutine Then

                    Select Case oChildTable.Name
                        Case "AcisCProfile"
                            ImportAcisCProfile(oOldParent, CType(oNewParent, DaoTable))
                        Case "User_Group"
                            ImportUser_Group(oChildTable, oOldParent, oNewParent)
                        Case "Rights"
                            ' Rights should be automatically imported by IDs when importing DB to DB, but not when 
                            ' importing from external DB or file.
                            If Not oOldParent.IsExternal Then
                                ' From an external source, Rights rows are not imported, yet the
                                ' table is still reported as handled.
                                m_oEngine.CopyAutomaticTable(oOldParent, oNewParent, "Rights")
                            End If
                        Case "Processes"
                            ' The catalog takes its processes as they are; a batch class's import
                            ' routine is for a batch class's copies of them.
                            m_oEngine.CopyAutomaticTable(oOldParent, oNewParent, "Processes")
                        Case Else
                            ' If it has been marked as handled then we've got a plan for it but can't find it!
                            Err.Raise(2003, "", My.Resources.ResourceManager.GetString("str" & 2003) & "(" & oChildTable.ImportRoutine & ")")

                    End Select
                    bHandled = True
                End If
            End If

            Return bHandled

        End Function

        ''' <summary>
        ''' Assumes the Users map has exactly 12 columns including DomainID. Nothing is imported
        ''' when BuildQuery reports no batch limit.
        ''' </summary>
        Private Sub ImportUsers(ByVal oOldParent As IBaseTable, ByVal oNewParent As IBaseTable)
            ' this code should not compensate DomainID. Schema of Users should be prepared in SchemaChanger to this table
            ' contains only 12 columns including DomainID (instead of 13 in 6.0.0.0, and replacing OrgName with DomainID, On the .rtm branch.)
            Dim oTableMap As TableMap = m_oTableMapCollection("Users")
            modUtilites.KfxAssert(oTableMap.Columns.Count = 12, "")
            Dim bBatchLimit As Boolean
            Dim strSQL As String = m_oEngine.BuildQuery(oTableMap, oOldParent, bBatchLimit, Nothing)
            If bBatchLimit Then
                m_oCallStack.EnterTable(oTableMap.ExtName)
                Using oOldTable As IBaseTable = oOldParent.OpenChild(oTableMap, strSQL), _
                    oNewTable As IBaseTable = oNewParent.OpenChild(oTableMap)
                    Dim lRowNum As Integer = 1
                    While Not oOldTable.IsEOF
                        m_oCallStack.Row = lRowNum
                        Dim bImport As Boolean = True
                        ' Special handling for ReadOnly, otherwise we get special characters in the password
                        If oOldTable.Value("ReadOnly") = "True" Then
                            Using oNewTable2 As IBaseTable = oNewParent.OpenChild(oTableMap, "SELECT * From Users Where UserID=" & m_oEngine.DestinationMdb.FormatValue("Users", "UserID", oOldTable.Value("UserID")))
                                If Not oNewTable2.IsEOF Then
                                    oNewTable2.Value("UserPwd") = oOldTable.Value("UserPwd")
                                    oNewTable2.Update()
                                    bImport = False
                                End If
                            End Using
                        End If


                        If bImport Then
                            If m_oEngine.GetRowToUpdate(oOldTable, oNewTable) Then


                                m_oEngine.CopyAutomaticColumns(oOldTable, oNewTable)
                                oNewTable.Update()
                                m_oEngine.CopyAutomaticChildren(oOldTable, oNewTable)
                            End If
                        End If

                        oOldTable.MoveNext()
                        lRowNum += 1
                    End While
                End Using

                m_oEngine.Translator.ClearOldPrimaryKeys(oTableMap)
                m_oCallStack.ExitTable()
            End If
        End Sub

        ''' <summary>
        ''' Assumes 15 columns. A system profile, where System is not "0", that already exists by
        ''' Name has only the ten listed columns updated, and other columns such as ProfileID keep
        ''' their destination values. All other profiles go through the engine's normal row lookup.
        ''' </summary>
        Private Sub ImportAcisCProfile(ByRef oOldParent As IBaseTable, ByRef oNewParent As DaoTable)
            ' Ideally, this routine should be doing an automatic import / export.
            ' However, this particular table has a unique constraint as well and the primary key
            ' of the table is both a PK and an FK.
            ' To handle this, mimicing Users, we will use updating of duplicates. So,
            ' here we will update all the columns of the destination table that can change
            ' depending upon the call information.

            Dim oTableMap As TableMap = m_oTableMapCollection("AcisCProfile")
            modUtilites.KfxAssert(oTableMap.Columns.Count = 15, "")
            Dim bBatchLimit As Boolean
            Dim strSQL As String = m_oEngine.BuildQuery(oTableMap, oOldParent, bBatchLimit, Nothing)
            If bBatchLimit Then
                m_oCallStack.EnterTable(oTableMap.ExtName)
                Using oOldTable As IBaseTable = oOldParent.OpenChild(oTableMap, strSQL), _
                   oNewTable As IBaseTable = oNewParent.OpenChild(oTableMap)
                    Dim lRowNum As Integer = 1

                    While Not oOldTable.IsEOF

                        m_oCallStack.Row = lRowNum
                        Dim bImport As Boolean = True

                        ' Special handling for the profile if it is a system default profile, otherwise
                        ' we have  extra system default profile to be ingored. TWO DEFAULT PROFILE
                        If Not (oOldTable.Value("System") = "0") Then
                            Dim strName As String = oNewParent.Database.FormatValue("AcisCProfile", "Name", oOldTable.Value("Name"))
                            Using oNewTable2 As IBaseTable = oNewParent.OpenChild(oTableMap, "SELECT * FROM AcisCProfile WHERE " _
                                      & oNewParent.Database.CreateWhereComparison("AcisCProfile", "Name", strName))
                                If Not oNewTable2.IsEOF Then
                                    ' We've got a match for the Name - so, we need to update to the second database
                                    oNewTable2.Value("CentralControl") = oOldTable.Value("CentralControl")
                                    oNewTable2.Value("RSAPollingStart") = oOldTable.Value("RSAPollingStart")
                                    oNewTable2.Value("RSAPollingInterval") = oOldTable.Value("RSAPollingInterval")
                                    oNewTable2.Value("RSARetryInterval") = oOldTable.Value("RSARetryInterval")
                                    oNewTable2.Value("RSARetryUpto") = oOldTable.Value("RSARetryUpto")
                                    oNewTable2.Value("RSAStatusPollingInterval") = oOldTable.Value("RSAStatusPollingInterval")
                                    oNewTable2.Value("InteractivePollingInterval") = oOldTable.Value("InteractivePollingInterval")
                                    oNewTable2.Value("AllowAllBatchClasses") = oOldTable.Value("AllowAllBatchClasses")
                                    oNewTable2.Value("RescanLocation") = oOldTable.Value("RescanLocation")
                                    oNewTable2.Value("RetainImages") = oOldTable.Value("RetainImages")
                                    oNewTable2.Update()
                                    bImport = False
                                End If
                            End Using
                        End If

                        ' If there is not a match for the Name - we will skip updating the duplicate keys
                        ' and just insert this row into the new database
                        If bImport Then
                            If m_oEngine.GetRowToUpdate(oOldTable, oNewTable) Then
                                m_oEngine.CopyAutomaticColumns(oOldTable, oNewTable)
                                oNewTable.Update()
                                m_oEngine.CopyAutomaticChildren(oOldTable, oNewTable)
                            End If
                        End If

                        oOldTable.MoveNext()
                        lRowNum += 1
                    End While
                End Using

                m_oEngine.Translator.ClearOldPrimaryKeys(oTableMap)
                m_oCallStack.ExitTable()
            End If

        End Sub

        Private Sub ImportUser_Group(ByVal oChildTable As TableMap, ByVal oOldParent As IBaseTable, ByVal oNewParent As IBaseTable)
            Dim oOldTable As IBaseTable
            If IsDatabaseMove(m_oEngine, oOldParent, oNewParent) Or IsDatabaseConversion(m_oEngine, oOldParent, oNewParent) Then
                ' For a move or a conversion, duplicate user/group pairs are removed with DISTINCT
                ' before copying.
                oOldTable = oOldParent.OpenChild(oChildTable, "SELECT DISTINCT * FROM User_Group")
            Else
                oOldTable = oOldParent.OpenChild(oChildTable)
            End If
            Using oOldTable
                Using oNewTable As IBaseTable = oNewParent.OpenChild(oChildTable)
                    m_oEngine.CopyAutomaticRows(oOldTable, oNewTable)
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Marks a row as a duplicate to skip when PartialDeleteTable kept it. Otherwise it returns
        ''' False and leaves RowAction unchanged.
        ''' </summary>
        Private Function HandleNewRow(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable) As Boolean
            Dim bHandled As Boolean = False
            If RowExists(oOldTable) Then
                m_oEngine.RowAction = ImportExportEngine.TransferModes.SkipDuplicates
                bHandled = True
            End If
            Return bHandled
        End Function

        Private Function RowExists(ByRef oTable As IBaseTable) As Boolean
            If m_dictionaryPersistedRows.ContainsKey(oTable.TableMap.Name) Then
                Dim rowPks As StringCollection = m_dictionaryPersistedRows(oTable.TableMap.Name)
                Return rowPks.Contains(GetCurrentRowKey(oTable))
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Builds the row identity as the key column values joined with ";" and a trailing ";". A
        ''' Relationships row with keys 5, 2 and 17 gives "5;2;17;".
        ''' </summary>
        Private Function GetCurrentRowKey(ByRef oTable As IBaseTable) As String
            Dim strPK As String = ""
            For Each strPrimaryColumn As String In m_dictionaryPrimaryKeys(oTable.TableMap.Name)
                ' On an external Relationships row, a non-empty Name replaces RightTablePrimaryKey
                ' in the key. The value is then passed through the process ID cache, whatever its
                ' RightTableType. A value not in the cache stays as it is.
                If oTable.IsExternal And oTable.TableMap.Name = "Relationships" And strPrimaryColumn = "RightTablePrimaryKey" Then
                    If oTable.Value("Name") <> "" Then
                        'for site export where records already have names as primary keys
                        strPrimaryColumn = "Name"
                    End If
                    strPK = strPK & GetNewProcessIDsFromCache(oTable.Value(strPrimaryColumn)) & ";"
                Else
                    strPK = strPK & oTable.Value(strPrimaryColumn) & ";"
                End If
            Next
            Return strPK
        End Function

        ''' <summary>
        ''' Deletes from the destination by the current row's key values. It applies only to tables
        ''' listed in m_dictionaryPrimaryKeys, and any other table throws KeyNotFoundException.
        ''' </summary>
        Private Sub DeleteCurrentRow(ByRef oTable As IBaseTable)
            Dim strSQL As String = "DELETE FROM " & oTable.TableMap.Name & " WHERE "
            Dim strSep As String = ""
            For Each strPrimaryColumn As String In m_dictionaryPrimaryKeys(oTable.TableMap.Name)
                Dim columnPrimaryMap As ColumnMap = oTable.TableMap.Columns(strPrimaryColumn)
                Dim strExpression As String = columnPrimaryMap.Name & "=" & m_oEngine.DestinationMdb.FormatValue(oTable.TableMap.Name, columnPrimaryMap.Name, oTable.Value(columnPrimaryMap.Name))
                strSQL = strSQL & strSep & strExpression
                strSep = " AND "
            Next
            m_oEngine.DestinationMdb.Execute(strSQL, True)
        End Sub

        ''' <summary>
        ''' Returns the real, non-key columns. These are the only columns PartialDeleteTable
        ''' compares and overwrites.
        ''' </summary>
        Private Function GetDataColumns(ByRef oTable As IBaseTable) As Collection
            Dim collColumns As Collection = New Collection()
            Dim primaryKeys As StringCollection = m_dictionaryPrimaryKeys(oTable.TableMap.Name)
            For Each columnMap As ColumnMap In oTable.TableMap.Columns
                If Not columnMap.Fake And Not primaryKeys.Contains(columnMap.Name) Then
                    collColumns.Add(columnMap.Name)
                End If
            Next
            Return collColumns
        End Function

        '
        ' Subroutine: PartialDeleteTable
        ' Abstract:  This subroutine is used whenever a table is partially deleted, i.e. where only rows with matching key value
        '            are deleted and the rest are preserved. The changed rows (where some of their data fields were changed)
        '            will be updated rather than inserted, i.e. deleted and reinserted. The latter case imposes troubles for
        '            the subsequent inserts and deletes in the source table when such a changed row is being referenced
        '            in a child table row through a foreign key field that points to some secondary unique index in the row.
        '            Using the same example, i.e. a row in Groups whose profile primary key is referenced in User_Group table.
        '            Assume one row hace moved from being Active to InActive. Now, the only way to import the Groups table
        '            from an external (e.g. a remote site) database into a destination database (purged from any pre-existing
        '            Groups data), is to import all rows, insert and then delete all rows that are not selected for import.
        '            Further, we need to delete all children (i.e. rows with a matching profile primary key) from all child
        '            tables before deleting 
        '
        ' Returns:   The function does not return a value
        '
        Private Sub PartialDeleteTable(ByRef oOldParent As IBaseTable, ByRef oNewParent As IBaseTable)
            'Fields in destination table which are excluded from being updated
            Dim dataColumns As Collection = GetDataColumns(oOldParent)
            ' Holds only the bookmark of the last destination row for each key. An earlier
            ' duplicate with the same key is neither compared nor updated.
            Dim lastOcurrences As New Dictionary(Of String, KdoBookmark)
            Dim pk As String
            ' Find the last duplicates. Formerly we where using the latest inserted,
            ' but when we have path manager and shared items out from DbImExp, bookmark of the latest inserted can be null.
            While Not oNewParent.IsEOF()
                ' The key comes from GetCurrentRowKey, so source and destination rows must build
                ' it from the same columns. For Relationships that includes the process ID
                ' translation.
                pk = GetCurrentRowKey(oNewParent)
                lastOcurrences(pk) = oNewParent.Bookmark
                oNewParent.MoveNext()
            End While

            Dim updatedRows As New StringCollection()
            While Not oOldParent.IsEOF()
                pk = GetCurrentRowKey(oOldParent)
                If lastOcurrences.ContainsKey(pk) Then
                    oNewParent.Bookmark = lastOcurrences(pk)
                    Dim bChanged As Boolean = False
                    For Each strColumn As String In dataColumns
                        ' UserPwd is never taken from the data-column comparison. The Users
                        ' password is written only through the Pwd branch below.
                        Dim bIsUserPwd As Boolean = (oOldParent.TableMap.Name = "Users" And strColumn = "UserPwd")
                        ' Both sides are formatted by the destination database before the compare,
                        ' so values are compared as the destination would write them.
                        Dim strOldValue As String = m_oEngine.DestinationMdb.FormatValue(oOldParent.TableMap.Name, strColumn, oOldParent.Value(strColumn))
                        Dim strNewValue As String = m_oEngine.DestinationMdb.FormatValue(oNewParent.TableMap.Name, strColumn, oNewParent.Value(strColumn))
                        If (strOldValue <> strNewValue) And Not bIsUserPwd Then
                            oNewParent.Value(strColumn) = oOldParent.Value(strColumn)
                            bChanged = True
                        End If
                    Next
                    'Don't use DecryptString() because of forward compatibility of strPass
                    If oOldParent.TableMap.Name = "Users" And oOldParent.TableMap.Columns.ContainsKey("Pwd") Then
                        If String.Compare(oOldParent.Value("Pwd"), _
                                oNewParent.Value("UserPwd")) <> 0 Then
                            Dim strPass As String = oOldParent.Value("Pwd")
                            Try
                                Dim tmpUtil As New ACConfigUtil
                                strPass = tmpUtil.ACUtilExtended2(strPass)
                            Catch
                            End Try

                            oNewParent.Value("UserPwd") = strPass
                            bChanged = True
                        End If
                    End If
                    If bChanged Then
                        oNewParent.Update()
                    End If

                    ' Removing the matched key leaves lastOcurrences holding only destination rows
                    ' with no source counterpart. The loop below deletes those rows.
                    lastOcurrences.Remove(pk)
                    updatedRows.Add(pk)
                End If
                oOldParent.MoveNext()
            End While

            For Each bm As KdoBookmark In lastOcurrences.Values
                oNewParent.Bookmark = bm
                ' DeleteCurrentRow deletes by key values, so every destination row sharing that
                ' key goes, not just the bookmarked one.
                DeleteCurrentRow(oNewParent)
            Next

            ' Dictionary.Add throws if this table was already partially deleted on this instance,
            ' so each table can pass through here at most once.
            m_dictionaryPersistedRows.Add(oNewParent.TableMap.Name, updatedRows)
        End Sub

        ' Due to the fact that we can delete rows with a link to the source
        ' we need our own routine to handle not copying rows that already exist.
        Public Function NewRowRoutine(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable) As Boolean Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.NewRowRoutine
            Dim bValue As Boolean

            Dim strSelectCommand As String = String.Empty

            Select Case oOldTable.TableMap.Name

                Case "Processes"
                    If Not oNewTable.IsExternal Then
                        Dim strProcessID As String
                        ' An empty Custom value counts as "0". CBool accepts numeric text or
                        ' True/False, and any other text throws InvalidCastException.
                        Dim strUniqueID As String = oOldTable.ColumnValue(oOldTable.TableMap.Columns("Custom"))
                        If Len(strUniqueID) = 0 Then
                            strUniqueID = "0"
                        End If
                        ' A standard process keeps the source ProcessID. A custom process reuses
                        ' the destination ProcessID that has the same UniqueID.
                        If Not CBool(strUniqueID) Then
                            strProcessID = oOldTable.Value(oNewTable.TableMap.PrimaryKey)
                        Else
                            strSelectCommand = "SELECT ProcessID FROM Processes WHERE UniqueID=" & m_oEngine.DestinationMdb.FormatValue("Processes", "UniqueID", oOldTable.Value("UniqueID")) & m_oEngine.AddBatchWhere(True, oNewTable.TableMap, ImportExportEngine.tagSourceOrDest.eDestTable, "", Nothing, Nothing)

                            Using oRecordSource As IBaseTable = oNewTable.OpenChild(oNewTable.TableMap, strSelectCommand)
                                If Not oRecordSource.IsEOF Then
                                    strProcessID = oRecordSource.Value("ProcessID")
                                End If
                            End Using
                            ' When no UniqueID matches, strProcessID is still Nothing, which VB
                            ' treats as equal to String.Empty, so the source ID is used.
                            If strProcessID = String.Empty Then
                                strProcessID = oOldTable.Value(oNewTable.TableMap.PrimaryKey)
                            End If
                        End If

                        If oNewTable.GetNewRow(strProcessID) Then
                            m_oEngine.RowAction = ImportExportEngine.TransferModes.NoDuplicateFound
                        Else
                            m_oEngine.RowAction = ImportExportEngine.TransferModes.SkipDuplicates
                        End If
                        ' Only custom processes are cached, because only they can have their
                        ' ProcessID changed above.
                        If CBool(strUniqueID) Then
                            CacheProcessIDs(oOldTable.Value("ProcessID"), oNewTable.Value("ProcessID"))
                        End If
                    Else
                        oNewTable.GetNewRow()
                        m_oEngine.RowAction = ImportExportEngine.TransferModes.NoDuplicateFound
                    End If
                    bValue = True
                Case "KGlobal"
                    Dim bSingleRow As Boolean = False

                    If Not oNewTable.IsExternal Then
                        ' Need to open a recordset on the KGlobal table to ensure that there is inly ONE row in the table, and also, if
                        ' there is already any rows (wrongly) inserted by the pre-installer into the destination table, that these rows
                        ' are properly deleted from the table such that any data written by the importer routine ends up being the only
                        ' record in the table.

                        ' The execution of the DELETE FROM KGlobal ALL command has already been added to the global pre-delete action list
                        ' which is then executed in the ImportDoc routine.

                        Dim oNewGlobalTable As IBaseTable = oNewTable.OpenChild(oNewTable.TableMap, "SELECT * FROM KGlobal")
                        oNewTable.Dispose()
                        ' oNewTable is ByRef, so the caller's variable now refers to the KGlobal
                        ' recordset opened here.
                        oNewTable = oNewGlobalTable
                        If oNewTable.IsEOF Then
                            bSingleRow = True

                            ' The table is really empty!
                        End If
                    End If

                    If bSingleRow Then
                        ' We're dealing with automation so we get a new row
                        oNewTable.GetNewRow()
                        m_oEngine.RowAction = ImportExportEngine.TransferModes.NoDuplicateFound
                    ElseIf oNewTable.GetNewRow(oNewTable.Value(oNewTable.TableMap.PrimaryKey)) Then
                        m_oEngine.RowAction = ImportExportEngine.TransferModes.NoDuplicateFound
                    Else
                        ' An existing KGlobal row is updated in place rather than skipped, which
                        ' keeps a single row in the table.
                        m_oEngine.RowAction = ImportExportEngine.TransferModes.UpdateDuplicates
                    End If
                    bValue = True

                    ' Therei si a sepcial case for Relationships records in import. In the case of duplicate
                    ' Relationships only ProcesID can be different but this value is not compered in tipical
                    ' dublicate check in DbImportExport. Because Processes wih new ProcessID cannot be linked 
                    ' to documents inside their Actions. This cause, if for some reasosn we delete and reimport
                    ' some Processes we need to update Relationships table to reflect the new ProcessIDs.
                    ' Otherwise users with existing access to the deleted Processes (and thrir documents)
                    ' lose their access. so when user imports is/Was sub routine catch only the first duplicate keys.
                    ' Now instead for duplicates with Relationships we should add ProcessIDs and if contine with
                    ' the duplicates for all rows.Also it is better if we add RightTabelType.
                Case "Relationships"
                    ' note if a site(.itr file) exports into a DB.mdb which already has the site
                    ' then the site records should be imported in UpdateDuplicates mode
                    ' (e.g. Groups sites will already exist, but records in the mdb will be updated)
                    ' if you need the same of "Rights" table, then this method should be modified.
                    If modUtilites.IsImport(oNewTable) Then
                        ' Skips Relationships rows that PartialDeleteTable already kept. Outside
                        ' an import, bValue stays False.
                        bValue = HandleNewRow(oOldTable, oNewTable)

                        ' The row should not be updated if name is not "" and it already exists, because for user there is no
                        ' duplicate error reported as in bug 12199. So if it has rightTableype = process and Name =
                        ' exsted a record, it shoudl be skipped. Instead of normal error it gets duplicate error. Updating
                        ' is waste of time as there cannot be any changed data for it also it shows error on logs
                        If oOldTable.Value("Name") <> "" Then
                            ' A named right that already exists in the destination is returned as
                            ' handled, even when HandleNewRow did not handle it.
                            If LookupRelationship(m_oEngine.DestinationMdb, oOldTable.Value("ProfilePrimaryKey"), oOldTable.Value("RightTableType"), oOldTable.Value("Name")) Then
                                bValue = True
                            End If
                        End If
                    End If

                Case "Users", "Domain", "User_Group", "Groups"
                    If modUtilites.IsImport(oNewTable) Then
                        bValue = HandleNewRow(oOldTable, oNewTable)
                    End If

                Case "TranslationTable"
                    If modUtilites.IsImport(oNewTable) Then
                        Dim bNewRow As Boolean = False


                        Dim strTableName As String = oOldTable.Value("TableName")
                        Dim strRIDColValue As String = oOldTable.Value("RIDColValue")
                        Dim strResColName As String = oOldTable.Value("ResColName")
                        Dim strLangID As String = oOldTable.Value("LangID")
                        ' TableName, RIDColValue, ResColName and LangID together identify a
                        ' translation. An existing match is skipped and never updated.
                        strSelectCommand = "SELECT * FROM TranslationTable WHERE TableName = " & m_oEngine.DestinationMdb.FormatValue("TranslationTable", "TableName", strTableName) _
                            & " AND RIDColValue = " & m_oEngine.DestinationMdb.FormatValue("TranslationTable", "RIDColValue", strRIDColValue) _
                            & " AND ResColName = " & m_oEngine.DestinationMdb.FormatValue("TranslationTable", "ResColName", strResColName) _
                            & " AND LangID = " & m_oEngine.DestinationMdb.FormatValue("TranslationTable", "LangID", strLangID)


                        ' oNewTable is ByRef, so the caller now holds the filtered
                        ' TranslationTable recordset.
                        Dim oNewTranslationTable As IBaseTable = oNewTable.OpenChild(oNewTable.TableMap, strSelectCommand)
                        oNewTable.Dispose()
                        oNewTable = oNewTranslationTable
                        If oNewTable.IsEOF Then
                            bNewRow = True
                            ' New Row

                        End If

                        If bNewRow Then

                            oNewTable.GetNewRow()
                            m_oEngine.RowAction = ImportExportEngine.TransferModes.NoDuplicateFound
                        Else
                            m_oEngine.RowAction = ImportExportEngine.TransferModes.SkipDuplicates
                        End If
                    End If
                    bValue = True
                Case Else
                    Err.Raise(2026, "", My.Resources.ResourceManager.GetString("str" & 2026) & "(" & oOldTable.TableMap.ExtName & ")")
            End Select
            Return bValue
        End Function

        ' Used to move from one of charecters of PPK value to primary key column
        Public Sub FilterRoutine(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As Galtarix.DBCopy.Schema.ColumnMap) Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.FilterRoutine
            If (oColumn.IsPubBatchDefIdColumn()) Then
                If Not oNewTable.IsExternal Then
                    oNewTable.ColumnValue(oColumn) = CStr(m_oEngine.DestPubBatchDefID)
                End If
                Return
            End If

            If (oColumn.IsBatchIdColumn()) Then
                If Not oNewTable.IsExternal Then
                    oNewTable.ColumnValue(oColumn) = CStr(m_oEngine.DestBatchID)
                End If
                Return
            End If
            Dim bResult As Boolean = False

            ' Verify that the column is being handled
            Select Case oOldTable.TableMap.Name

                Case "KGlobal"
                    Select Case oColumn.Name
                        Case "Version"
                            ' Version is written only to external files. A database keeps its own.
                            If oNewTable.IsExternal Then
                                oNewTable.ColumnValue(oColumn) = oOldTable.ColumnValue(oColumn)
                            End If

                            bResult = True
                        Case "NextExternalBatchID"
                            CopyKGlobalNextExternalBatchID(oOldTable, oNewTable, oColumn)
                            bResult = True

                        Case "NextModuleLaunchID"
                            CopyKGlobalNextModuleLaunchID(oOldTable, oNewTable, oColumn)
                            bResult = True

                        Case "Dirty"
                            ' Dirty is copied only from database to database.
                            If Not oOldTable.IsExternal And Not oNewTable.IsExternal Then
                                oNewTable.ColumnValue(oColumn) = oOldTable.ColumnValue(oColumn)
                            End If
                            bResult = True

                        Case "NextSequenceNumber"
                            ' NextSequenceNumber is copied except from an external source into a
                            ' database.
                            If Not oOldTable.IsExternal Or oNewTable.IsExternal Then
                                oNewTable.ColumnValue(oColumn) = oOldTable.ColumnValue(oColumn)
                            End If
                            bResult = True
                    End Select
                Case "Users"
                    Select Case oColumn.Name
                        Case "UserPwd"
                            CopyUserPwd(oOldTable, oNewTable, oColumn)
                            bResult = True

                        Case "Pwd"
                            UserProfiles.CopyPwd(m_oEngine.DestinationMdb, m_oPwdSql, oOldTable, oNewTable, oColumn)
                            bResult = True


                    End Select

                Case "Processes"
                    Select Case oColumn.Name
                        Case "Before", "After"
                            CopyProcessOrderColumn(oOldTable, oNewTable, oColumn)
                            bResult = True
                    End Select
                Case "RightTableTypes"
                    Select Case oColumn.Name
                        Case "Table_Name"
                            ' "Process" becomes "Processes" only between databases.
                            If oOldTable.ColumnValue(oColumn) = "Process" And (Not oOldTable.IsExternal And Not oNewTable.IsExternal) Then
                                oNewTable.ColumnValue(oColumn) = "Processes"
                            Else
                                m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                            End If
                            bResult = True


                        Case "PrimaryColumn_Name"
                            ' In a conversion, "OriginalBatchDefID" becomes "Name", in line with
                            ' ConvertRelationships keying BatchDefID rights by name.
                            If IsConversion(oOldTable, oNewTable) Then
                                If oOldTable.ColumnValue(oColumn) = "OriginalBatchDefID" Then
                                    oNewTable.ColumnValue(oColumn) = "Name"
                                Else
                                    m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                                End If
                            Else
                                m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                            End If
                            bResult = True


                        Case "CustomIgnoreColumn_Name"
                            ' only available from DB version 8+
                            If m_oEngine.OldDbVersion >= 8 Then
                                m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                            End If
                            bResult = True
                    End Select

                Case "AcisCProfile", "AcisCBatchClass"
                    Select Case oColumn.Name
                        Case "ProfileID"
                            oNewTable.ColumnValue(oColumn) = oOldTable.ColumnValue(oColumn)
                            bResult = True
                        Case "RetainImages"
                            ' Sources older than version 18 get False for RetainImages.
                            If m_oEngine.OldDbVersion < 18 Then
                                oNewTable.ColumnValue(oColumn) = CStr(False)
                            Else
                                m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                            End If
                            bResult = True

                    End Select

                Case "Relationships"
                    Select Case oColumn.Name

                        Case "RightTablePrimaryKey"
                            CopyRightTablePrimaryKey(oOldTable, oNewTable, oColumn)
                            bResult = True

                        Case "Name"
                            CopyRelationshipsName(oOldTable, oNewTable, oColumn)
                            bResult = True

                    End Select


                Case "BatchDefID"
                    Select Case oColumn.Name

                        Case "BatchDefID"
                            If Not oNewTable.IsExternal Then
                                Dim oRS As KdoRecordset = m_oEngine.DestinationMdb.OpenTableForInsert("BatchDef")
                                Using kcs As KcRecordset = New KcRecordset(oRS)
                                    kcs.AddNew()
                                    kcs.FieldValue("BatchDefID") = oOldTable.Value("BatchDefID")
                                    ' The BatchDef row is started and then cancelled, so no
                                    ' BatchDef row is saved here.
                                    kcs.CancelUpdate()
                                End Using
                            End If
                            m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)

                            bResult = True
                        Case "PublishedBatchDefID"
                            Dim bSourceExternal As Boolean = oOldTable.IsExternal
                            Dim strBatchDefGuid As String = oOldTable.Value("BatchDefGUID").Trim
                            ' An external BatchDef is linked through its GUID to the existing
                            ' destination BatchDef. The destination's PublishedBatchDefID and GUID
                            ' are taken over.
                            If (bSourceExternal) And Not String.IsNullOrEmpty(strBatchDefGuid) Then
                                Dim strSql1 As String = "SELECT PublishedBatchDefID, BatchDefGUID FROM BatchDef WHERE " & _
                                     m_oEngine.DestinationMdb.CreateWhereComparison("BatchDef", "BatchDefGUID", _
                                            m_oEngine.DestinationMdb.FormatValue("BatchDef", "BatchDefGUID", strBatchDefGuid))
                                Using oPublishedBatchDefIdRS As KcRecordset = _
                                            New KcRecordset(m_oEngine.DestinationMdb.OpenRecordset(strSql1))
                                    If Not oPublishedBatchDefIdRS.EOF Then
                                        oNewTable.ColumnValue(oColumn) = oPublishedBatchDefIdRS.FieldValueString("PublishedBatchDefID")
                                        ' PublishedBatchDefIDs should not be changed after link
                                        oNewTable.Value("BatchDefGUID") = oPublishedBatchDefIdRS.FieldValueString("BatchDefGUID")
                                    Else
                                        ' The open transaction is rolled back first, so the
                                        ' AcisIDMap cleanup below runs outside it and is kept when
                                        ' the ArgumentException is thrown.
                                        If m_oEngine.DestinationMdb.IsInTransaction Then
                                            m_oEngine.DestinationMdb.RollbackTransaction()
                                        End If
                                        Dim strSql2 As String = "DELETE FROM AcisIDMap WHERE " & _
                                             m_oEngine.DestinationMdb.CreateWhereComparison("AcisIDMap", "BatchDefGUID", _
                                              m_oEngine.DestinationMdb.FormatValue("AcisIDMap", "BatchDefGUID", oOldTable.Value("BatchDefGUID")))
                                        m_oEngine.DestinationMdb.Execute(strSql2, True)
                                        Throw New ArgumentException(My.Resources.ResourceManager.GetString("str" & 2000) & "(" & oOldTable.TableMap.Name & "." & oColumn.Name & ")")
                                    End If
                                End Using
                            Else
                                m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                            End If
                            bResult = True
                        Case "BatchDefGUID"
                            ' A GUID from an external source is not copied here. The
                            ' PublishedBatchDefID case above fills it from the destination.
                            If Not oOldTable.IsExternal Then
                                m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                            End If
                            bResult = True
                    End Select
            End Select

            If Not bResult Then
                Err.Raise(2013, "", My.Resources.ResourceManager.GetString("str" & 2013) & "(" & oOldTable.TableMap.Name & "." & oColumn.Name & ")")
            End If
        End Sub

        ''' <summary>
        ''' Never skips a transfer.
        ''' </summary>
        Public Sub InitializeTransfer(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByVal strRoot As String, ByRef bSkipTransfer As Boolean) Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.InitializeTransfer
            bSkipTransfer = False
        End Sub

        ''' <summary>
        ''' An external source never changes the counter. An export copies it as it is. An import
        ''' into a database only raises it. Example: source 500 and destination 420 gives 500 and a
        ''' status message, while source 300 leaves 420. A non-numeric source value makes CInt
        ''' throw.
        ''' </summary>
        Private Sub CopyKGlobalNextExternalBatchID(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As ColumnMap)

            If oOldTable.IsExternal Then
                Exit Sub
            End If

            Dim lNextExternalBatchID As Integer = CInt(oOldTable.ColumnValue(oColumn))

            ' If we import as a site we just want to be sure that we are not duplicating exising ExternalIDs
            If oNewTable.IsExternal Then
                oNewTable.ColumnValue(oColumn) = CStr(lNextExternalBatchID)
            Else
                ' If we import on the server then we want the first available id to be relatively close to the highest site id
                If lNextExternalBatchID > CDbl(oNewTable.ColumnValue(oColumn)) Then
                    oNewTable.ColumnValue(oColumn) = CStr(lNextExternalBatchID)
                    m_oEngine.RaiseStatus(My.Resources.ResourceManager.GetString("str" & 3006) & lNextExternalBatchID)
                End If
            End If

        End Sub

        ''' <summary>
        ''' Same rule as NextExternalBatchID, but without a status message.
        ''' </summary>
        Private Sub CopyKGlobalNextModuleLaunchID(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As ColumnMap)

            If oOldTable.IsExternal Then
                Exit Sub
            End If

            Dim lNextModuleLaunchID As Integer = CInt(oOldTable.ColumnValue(oColumn))

            ' If we import as a site we just want to be sure that we are not duplicating exising ModuleLaunchIDs
            If oNewTable.IsExternal Then
                oNewTable.ColumnValue(oColumn) = CStr(lNextModuleLaunchID)
            Else
                ' If we import on the server then we want the first available id to be relatively close to the highest site id
                If lNextModuleLaunchID > CDbl(oNewTable.ColumnValue(oColumn)) Then
                    oNewTable.ColumnValue(oColumn) = CStr(lNextModuleLaunchID)
                End If
            End If

        End Sub

        ''' <summary>
        ''' Copies Processes row by row during an upgrade. It does nothing during a remote site
        ''' conversion.
        ''' </summary>
        Private Sub ConvertProcess(ByRef oChildTable As TableMap, ByVal oOldParent As IBaseTable, ByVal oNewParent As IBaseTable, ByRef lOldDbVer As Integer, ByRef lNewDbVer As Integer, ByRef lOldSchemaVer As Integer, ByRef lNewSchemaVer As Integer)
            ' We do not want to convert the internal DBs Processes tables.
            If Me.RemoteSiteConvert Then
                Return
            End If

            m_oCallStack.EnterTable(oChildTable.ExtName)
            Using oOldTable As IBaseTable = oOldParent.OpenChild(oChildTable), _
                   oNewTable As IBaseTable = oNewParent.OpenChild(oChildTable)
                Dim lRowNum As Integer = 1

                While Not oOldTable.IsEOF
                    m_oCallStack.Row = lRowNum

                    If ConvertProcessRowToUpdate(oOldTable, oNewTable) Then
                        m_oEngine.CopyAutomaticColumns(oOldTable, oNewTable)
                        ' Sources older than version 19 get their source ProcessID stored as
                        ' OriginalProcessID, but only when it is still empty and the source is a
                        ' database.
                        If m_oEngine.OldDbVersion < 19 AndAlso (oNewTable.Value("OriginalProcessID") = "" And Not oOldTable.IsExternal) Then
                            oNewTable.Value("OriginalProcessID") = oOldTable.Value("ProcessID")
                        End If

                        oNewTable.Update()
                        m_oEngine.CopyAutomaticChildren(oOldTable, oNewTable)
                    End If
                    oOldTable.MoveNext()
                    lRowNum += 1
                End While
            End Using
            m_oEngine.Translator.ClearOldPrimaryKeys(oChildTable)
            m_oCallStack.ExitTable()
        End Sub
        ' sub(DBImportExport)|ImportDoc->ImportTable-> Relationships[Handled in filtroutine]-> Process[Handled in filtroutine]
        Private Function ConvertProcessRowToUpdate(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable) As Boolean
            Dim bAddRow As Boolean

            If Not oOldTable.IsExternal Then

                If Not m_oEngine.OldDbVersion = m_oEngine.NewDbVersion And m_oEngine.OldDbVersion >= 2 Then
                    ' So we're converting from a version BEFORE we had db guids - and this is an 8+ converion - 
                    ' Do a lookup in the target database table for the first matching ProcessGuid
                    ' If not there - add a new row
                    ' If there update as required

                    ' Only import a site for now
                    If oNewTable.IsExternal Then
                        ' We can't do a global export for the sites
                        Err.Raise(2019, , My.Resources.ResourceManager.GetString("str" & 2019))
                    Else
                        bAddRow = True

                        Using oExistingProcForGuid As IBaseTable = oNewTable.OpenChild(oOldTable.TableMap, _
                                          "SELECT ProcessID FROM Processes WHERE UniqueID=" & m_oEngine.DestinationMdb.FormatValue("Processes", "UniqueID", oOldTable.Value("UniqueID")) & m_oEngine.AddBatchWhere(True, oNewTable.TableMap, ImportExportEngine.tagSourceOrDest.eDestTable, "", Nothing, Nothing))
                            If oExistingProcForGuid.IsEOF Then
                                m_oEngine.RowAction = ImportExportEngine.TransferModes.NoDuplicateFound
                                oNewTable.GetNewRow()
                            Else
                                If oNewTable.GetNewRow(oExistingProcForGuid.Value("ProcessID")) Then
                                    m_oEngine.RowAction = ImportExportEngine.TransferModes.NoDuplicateFound
                                Else
                                    m_oEngine.RowAction = ImportExportEngine.TransferModes.SkipDuplicates
                                    bAddRow = False
                                End If
                            End If
                        End Using

                        ' Cache the translation of the new process id's
                        CacheProcessIDs(oOldTable.Value("ProcessID"), oNewTable.Value("ProcessID"))

                        ConvertProcessRowToUpdate = bAddRow
                    End If
                End If
            Else
                ConvertProcessRowToUpdate = m_oEngine.GetRowToUpdate(oOldTable, oNewTable)
            End If

        End Function
        ''' <summary>
        ''' Walks the source and destination BatchDefID rows together, both ordered by BatchDefID,
        ''' and inserts only source rows that the destination cursor has passed over. Example:
        ''' destination holds 1 and 3, source holds 1, 2, 3 and 4. Source 1 meets 1 and is skipped.
        ''' Source 2 meets 3 and is inserted. Source 3 meets 3 and is skipped. Source 4 finds the
        ''' cursor at EOF and is inserted.
        ''' </summary>
        Private Sub ConvertBatchDefID(ByRef oChildTable As TableMap, ByVal oOldParent As IBaseTable, ByVal oNewParent As IBaseTable)
            m_oCallStack.EnterTable(oChildTable.ExtName)
            Dim strSql As String = "SELECT * FROM " & oChildTable.Name & " ORDER BY BatchDefID"

            Using oOldTable As IBaseTable = oOldParent.OpenChild(oChildTable, strSql), _
                 oNewTable As IBaseTable = oNewParent.OpenChild(oChildTable), _
                 oCurrentNewTable As IBaseTable = oNewParent.OpenChild(oChildTable, strSql)
                Dim lRowNum As Integer = 1
                While Not oOldTable.IsEOF
                    m_oCallStack.Row = lRowNum
                    Dim lCurrentBatchDefID As Integer
                    If Not oCurrentNewTable.IsEOF Then
                        lCurrentBatchDefID = CInt(oCurrentNewTable.Value("BatchDefID"))
                    Else

                        ' With the destination cursor at EOF, the current ID is set one past the
                        ' source ID, so every remaining source row passes the greater-than test
                        ' and is inserted.
                        lCurrentBatchDefID = CInt(oOldTable("BatchDefID") + 1)
                    End If
                    If lCurrentBatchDefID > CDbl(oOldTable.Value("BatchDefID")) Then
                        oNewTable.GetNewRow()
                        m_oEngine.RowAction = ImportExportEngine.TransferModes.NoDuplicateFound
                        m_oEngine.CopyAutomaticColumns(oOldTable, oNewTable)
                        If m_oEngine.OldDbVersion < 19 Then
                            ' Sources older than version 19 keep their original BatchDefID in
                            ' OriginalBatchDefID. ConvertRelationships and the PrimaryColumn_Name
                            ' filter rely on that column.
                            oNewTable.Value("OriginalBatchDefID") = CStr(oOldTable.Value("BatchDefID"))
                        End If
                        oNewTable.Update()
                    End If
                    oOldTable.MoveNext()
                    If Not oOldTable.IsEOF Then
                        ' The destination cursor moves at most one row for each source row, and
                        ' only while its ID is below the next source ID.
                        If Not oCurrentNewTable.IsEOF And (lCurrentBatchDefID < CDbl(oOldTable.Value("BatchDefID"))) Then
                            oCurrentNewTable.MoveNext()
                        End If
                    End If
                    lRowNum += 1
                End While
            End Using

            m_oEngine.Translator.ClearOldPrimaryKeys(oChildTable)
            m_oCallStack.ExitTable()

        End Sub
        ''' <summary>
        ''' Copies the table, then runs the conversion procedure and the queue update procedure in
        ''' that order, then reports any batch class overrides.
        ''' </summary>
        Private Sub ConvertAcisCProcess(ByRef oChildTable As TableMap, ByVal oOldParent As IBaseTable, ByVal oNewParent As IBaseTable)
            m_oCallStack.EnterTable(oChildTable.ExtName)
            m_oEngine.CopyAutomaticTable(oOldParent, oNewParent, oChildTable.Name)

            Using oConvertAcisCProcessCmd As KcCommand = New KcCommand(m_oEngine.DestinationMdb.GetNewCommand("procConvertAcisCProcess", CommandType.kdoCmdProc))
                oConvertAcisCProcessCmd.Execute(False)
            End Using


            Using oConvertAcisCProfileStateInfoCmd As KcCommand = New KcCommand(m_oEngine.DestinationMdb.GetNewCommand("procAcisUpdateQueuesWCtrSitInf", CommandType.kdoCmdProc))
                oConvertAcisCProfileStateInfoCmd.Execute(False)
            End Using

            SetBatchClassesOverride()

            m_oCallStack.ExitTable()

        End Sub

        ''' <summary>
        ''' Each row returned by procSetBatchClassOverride becomes one CRLF-terminated line, with %1
        ''' as the batch definition name and %2 as the profile name.
        ''' </summary>
        Private Sub SetBatchClassesOverride()
            ' List invalid conversions in the case of multibatchs.
            Dim strMessage As String = String.Empty
            Using oSetBatchClassesOverrideCommand As KcCommand = New KcCommand(m_oEngine.DestinationMdb.GetNewCommand("procSetBatchClassOverride", CommandType.kdoCmdProc))
                Using oResRs As KcRecordset = New KcRecordset(oSetBatchClassesOverrideCommand.OpenRecordset)
                    Dim strNewMessage As String
                    Dim strFormat As String = My.Resources.ResourceManager.GetString("str" & 3008)
                    ' This is to fix a bug in which replacing the product tokens in AcisImpExp.dll
                    ' did not happen when we localized the user interface
                    ' This may be redundant, as AcisResourceManager seems to get used in the code 
                    ' to get the resources below to DBImportExport.dll also. However, if AcisResourceManager
                    ' does not get initialized in DBImportExport.dll (for some reason), then the following
                    ' line will make sure that the product tokens get replaced correctly
                    strFormat = Galtarix.RENLETEC.Error.KfxResourceManager.ReplaceProductTokens(strFormat)

                    Do While Not (oResRs.EOF)
                        strNewMessage = Replace(strFormat, "%1", oResRs.FieldValueString("BatchDefName"))
                        strNewMessage = Replace(strNewMessage, "%2", oResRs.FieldValueString("ProfileName"))
                        strMessage = strMessage & strNewMessage & Chr(13) & Chr(10)
                        oResRs.MoveNext()
                    Loop
                End Using
            End Using

            If Len(strMessage) > 0 Then
                m_oEngine.RaiseStatus(strMessage)      'Using RaiseStatus bcz of not want to halt the import
            End If
        End Sub
        ''' <summary>
        ''' From a database to an external file nothing is written. A null source value also leaves
        ''' the column unset.
        ''' </summary>
        Private Sub CopyUserPwd(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As ColumnMap)
            Dim oNullFix As NullReplacer = New NullReplacer()
            ' You might think that as this is an external column then we can
            ' just copy the value, but this column comes in encrypted from an
            ' internal DB, and clear from an external DB.
            If (Not oOldTable.IsExternal And oNewTable.IsExternal) Then
                ' This password is still encrypted and will be fixed up when
                ' it is installed on the remote site.
                Exit Sub
            End If

            If Not oOldTable.ColumnValueIsNull(oColumn) Then
                ' We have to do the Null trick here to stop ACConfigDll from thinking we are empty
                'This was already as the the third parameter in all ACDecrypt2 calls was Null until we moved the 
                'encrypting functionality to ACConfigDLL (for Db/APres split). As it was then and ACConfigDLL was not
                'designed to work on Null we need to keep on passing it as Null. So now ReplaceNulls() will replace 
                'the user string password with a Null, the password will be encrypted with the special handling of Null
                'passwords, it will come back as Null and that will be replaced with a user string here.
                Dim strPlain As String = oOldTable.ColumnValue(oColumn)
                oNewTable.ColumnValue(oColumn) = oNullFix.ReplaceNulls(strPlain)

            End If

        End Sub

        ''' <summary>
        ''' An empty Before or After value becomes "0" without translation. Any other value is
        ''' mapped through the engine's ID translation.
        ''' </summary>
        Private Sub CopyProcessOrderColumn(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As ColumnMap)
            Dim strValue As String = oOldTable.ColumnValue(oColumn)
            If Len(strValue) = 0 Then
                strValue = "0"
            Else
                strValue = m_oEngine.TranslateValue(oColumn, strValue, oOldTable.IsExternal, oNewTable.IsExternal)
            End If

            oNewTable.ColumnValue(oColumn) = strValue
        End Sub
        Private Sub ExportExcludeSingleSignOn(ByVal oOldParent As IBaseTable, ByVal oNewParent As IBaseTable, ByRef oTableMap As TableMap, ByRef strUserIDCol As String)
            Dim strSql As String = UserProfiles.GetExportExcludeSignOnSql(oTableMap.Name, strUserIDCol)
            m_oEngine.ExportBySql(oTableMap, oOldParent, oNewParent, strSql)
        End Sub
        ''' <summary>
        ''' Exports Relationships in two passes into the same target. The first pass copies all
        ''' rights except BatchCatalog and BatchDefID. The second copies BatchDefID rights joined to
        ''' BatchDef by name, with OriginalBatchDefID exported as Name. The inner join drops
        ''' BatchDefID rights whose key matches no BatchDef name.
        ''' </summary>
        Private Sub ExportExcludeRightTableTypeBatchCatalog(ByVal oOldParent As IBaseTable, ByVal oNewParent As IBaseTable, ByRef oTableMap As TableMap)
            m_oCallStack.EnterTable(oTableMap.ExtName)
            Using oNewTable As IBaseTable = oNewParent.OpenChild(oTableMap)
                Using oOldTable As IBaseTable = oOldParent.OpenChild(oTableMap, "SELECT * FROM " & oTableMap.Name & " WHERE " & _
                                " RightTableType <> " & RightTableType.BatchCatalog _
                                    & ControlChars.CrLf & " AND RightTableType <> " & RightTableType.BatchDefID)
                    m_oEngine.CopyAutomaticRows(oOldTable, oNewTable)
                End Using

                Using oOldBatchDefIdTable As IBaseTable = oOldParent.OpenChild(oTableMap, "SELECT DISTINCT Relationships.*, " & vbCrLf & _
                            " BatchDef.OriginalBatchDefID AS Name FROM Relationships " & vbCrLf & _
                            " JOIN BatchDef ON Relationships.RightTablePrimaryKey=BatchDef.Name " & vbCrLf & _
                            " WHERE RightTableType=" & RightTableType.BatchDefID)

                    m_oEngine.CopyAutomaticRows(oOldBatchDefIdTable, oNewTable)

                End Using

            End Using
            m_oEngine.Translator.ClearOldPrimaryKeys(oTableMap)
            m_oCallStack.ExitTable()
        End Sub
        Private Sub ConvertRelationships(ByRef oChildTable As TableMap, ByVal oOldParent As IBaseTable, ByVal oNewParent As IBaseTable, ByVal lOldDbVer As Integer)
            ' We do not want to convert the internal DBs Relationship tables.
            If Me.RemoteSiteConvert Then
                Return
            End If

            Dim strQuery As String

            m_oCallStack.EnterTable(oChildTable.ExtName)
            ' Conversions from versions below 24 rewrite BatchDefID rights (type 3) to use the
            ' BatchDefID Name as RightTablePrimaryKey. Other rights are cast to text so both
            ' halves of the UNION share one type. UNION also drops duplicate rows.
            If IsConversion(oOldParent, oNewParent) And oOldParent.DBVersion < 24 Then
                Dim strBatchDefIDColumn As String
                ' Sources older than 18 join on BatchDefID, while later ones join on
                ' OriginalBatchDefID.
                If oOldParent.DBVersion < 18 Then
                    strBatchDefIDColumn = "BatchDefID"
                Else
                    strBatchDefIDColumn = "OriginalBatchDefID"
                End If

                ' The literal 3 must stay equal to RightTableType.BatchDefID.
                strQuery = "-- Select all non BatchDefID rights as normal. Convert the RightTablePrimaryKey to a string." + vbCrLf +
                           "SELECT ProfilePrimaryKey, RightTableType, CAST(RightTablePrimaryKey AS NVARCHAR(32)) AS RightTablePrimaryKey" + vbCrLf +
                           "    FROM Relationships" + vbCrLf +
                           "    WHERE RightTableType <> 3 -- non BatchDefID rights" + vbCrLf +
                           "-- Union with all non-duplicate BatchDefID rights, using the name as the primary key." + vbCrLf +
                           "UNION SELECT DISTINCT ProfilePrimaryKey, RightTableType, BatchDefID.Name AS RightTablePrimaryKey" + vbCrLf +
                           "    FROM Relationships, BatchDefID" + vbCrLf +
                           "    WHERE BatchDefID." + strBatchDefIDColumn + " = RightTablePrimaryKey" + vbCrLf +
                           "        AND RightTableType = 3 -- BatchDefID rights"

                Using oOldTable As IBaseTable = oOldParent.OpenChild(oChildTable, strQuery), _
                    oNewTable As IBaseTable = oNewParent.OpenChild(oChildTable)
                    m_oEngine.CopyAutomaticRows(oOldTable, oNewTable)
                End Using
            Else
                m_oEngine.CopyAutomaticTable(oOldParent, oNewParent, oChildTable.Name)
            End If

            ' The report-rights and routing-edit procedures run after the rows are copied, older
            ' versions first. A source below 23 runs both.
            If lOldDbVer < 23 Then
                ' Add the report rights into the Relationships table.
                Using oCommand As KcCommand = New KcCommand(m_oEngine.DestinationMdb.GetNewCommand("procConvertReportRights", CommandType.kdoCmdProc))
                    oCommand.Execute(True)
                End Using
            End If

            If lOldDbVer < 24 Then
                ' Add the edit right to a batch routing.
                Using oCommand As KcCommand = New KcCommand(m_oEngine.DestinationMdb.GetNewCommand("procConvertBatchRoutingEditRgt", CommandType.kdoCmdProc))
                    oCommand.Execute(True)
                End Using
            End If

            m_oCallStack.ExitTable()
        End Sub

        ''' <summary>
        ''' Translates RightTablePrimaryKey by right type. Rights keep their value. BatchDefID
        ''' rights use Name when crossing between a database and an external file in either
        ''' direction. Process rights go through the process ID cache. Any other type, including
        ''' BatchCatalog, raises 2019.
        ''' </summary>
        Private Sub CopyRightTablePrimaryKey(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As ColumnMap)
            Dim strRightTablePrimaryKeyValue As String = oOldTable.ColumnValue(oColumn)
            Dim strRightTableType As String = CStr(oOldTable.Value("RightTableType"))


            Select Case strRightTableType
                Case CStr(RightTableType.Rights)
                    oNewTable.ColumnValue(oColumn) = strRightTablePrimaryKeyValue

                Case CStr(RightTableType.BatchDefID)
                    If (Not oOldTable.IsExternal And oNewTable.IsExternal) _
                        Or (oOldTable.IsExternal And Not oNewTable.IsExternal) Then
                        oNewTable.ColumnValue(oColumn) = oOldTable.Value("Name")
                    Else
                        oNewTable.ColumnValue(oColumn) = strRightTablePrimaryKeyValue
                    End If

                Case CStr(RightTableType.Processes)
                    oNewTable.ColumnValue(oColumn) = GetNewProcessIDsFromCache(strRightTablePrimaryKeyValue)

                Case Else
                    Err.Raise(2019, , My.Resources.ResourceManager.GetString("str" & 2019) & " (" & oColumn.Table & "." & oColumn.Name & ")")
            End Select

        End Sub
        ''' <summary>
        ''' Name is filled only for BatchDefID rights going from a database to an external file.
        ''' Otherwise the column is left unset.
        ''' </summary>
        Private Sub CopyRelationshipsName(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As ColumnMap)
            Dim strRightTableType As String = CStr(oOldTable.Value("RightTableType"))
            If strRightTableType = CStr(RightTableType.BatchDefID) And Not oOldTable.IsExternal And _
                oNewTable.IsExternal Then
                oNewTable.ColumnValue(oColumn) = oOldTable.Value("RightTablePrimaryKey")
            End If
        End Sub
        ''' <summary>
        ''' True only for a database-to-database upgrade from a source version above 7. For example,
        ''' version 7 to 32 gives False.
        ''' </summary>
        Private Function IsConversion(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable) As Boolean
            Return ((m_oEngine.OldDbVersion < m_oEngine.NewDbVersion) And IsCopyFromDbToDb(oOldTable, oNewTable)) And (m_oEngine.OldDbVersion > 7)
        End Function

        ''' <summary>
        ''' An unchanged ID is never cached. For an old ID seen twice, the first mapping wins.
        ''' </summary>
        Private Sub CacheProcessIDs(ByVal strOldID As String, ByVal strNewID As String)
            If strOldID = strNewID Then
                Exit Sub
            End If

            If Not m_dictionaryProcessIds.ContainsKey(strOldID) Then
                m_dictionaryProcessIds.Add(strOldID, strNewID)
            End If
        End Sub

        ''' <summary>
        ''' An ID with no cached mapping is returned unchanged, so rows pointing at processes that
        ''' kept their ID need no entry.
        ''' </summary>
        Private Function GetNewProcessIDsFromCache(ByVal strOldID As String) As String
            If m_dictionaryProcessIds.ContainsKey(strOldID) Then
                Return m_dictionaryProcessIds(strOldID)
            Else
                Return strOldID
            End If
        End Function
    End Class
End Namespace
