' Copies batch class rights (AcisCBatchClass, AcisCProcess, Users, Groups and their Relationships
' rows) as a custom routine driven by ImportExportEngine. On export, ExportRoutine selects rows by
' SQL, NewRowRoutine skips rows whose batch def is not in BatchDefNamesCollection, and
' FilterRoutine replaces profile IDs and site GUIDs with names. On import, the same routines map
' those names, and old batch def IDs from BatchDefModifiedCollection, back to destination keys.
' Engine must be set before any other call, and each collection before the direction that reads
' it. A Users or Groups row must be handled before its Relationships rows, and the
' AcisCBatchClass.BatchClassID column before a missing-site warning, because both hand state on
' through fields.
Option Compare Text
Option Explicit On

Imports Galtarix.DBCopy.IO
Imports Galtarix.DBCopy.Schema
Imports ACLogEX
Imports Galtarix.IKdoLib
Imports System.Collections.Generic
Imports System.Xml
Imports Galtarix.DBCopy.Utils
Imports Galtarix.DBCopy.CustomRoutines

Namespace CustomRoutines

''' <summary>
''' The engine calls this class through IBaseRoutines. Destination lookups are cached in
''' per-instance dictionaries, so one instance should serve one transfer against one destination
''' database.
''' </summary>
Friend Class BatchDefRightsRoutines
	Implements CustomRoutines.IBaseRoutines
    ''' <summary>
    ''' Resource IDs passed to GetResource; Exporting takes 15 by auto-increment from Importing =
    ''' 14.
    ''' </summary>
    Public Enum BatchDefRightsResID
        Importing = 14
        Exporting
        WarningModuleOverride = 16
    End Enum
    ''' <summary>
    ''' The one table name returned by both RootTable and MapRoots.
    ''' </summary>
    Private Const ROOT_BATCHDEF_RIGHTS As String = "BatchClassWithRights"

    ''' <summary>
    ''' These three profile IDs are passed through unchanged by FilterRoutine and LookupProfileID
    ''' instead of being translated to or from a profile name.
    ''' </summary>
    Private Const cs_strAcisCProfIDNone = "{61d01713-12fc-4a5d-9abe-6d3da8726186}"
    Private Const cs_strAcisCProfIDDefault = "{42ffb4dd-102f-4790-8db1-dbe2213e36aa}"
    Private Const cs_strAcisCProfIDCentralSite = "{f5b31a9f-1511-49e5-ae47-d0c91c3ad2b3}"

    ''' <summary>
    ''' Taken from the engine when Engine is set; GetTable resolves child table maps by name from
    ''' it.
    ''' </summary>
    Private m_oTableMapCollection As TableMapCollection
    Private m_oCallStack As CallStack
    Private m_oEngine As ImportExportEngine
    ''' <summary>
    ''' One cache for both site directions: LookupSiteName keys it by GUID and LookupSiteGUID keys
    ''' it by name, and misses are cached as empty strings. Dictionary keys compare
    ''' case-sensitively, which Option Compare Text does not change.
    ''' </summary>
    Private m_oSiteDictionary As New Dictionary(Of String, String)
    ''' <summary>
    ''' Cache of BatchDef names by ID for LookupBatchDefName; Integer IDs widen to Long keys.
    ''' </summary>
    Private m_oBatchDefNameDictionary As Dictionary(Of Long, String)
    ''' <summary>
    ''' One cache for both profile directions: LookupProfileName keys it by ID and LookupProfileID
    ''' keys it by name, and misses are cached as empty strings.
    ''' </summary>
    Private m_oProfileDictionary As New Dictionary(Of String, String)
    ''' <summary>
    ''' Batch def names allowed on export; CanExportBatchDef checks this list with case-sensitive
    ''' List.Contains.
    ''' </summary>
    Private m_oBatchDefNamesCollection As List(Of String)
    ''' <summary>
    ''' Maps a source BatchDefID to its BatchDefModifiedData, whose DestID is the destination
    ''' BatchDefID; read only on import.
    ''' </summary>
    Private m_oBatchDefModifiedCollection As Dictionary(Of Integer, BatchDefModifiedData)
    ''' <summary>
    ''' Destination profile key of the Users or Groups row handled last, or -1 if none was found;
    ''' Relationships rows that follow read it.
    ''' </summary>
    Private m_lCurrentProfilePrimaryKey As Integer
    ''' <summary>
    ''' Destination BatchDefID from the last AcisCBatchClass.BatchClassID import; used only to name
    ''' the batch class in the missing-site warning.
    ''' </summary>
    Private m_lCurrentNewBatchDefID As Integer

    Public Sub New()
        m_oBatchDefNameDictionary = New Dictionary(Of Long, String)
    End Sub

    ''' <summary>
    ''' Always False, so the engine gets no permission from this routine to use a cache table.
    ''' </summary>
    Public ReadOnly Property CanUseCacheTable() As Boolean Implements IBaseRoutines.CanUseCacheTable
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property RootTable() As String Implements IBaseRoutines.RootTable
        Get
            RootTable = ROOT_BATCHDEF_RIGHTS
        End Get
    End Property

    ''' <summary>
    ''' A one-element array holding RootTable.
    ''' </summary>
    Public ReadOnly Property MapRoots() As String() Implements IBaseRoutines.MapRoots
        Get
            Dim astrRoots(0) As String

            astrRoots(0) = RootTable
            MapRoots = astrRoots
        End Get
    End Property
    Public WriteOnly Property BatchDefNamesCollection As List(Of String)
        Set(value As List(Of String))
            m_oBatchDefNamesCollection = value
        End Set
    End Property

    Public WriteOnly Property BatchDefModifiedCollection As Dictionary(Of Integer, BatchDefModifiedData)
        Set(value As Dictionary(Of Integer, BatchDefModifiedData))
            m_oBatchDefModifiedCollection = value
        End Set
    End Property

    ''' <summary>
    ''' Everything else in this class reads the engine, its table maps or its call stack, so this
    ''' must be set first.
    ''' </summary>
    Public WriteOnly Property Engine() As ImportExportEngine Implements IBaseRoutines.Engine
        Set(ByVal nvData As ImportExportEngine)
            m_oEngine = nvData
            m_oTableMapCollection = nvData.TableMapCollection
            m_oCallStack = nvData.CallStack
        End Set
    End Property

    ''' <summary>
    ''' Always False: no conversion marking is done for these tables.
    ''' </summary>
    Public Function ConvertRoutineMarking(ByRef oChildTable As Galtarix.DBCopy.Schema.TableMap, ByRef oOldParent As Galtarix.DBCopy.IO.IBaseTable, ByRef lOldDbVer As Integer, ByRef lOldSchemaVer As Integer) As Boolean Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.ConvertRoutineMarking
        ConvertRoutineMarking = False
    End Function

    ''' <summary>
    ''' Always True without adding any names to the list.
    ''' </summary>
    Public Function AddNaturalKeyValue(ByRef collNames As System.Collections.Generic.List(Of String), ByRef oTable As Galtarix.DBCopy.IO.IBaseTable) As Boolean Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.AddNaturalKeyValue
        AddNaturalKeyValue = True
    End Function

    Public Function CanConvertDb(ByRef lOldDbVer As Integer, ByRef lNewDbVer As Integer) As Boolean Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.CanConvertDb
        ' Needs both a source database version of at least 24 and the engine's own approval; for
        ' example 23 fails whatever the engine says.
        CanConvertDb = (lOldDbVer >= 24) And _
                m_oEngine.CanConvertDb(lOldDbVer, lNewDbVer)
    End Function

    ''' <summary>
    ''' Only an unchanged schema version can be converted.
    ''' </summary>
    Public Function CanConvertSchema(ByRef lOldSchemaVer As Integer, ByRef lNewSchemaVer As Integer) As Boolean Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.CanConvertSchema
        CanConvertSchema = (lOldSchemaVer = lNewSchemaVer)
    End Function

    Public Function CanImportTable(ByRef oTableMap As Galtarix.DBCopy.Schema.TableMap) As Boolean Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.CanImportTable
        CanImportTable = True
    End Function

    ''' <summary>
    ''' Always False; this routine converts no rows itself.
    ''' </summary>
    Public Function ConvertRoutine(ByRef oChildTable As Galtarix.DBCopy.Schema.TableMap, ByRef oOldParent As Galtarix.DBCopy.IO.IBaseTable, ByRef oNewParent As Galtarix.DBCopy.IO.IBaseTable, ByRef lOldDbVer As Integer, ByRef lNewDbVer As Integer, ByRef lOldSPNum As Integer, ByRef lNewSPNum As Integer, ByRef lOldSchemaVer As Integer, ByRef lNewSchemaVer As Integer) As Boolean Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.ConvertRoutine
        ConvertRoutine = False
    End Function

    Public Sub InitializeTransfer(ByRef oOldTable As Galtarix.DBCopy.IO.IBaseTable, ByRef oNewTable As Galtarix.DBCopy.IO.IBaseTable, ByVal strRoot As String, ByRef bSkipTransfer As Boolean) Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.InitializeTransfer
        bSkipTransfer = False
    End Sub

    ''' <summary>
    ''' No import routine exists here, so any table map that asks for one on import raises an error;
    ''' in every other case the result stays False.
    ''' </summary>
    Public Function ImportRoutine(ByRef oTableMap As Galtarix.DBCopy.Schema.TableMap, ByRef oOldParent As Galtarix.DBCopy.IO.IBaseTable, ByRef oNewParent As Galtarix.DBCopy.IO.IBaseTable) As Boolean Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.ImportRoutine
        If (IsImport(oNewParent) And oTableMap.ImportRoutine) Then
            RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrImportRoutine, "(" & oTableMap.ImportRoutine & ")")
        End If
    End Function

    ''' <summary>
    ''' Provides the export SQL for the tables that ask for an export routine, and returns True only
    ''' when it ran one. On import, or when the map has no export routine, it does nothing and
    ''' returns False.
    ''' </summary>
    Private Function IBaseRoutines_ExportRoutine(ByRef oTableMap As TableMap, ByRef oOldParent As IBaseTable, ByRef oNewParent As IBaseTable) As Boolean Implements IBaseRoutines.ExportRoutine
        Dim strUserQuery As String
        Dim strRelationshipsQuery As String

        ' Users and Groups rows are exported with Domain.Name in place of the numeric DomainID, so
        ' the import side can look profiles up by name and domain. DISTINCT collapses the
        ' duplicates that the join with Relationships makes, one per relationship. Profile keys
        ' from 1500000000 to 2147483647 are left out.
        strUserQuery = "SELECT DISTINCT %t.*, Domain.Name AS DomainID " & _
               "FROM %t, Domain, Relationships " & _
               "WHERE %t.DomainID = Domain.DomainID " & _
               "  AND %t.ProfilePrimaryKey = Relationships.ProfilePrimaryKey " & _
               "  AND Relationships.RightTableType = " & CStr(3) & _
               "  AND (%t.ProfilePrimaryKey < " & CStr(1500000000) & _
               "       OR %t.ProfilePrimaryKey > " & CStr(Integer.MaxValue) & ") "

        ' Relationships store the batch def name in RightTablePrimaryKey. The export swaps in the
        ' numeric BatchDefID of the BatchDef row with that name and PublishedBatchDefID 0, so that
        ' import can map it through BatchDefModifiedCollection. %s becomes the parent profile's
        ' key, formatted as a SQL literal.
        strRelationshipsQuery = "SELECT Relationships.ProfilePrimaryKey, Relationships.RightTableType, BatchDef.BatchDefID as RightTablePrimaryKey " & _
               "FROM Relationships, BatchDef " & _
               "WHERE Relationships.RightTableType = " & CStr(3) & _
               "  AND Relationships.RightTablePrimaryKey = BatchDef.Name " & _
               "  AND BatchDef.PublishedBatchDefID = 0 " & _
               "  AND Relationships.ProfilePrimaryKey = %s"

        If (Not IsImport(oNewParent)) And oTableMap.ExportRoutine Then
            ' With Option Compare Text these table-name cases match regardless of letter case.
            Select Case oTableMap.Name

                Case "Users", "Groups"
                    ' %t is replaced everywhere, with no regard to case (start 1, count -1), by
                    ' the current table name.
                    m_oEngine.ExportBySql(oTableMap, oOldParent, oNewParent, Replace(strUserQuery, "%t", oTableMap.Name, 1, -1, vbTextCompare))
                    IBaseRoutines_ExportRoutine = True

                Case "Relationships"
                    m_oEngine.ExportBySql(oTableMap, oOldParent, oNewParent, Replace(strRelationshipsQuery, "%s", FormatValue("Relationships", "ProfilePrimaryKey", oOldParent.Value("ProfilePrimaryKey")), 1, -1, vbTextCompare))
                    IBaseRoutines_ExportRoutine = True

                Case Else
                    RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrExportRoutine, "(" & CStr(oTableMap.ExportRoutine) & ")")
            End Select
        End If

    End Function

    ''' <summary>
    ''' Chooses RowAction for each row of the handled tables. True means RowAction was set here.
    ''' False means RowAction was left alone: an exported row whose batch def is allowed, a Users or
    ''' Groups row on export, or an imported relationship not yet in the destination.
    ''' </summary>
    Private Function IBaseRoutines_NewRowRoutine(ByRef oOldTable As Galtarix.DBCopy.IO.IBaseTable, ByRef oNewTable As Galtarix.DBCopy.IO.IBaseTable) As Boolean Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.NewRowRoutine
        Dim tblMap As Galtarix.DBCopy.Schema.TableMap
        Dim lPrimaryKey As Integer
        Dim strAcisCBatchDefName As String


        tblMap = oOldTable.TableMap
        Select Case tblMap.Name

            Case "AcisCBatchClass"
                If (IsImport(oNewTable)) Then
                    ' On import the row action depends on whether the batch def and profile exist
                    ' in the destination and whether a matching row is already there.
                    m_oEngine.RowAction = GetNewAcisCBatchClassRow(tblMap, oOldTable, oNewTable)
                    IBaseRoutines_NewRowRoutine = True
                Else
                    ' On export BatchClassID is a source BatchDefID; only rows whose batch def
                    ' name is in the allowed list go through unskipped.
                    strAcisCBatchDefName = LookupBatchDefName(oOldTable("BatchClassID"))
                    If CanExportBatchDef(strAcisCBatchDefName) Then
                        'Not going to skip the table
                        Exit Select
                    End If
                    m_oEngine.RowAction = ImportExportEngine.TransferModes.SkipDuplicates
                    IBaseRoutines_NewRowRoutine = True
                End If

            Case "Users", "Groups"
                If (IsImport(oNewTable)) Then
                    If (tblMap.Name = "Users") Then
                        ' Looks up the destination profile by user ID and domain name, since the
                        ' export put the domain name into DomainID. A miss leaves -1, which the
                        ' following Relationships rows then use.
                        m_lCurrentProfilePrimaryKey = UserProfiles.LookupProfilePrimaryKey(m_oEngine.DestinationMdb, "procSelectUser", oOldTable.Value("UserID"), oOldTable.Value("DomainID"))
                    Else
                        m_lCurrentProfilePrimaryKey = UserProfiles.LookupProfilePrimaryKey(m_oEngine.DestinationMdb, "procSelectGroup", oOldTable.Value("Name"), oOldTable.Value("DomainID"))
                    End If

                    If (m_lCurrentProfilePrimaryKey <> -1) Then
                        'Just ensure that automatic records for the
                        'user still exist and have not been deleted
                        Using oOldRelationshipsTable As IBaseTable = oOldTable.OpenChild(GetTable("Relationships"))
                            Using oNewRelationshipsTable As IBaseTable = oNewTable.OpenChild(GetTable("Relationships"))
                                m_oEngine.CopyAutomaticRows(oOldRelationshipsTable, oNewRelationshipsTable)
                            End Using
                        End Using
                    End If

                    ' Imported Users and Groups rows are themselves always set to SkipDuplicates;
                    ' only their Relationships children are transferred.
                    m_oEngine.RowAction = ImportExportEngine.TransferModes.SkipDuplicates
                    IBaseRoutines_NewRowRoutine = True
                End If

            Case "Relationships"
                If (IsImport(oNewTable)) Then
                    ' In the transfer data RightTablePrimaryKey holds the source BatchDefID, as
                    ' written by the export query; 0 means it has no destination mapping.
                    lPrimaryKey = LookupBatchDefID(oOldTable("RightTablePrimaryKey"))

                    If (lPrimaryKey <> 0) Then
                        strAcisCBatchDefName = LookupBatchDefName(lPrimaryKey)
                        ' Relationship type 3 is the batch def type used in both export queries; a
                        ' relationship already held by the current profile for this batch def name
                        ' is skipped rather than added twice.
                        If (LookupRelationship(m_oEngine.DestinationMdb, _
                                               CStr(m_lCurrentProfilePrimaryKey), _
                                               CStr(3), _
                                               strAcisCBatchDefName)) Then
                            m_oEngine.RowAction = ImportExportEngine.TransferModes.SkipDuplicates
                            IBaseRoutines_NewRowRoutine = True
                        Else
                            IBaseRoutines_NewRowRoutine = False
                        End If

                    Else
                        m_oEngine.RowAction = ImportExportEngine.TransferModes.SkipDuplicates
                        IBaseRoutines_NewRowRoutine = True

                    End If
                Else
                    ' On export the query aliased BatchDef.BatchDefID as RightTablePrimaryKey, so
                    ' this is an ID, turned into a name to check it against the allowed list.
                    strAcisCBatchDefName = LookupBatchDefName(oOldTable("RightTablePrimaryKey"))
                    If CanExportBatchDef(strAcisCBatchDefName) Then
                        'Not going to skip the table
                        Exit Select
                    End If
                    m_oEngine.RowAction = ImportExportEngine.TransferModes.SkipDuplicates
                    IBaseRoutines_NewRowRoutine = True
                End If

            Case Else
                ' Any other table reaching this routine is reported as an error with its external
                ' name.
                RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrNewRowRoutine, "(" & oOldTable.TableMap.ExtName & ")")

        End Select

    End Function

    ''' <summary>
    ''' Fills one destination column per call, chosen by "Table.Column". Profile IDs and site GUIDs
    ''' go out as names and come back as destination keys, while batch def IDs are remapped through
    ''' BatchDefModifiedCollection. Any pair not listed is reported as an error.
    ''' </summary>
    Private Sub IBaseRoutines_FilterRoutine(ByRef oOldTable As Galtarix.DBCopy.IO.IBaseTable, ByRef oNewTable As Galtarix.DBCopy.IO.IBaseTable, ByRef oColumn As Galtarix.DBCopy.Schema.ColumnMap) Implements Galtarix.DBCopy.CustomRoutines.IBaseRoutines.FilterRoutine
        Dim lRightTablePrimaryKey As Integer
        Dim oBatchDefModifiedData As BatchDefModifiedData
        Dim strOldProfileID As String
        Dim strOldSiteGUID As String
        Dim strSiteGUID As String

        Select Case oOldTable.TableMap.Name & "." & oColumn.Name
            Case "AcisCBatchClass.ProfileID", "AcisCProcess.ProfileID"
                ' On import this holds a profile name written by the export, except for the three
                ' fixed IDs, which stay as they are in both directions.
                strOldProfileID = oOldTable.ColumnValue(oColumn)

                Select Case strOldProfileID
                    Case cs_strAcisCProfIDNone, _
                        cs_strAcisCProfIDDefault, _
                        cs_strAcisCProfIDCentralSite
                        m_oEngine.CopyNormalColumn(oOldTable, _
                            oNewTable, _
                            oColumn)

                    Case Else
                        If IsImport(oNewTable) Then
                            'look up the profile id for this profile name
                            oNewTable.ColumnValue(oColumn) = LookupProfileID(strOldProfileID)
                        Else
                            'look up the profile name for this profile id
                            oNewTable.ColumnValue(oColumn) = LookupProfileName(strOldProfileID)
                        End If
                End Select

            Case "AcisCBatchClass.BatchClassID"
                If (IsImport(oNewTable)) Then
                    ' Dictionary.Item throws for a BatchClassID missing from the collection;
                    ' unlike LookupBatchDefID there is no fallback to 0 here.
                    oBatchDefModifiedData = m_oBatchDefModifiedCollection.Item(CInt(oOldTable.Value("BatchClassID")))
                    ' Kept so that a later AcisCProcess.Location warning can name the destination
                    ' batch class.
                    m_lCurrentNewBatchDefID = oBatchDefModifiedData.DestID
                    oNewTable.ColumnValue(oColumn) = CStr(m_lCurrentNewBatchDefID)
                Else
                    m_oEngine.CopyNormalColumn(oOldTable, _
                        oNewTable, _
                        oColumn)
                End If

            Case "AcisCProcess.SiteGUID"
                If IsImport(oNewTable) Then
                    ' On export SiteGUID was replaced by the site name, so this turns the name
                    ' back into a destination GUID, and only for Location 2. For other locations
                    ' the column is not assigned here.
                    If oOldTable("Location") = 2 Then
                        'Only copy the Site Name if this is a remote site and it exists.
                        oNewTable.ColumnValue(oColumn) = LookupSiteGUID(oOldTable.ColumnValue(oColumn))
                    End If
                Else
                    ' An empty or unknown GUID exports as an empty name.
                    oNewTable.ColumnValue(oColumn) = LookupSiteName(oOldTable.ColumnValue(oColumn))
                End If

            Case "AcisCProcess.Location"
                If IsImport(oNewTable) Then
                    ' A Location 2 process whose site name is not in the destination is switched
                    ' to Location 1 and a warning is raised; otherwise the location is copied
                    ' unchanged.
                    If oOldTable("Location") = 2 Then

                        'Get the Site GUID because that is what is stored on the source machine
                        strOldSiteGUID = oOldTable.Value("SiteGUID")

                        'Check to see if the Site exists on this machine
                        strSiteGUID = LookupSiteGUID(strOldSiteGUID)

                        If Len(strSiteGUID) = 0 Then
                            WarningMissingRemoteSite(strOldSiteGUID, oOldTable)
                            oNewTable.ColumnValue(oColumn) = CStr(1)
                        Else
                            'Record the name of the remote site we can migrate to
                            m_oEngine.CopyNormalColumn(oOldTable, _
                                oNewTable, _
                                oColumn)
                        End If
                    Else
                        m_oEngine.CopyNormalColumn(oOldTable, _
                            oNewTable, _
                            oColumn)
                    End If
                Else
                    m_oEngine.CopyNormalColumn(oOldTable, _
                        oNewTable, _
                        oColumn)
                End If


            Case "Relationships.ProfilePrimaryKey"
                If (IsImport(oNewTable)) Then
                    ' Relationships rows take the destination key found for their parent Users or
                    ' Groups row, which must have been handled just before; -1 if that profile was
                    ' not found.
                    oNewTable.ColumnValue(oColumn) = CStr(m_lCurrentProfilePrimaryKey)
                Else
                    m_oEngine.CopyNormalColumn(oOldTable, _
                    oNewTable, _
                    oColumn)
                End If

            Case "Relationships.RightTablePrimaryKey"
                If IsImport(oNewTable) Then
                    ' Example: source BatchDefID 5 with DestID 12 stores the destination name of
                    ' BatchDef 12. NewRowRoutine already skips rows whose ID has no mapping.
                    lRightTablePrimaryKey = LookupBatchDefID(CInt(oOldTable.ColumnValue(oColumn)))
                    oNewTable.ColumnValue(oColumn) = LookupBatchDefName(lRightTablePrimaryKey)
                Else
                    m_oEngine.CopyNormalColumn(oOldTable, _
                    oNewTable, _
                    oColumn)
                End If

            Case Else
                RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrFilterRoutine, "(" & oOldTable.TableMap.Name & "." & oColumn.Name & ")")

        End Select
    End Sub

    ''' <summary>
    ''' Maps a profile ID to its name through the cache, reading the database once per ID; an
    ''' unknown ID yields and caches an empty string.
    ''' </summary>
    Private Function LookupProfileName(ByVal strProfileID As String) As String
        Dim strProfileName As String

        If (Not m_oProfileDictionary.ContainsKey(strProfileID)) Then
            strProfileName = ReadProfileNameFromDB(strProfileID)
            m_oProfileDictionary.Add(strProfileID, strProfileName)
        End If

        LookupProfileName = m_oProfileDictionary.Item(strProfileID)
    End Function

    ''' <summary>
    ''' Maps a profile name to a destination ProfileID. The three fixed IDs map to themselves
    ''' without a query, and a name not in AcisCProfile yields an empty string. Hits and misses are
    ''' both cached, so each name is queried at most once.
    ''' </summary>
    Private Function LookupProfileID(ByVal strProfileName As String) As String
        Dim strSQL As String
        Dim strProfileID As String = String.Empty

        If (Not m_oProfileDictionary.ContainsKey(strProfileName)) Then
            Select Case strProfileName
                Case cs_strAcisCProfIDNone, _
                    cs_strAcisCProfIDDefault, _
                    cs_strAcisCProfIDCentralSite
                    strProfileID = strProfileName
                Case Else
                    strSQL = "SELECT ProfileID" & _
                        " FROM AcisCProfile" & _
                        " WHERE Name=" & FormatValue("AcisCProfile", "Name", strProfileName)
                    Using oRS As KcRecordset = New KcRecordset(m_oEngine.DestinationMdb.OpenRecordset(strSQL))
                        If (Not oRS.EOF) Then
                            strProfileID = oRS.FieldValueString("ProfileID")
                        End If
                    End Using
            End Select
            m_oProfileDictionary.Add(strProfileName, strProfileID)
        End If
        LookupProfileID = m_oProfileDictionary.Item(strProfileName)
    End Function

    ''' <summary>
    ''' Maps a site GUID to its name in AcisCSite through the shared cache. An empty GUID returns
    ''' empty without a query or a cache entry, and an unknown GUID caches an empty name.
    ''' </summary>
    Private Function LookupSiteName(ByVal strSiteGUID As String) As String
        Dim strSQL As String
        Dim strSiteName As String = String.Empty

        If (Len(strSiteGUID) > 0) Then
            If (Not m_oSiteDictionary.ContainsKey(strSiteGUID)) Then

                strSQL = "SELECT SiteName" & _
                    " FROM AcisCSite" & _
                    " WHERE SiteGUID=" & FormatValue("AcisCSite", "SiteGUID", strSiteGUID)
                Using oRS As KcRecordset = New KcRecordset(m_oEngine.DestinationMdb.OpenRecordset(strSQL))
                    If (Not oRS.EOF) Then
                        strSiteName = oRS.FieldValueString("SiteName")
                    End If
                End Using

                m_oSiteDictionary.Add(strSiteGUID, strSiteName)
            End If
            LookupSiteName = m_oSiteDictionary.Item(strSiteGUID)
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Reverse of LookupSiteName: name to GUID, with the same empty-input and cache rules. An empty
    ''' result is how FilterRoutine finds that a remote site is missing.
    ''' </summary>
    Private Function LookupSiteGUID(ByVal strSiteName As String) As String
        Dim strSQL As String
        Dim strSiteGUID As String = String.Empty

        If (Len(strSiteName) > 0) Then
            If (Not m_oSiteDictionary.ContainsKey(strSiteName)) Then

                strSQL = "SELECT SiteGUID" & _
                    " FROM AcisCSite" & _
                    " WHERE SiteName=" & FormatValue("AcisCSite", "SiteName", strSiteName)
                Using oRS As KcRecordset = New KcRecordset(m_oEngine.DestinationMdb.OpenRecordset(strSQL))
                    If (Not oRS.EOF) Then
                        strSiteGUID = oRS.FieldValueString("SiteGUID")
                    End If
                End Using

                m_oSiteDictionary.Add(strSiteName, strSiteGUID)
            End If
            LookupSiteGUID = m_oSiteDictionary.Item(strSiteName)
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Maps a source BatchDefID to the destination one. Any error, including a key not in the
    ''' collection or an unset collection, lands at L0 and returns 0, which callers treat as no
    ''' destination batch def. Example: with {5 → DestID 12}, 5 gives 12 and 7 gives 0.
    ''' </summary>
    Private Function LookupBatchDefID(ByVal lOldBatchDefID As Integer) As Integer
        Dim oBatchDefModifiedData As BatchDefModifiedData

        On Error GoTo L0
        oBatchDefModifiedData = m_oBatchDefModifiedCollection.Item(lOldBatchDefID)
        Return oBatchDefModifiedData.DestID
L0:
        Return 0
    End Function

    ''' <summary>
    ''' Returns the row action for an imported AcisCBatchClass row: SkipDuplicates when the batch
    ''' def or profile has no destination match. Otherwise it looks for an existing row with the
    ''' same ProfileID and BatchClassID and hands its AcisCBatchClassID, or an empty string if there
    ''' is none, to GetNewRow.
    ''' </summary>
    Private Function GetNewAcisCBatchClassRow(ByVal tblMap As TableMap, ByVal oOldTable As IBaseTable, ByVal oNewTable As IBaseTable) As ImportExportEngine.TransferModes
        Dim lBatchDefId As Integer
        Dim strBatchDefId As String
        Dim strProfileId As String
        Dim strAcisCBatchClassID As String = String.Empty
        Dim strFilter As String

        lBatchDefId = LookupBatchDefID(oOldTable("BatchClassID"))

        If (lBatchDefId = 0) Then
            'No destination BatchDef means we skip this row.
            GetNewAcisCBatchClassRow = ImportExportEngine.TransferModes.SkipDuplicates
        Else
            ' Fixed profile IDs come back unchanged; other values are names from the export and
            ' become destination IDs.
            strProfileId = LookupProfileID(oOldTable.Value("ProfileID"))
            If (Len(strProfileId) = 0) Then
                'No destination Profile means we skip this row.
                GetNewAcisCBatchClassRow = ImportExportEngine.TransferModes.SkipDuplicates
            Else
                ' Both values are formatted as SQL literals for the destination database before
                ' they go into the lookup query.
                strBatchDefId = FormatValue("AcisCBatchClass", "BatchClassID", lBatchDefId)
                strProfileId = FormatValue("AcisCBatchClass", "ProfileID", strProfileId)

                'Try to find the Row in the table. (Note that there is no index on this table using both Profile and Batch Class)
                strFilter = "SELECT AcisCBatchClassID FROM AcisCBatchClass WHERE ProfileID=" & strProfileId & " AND BatchClassID=" & strBatchDefId

                Using oExistingTable As IBaseTable = oNewTable.OpenChild(tblMap, strFilter)
                    If Not oExistingTable.IsEOF Then
                        strAcisCBatchClassID = oExistingTable.Value("AcisCBatchClassID")
                    End If
                End Using

                'This should use the normal "GetNewRow" command because the custom hash code will match only against the one field
                If oNewTable.GetNewRow(strAcisCBatchClassID) Then
                    'Row will transfer to this destination
                    Return ImportExportEngine.TransferModes.NoDuplicateFound
                Else
                    ' When GetNewRow finds no new row to use, the engine's current transfer mode
                    ' decides how the row is treated.
                    Return m_oEngine.TransferMode
                End If

            End If
        End If
    End Function

    ''' <summary>
    ''' Reads BatchDef.Name for an ID from the destination database and caches it per ID; the result
    ''' is read without an EOF check.
    ''' </summary>
    Private Function LookupBatchDefName(ByVal lBatchDefID As Integer) As String
        Dim strBatchDefID As String
        Dim strSql As String

        If (Not m_oBatchDefNameDictionary.ContainsKey(lBatchDefID)) Then
            strBatchDefID = FormatValue("BatchDef", "BatchDefID", lBatchDefID)

            'Currently profile relationship to batch def does not use published batch defs, so we only use the current batch def.
            strSql = "SELECT Name" & _
                    " FROM BatchDef " & _
                    " WHERE BatchDefID=" & strBatchDefID
            Using oRS As KcRecordset = New KcRecordset(m_oEngine.DestinationMdb.OpenRecordset(strSql))
                m_oBatchDefNameDictionary.Add(lBatchDefID, oRS.FieldValueString("Name"))
            End Using
        End If
        Return m_oBatchDefNameDictionary.Item(lBatchDefID)
    End Function

    Private Function GetTable(ByVal strTable As String) As TableMap
        Return m_oTableMapCollection.Item(strTable)
    End Function

    ''' <summary>
    ''' Case-sensitive List.Contains; BatchDefNamesCollection must be set before any export reaches
    ''' this.
    ''' </summary>
    Private Function CanExportBatchDef(ByVal strName As String) As Boolean
        Return m_oBatchDefNamesCollection.Contains(strName)
    End Function

    ''' <summary>
    ''' All SQL literals built in this class go through the destination database's formatting for
    ''' the named table and column.
    ''' </summary>
    Private Function FormatValue(ByVal strTable As String, ByVal strField As String, ByVal vValue As Object) As String
        Return m_oEngine.DestinationMdb.FormatValue(strTable, strField, vValue)
    End Function

    ''' <summary>
    ''' Raises the WarningModuleOverride message, with its %m, %rs, %bc and %pf placeholders filled
    ''' by module name, site name, batch class name and profile name. The batch class comes from
    ''' m_lCurrentNewBatchDefID, so the BatchClassID column must already have been imported.
    ''' </summary>
    Private Sub WarningMissingRemoteSite(ByVal strSiteName As String, ByVal oOldTable As IBaseTable)
        Dim strBatchClass As String
        Dim strMessage As String
        Dim strModule As String
        Dim strProfileName As String
        Dim strSQL As String

        strBatchClass = LookupBatchDefName(m_lCurrentNewBatchDefID)

        ' For the three fixed IDs the profile name is read from the destination database; any
        ' other value is already a name, written by the export.
        Select Case oOldTable.Value("ProfileID")
            Case cs_strAcisCProfIDNone, _
                cs_strAcisCProfIDDefault, _
                cs_strAcisCProfIDCentralSite
                strProfileName = ReadProfileNameFromDB(oOldTable.Value("ProfileID"))

            Case Else
                strProfileName = oOldTable.Value("ProfileID")

        End Select

        strModule = String.Empty
        strSQL = "qryProcess_FromUniqueID"

        ' Finds the module name by the process UniqueID using the stored query; it stays empty
        ' when nothing matches.
        Using oCMD As KcCommand = New KcCommand(m_oEngine.DestinationMdb.GetNewCommand(strSQL, Galtarix.IKdoLib.CommandType.kCmdQuery))
            Using oPARAM As KcParameter = New KcParameter(AddStringParameter(oCMD, "UniqueID", oOldTable.Value("UniqueID"), Galtarix.IKdoLib.ParameterType.kParameterCharacter))
                Using oRS As KcRecordset = New KcRecordset(oCMD.OpenRecordset())
                    If (Not oRS.EOF) Then
                        strModule = oRS.FieldValueString("Name")
                    End If
                End Using
            End Using
        End Using

        strMessage = GetResource(BatchDefRightsResID.WarningModuleOverride)
        ' Placeholders are replaced everywhere and with no regard to case.
        strMessage = Replace(strMessage, "%m", strModule, 1, -1, vbTextCompare)
        strMessage = Replace(strMessage, "%rs", strSiteName, 1, -1, vbTextCompare)
        strMessage = Replace(strMessage, "%bc", strBatchClass, 1, -1, vbTextCompare)
        strMessage = Replace(strMessage, "%pf", strProfileName, 1, -1, vbTextCompare)

        m_oEngine.RaiseWarning(strMessage)
    End Sub

    ''' <summary>
    ''' Returns the Name of the AcisCProfile row with this ProfileID, or an empty string when there
    ''' is no such row.
    ''' </summary>
    Private Function ReadProfileNameFromDB(ByVal strProfileID As String) As String
        Dim strSQL As String
        strSQL = "SELECT Name" & _
        " FROM AcisCProfile WHERE ProfileID=" & FormatValue("AcisCProfile", "ProfileID", strProfileID)
        Using oRS As KcRecordset = New KcRecordset(m_oEngine.DestinationMdb.OpenRecordset(strSQL))
            If (Not oRS.EOF) Then
                ReadProfileNameFromDB = oRS.FieldValueString("Name")
                Exit Function
            End If
        End Using

        ReadProfileNameFromDB = String.Empty
    End Function

End Class
End Namespace
