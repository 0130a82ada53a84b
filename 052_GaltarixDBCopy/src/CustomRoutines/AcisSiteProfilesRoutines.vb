' Supplies the table-specific hooks that the import/export engine calls while copying the
' AcisSiteProfiles tree of profiles, processes, sites and failover sites. The direction is chosen
' by whether the new parent table is external: not external means import, external means export.
' During import, each site's ProfileID is blanked and the site GUID is cached under the source
' value. Once the profile table is copied, the translator maps each cached source ID to its
' destination ID, and a stored procedure repoints those sites. Existing destination rows are
' matched by System or Name for profiles and by SiteGUID for sites, and Option Compare Text makes
' the = and <> string tests here case-insensitive.
Option Compare Text

Imports Galtarix.RENLETEC.Error
Imports Galtarix.DBCopy.IO
Imports Galtarix.DBCopy.Schema
Imports Galtarix.DBCopy.CommonUtilites
Imports Galtarix.IKdoLib

Namespace CustomRoutines
''' <summary>
''' The engine must be assigned through the Engine property before any other routine runs, because
''' nearly every member reads m_oEngine.
''' </summary>
Friend Class AcisSiteProfilesRoutines
    Implements IBaseRoutines

    ''' <summary>
    ''' UrlNotSet has the same value as the resource number 6023 that FilterRoutine reads for its
    ''' missing-URL warning.
    ''' </summary>
    Public Enum SiteProfilesResID
        Importing = 10
        Exporting = 11
        UrlNotSet = 6023
    End Enum

    ''' <summary>
    ''' Root table name, returned by RootTable and, through it, by MapRoots.
    ''' </summary>
    Private Const ROOT_ACIS_SITE_PROFILES As String = "AcisSiteProfiles"


    ' Private Properties
    Private m_oTableMapCollection As TableMapCollection
    ''' <summary>
    ''' Set together with m_oEngine by the Engine property; ImportAcisCProcess uses it to bracket
    ''' the process copy with EnterTable and ExitTable.
    ''' </summary>
    Private m_oCallStack As CallStack
    Private m_oEngine As ImportExportEngine

    'this dictionary stores information that would help us to identify the sites to update after the profile is imported
    'key will be profileName and value will be List of Sites with OriginalProfileIDs of profiles
    Private m_oSiteDictionary As New Dictionary(Of String, List(Of String))

#Region "Implement IBaseRoutines"

#Region "Public Properties"
    Public ReadOnly Property CanUseCacheTable() As Boolean Implements IBaseRoutines.CanUseCacheTable
        Get
            Return (True)
        End Get
    End Property
    Public ReadOnly Property RootTable() As String Implements IBaseRoutines.RootTable
        Get
            RootTable = ROOT_ACIS_SITE_PROFILES
        End Get
    End Property
    Public ReadOnly Property MapRoots() As String() Implements IBaseRoutines.MapRoots
        Get
            ' A one-element array holding only the root table name.
            Dim astrRoots(0) As String
            astrRoots(0) = RootTable
            MapRoots = astrRoots
        End Get
    End Property
    Public WriteOnly Property Engine() As ImportExportEngine Implements IBaseRoutines.Engine
        Set(ByVal value As ImportExportEngine)
            m_oEngine = value
            ' The table map collection and call stack are taken from the engine here, so they stay
            ' Nothing until the engine is assigned.
            m_oTableMapCollection = value.TableMapCollection
            m_oCallStack = value.CallStack
        End Set
    End Property

    Public Function ConvertRoutineMarking(ByRef oChildTable As TableMap, ByRef oOldParent As IBaseTable, ByRef lOldDbVer As Integer, ByRef lOldSchemaVer As Integer) As Boolean Implements IBaseRoutines.ConvertRoutineMarking
        ' Reports that no marking conversion is done for these tables.
        ConvertRoutineMarking = False
    End Function

    ''' <summary>
    ''' Leaves collNames unchanged and reports success.
    ''' </summary>
    Public Function AddNaturalKeyValue(ByRef collNames As List(Of String), ByRef oTable As IBaseTable) As Boolean Implements IBaseRoutines.AddNaturalKeyValue
        'Code added as part of ACISCNF-1338 defect resolution.
        AddNaturalKeyValue = True
    End Function

    ''' <summary>
    ''' And does not short-circuit, so the engine is asked in every case. For example, an old
    ''' version of 23 yields False whatever the engine answers, while 24 or higher defers to the
    ''' engine.
    ''' </summary>
    Public Function CanConvertDb(ByRef lOldDbVer As Integer, ByRef lNewDbVer As Integer) As Boolean Implements IBaseRoutines.CanConvertDb
        ' Code added as Part of ACISCNF -1317
        CanConvertDb = lOldDbVer >= 24 And m_oEngine.CanConvertDb(lOldDbVer, lNewDbVer)
    End Function

    'Can Convert is true because OldSchema = NewSchema
    Public Function CanConvertSchema(ByRef lOldSchemaVer As Integer, ByRef lNewSchemaVer As Integer) As Boolean Implements IBaseRoutines.CanConvertSchema
        ' For example, 3 to 3 gives True and 3 to 4 gives False.
        CanConvertSchema = lOldSchemaVer = lNewSchemaVer
    End Function

    Public Function CanImportTable(ByRef oTableMap As TableMap) As Boolean Implements IBaseRoutines.CanImportTable
        CanImportTable = True
    End Function

    Public Function ConvertRoutine(ByRef oChildTable As TableMap, ByRef oOldParent As IBaseTable, ByRef oNewParent As IBaseTable, ByRef lOldDbVer As Integer, ByRef lNewDbVer As Integer, ByRef lOldSPNum As Integer, ByRef lNewSPNum As Integer, ByRef lOldSchemaVer As Integer, ByRef lNewSchemaVer As Integer) As Boolean Implements IBaseRoutines.ConvertRoutine
        ConvertRoutine = False
    End Function

    Public Sub InitializeTransfer(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByVal strRoot As String, ByRef bSkipTransfer As Boolean) Implements IBaseRoutines.InitializeTransfer
        ' No transfer is skipped for this root.
        bSkipTransfer = False
    End Sub
    Public Function ImportRoutine(ByRef oTableMap As TableMap, ByRef oOldParent As IBaseTable, ByRef oNewParent As IBaseTable) As Boolean Implements IBaseRoutines.ImportRoutine
        ' Runs only for imports on maps flagged with an import routine; otherwise the function
        ' returns its default of False.
        If Not oNewParent.IsExternal And oTableMap.ImportRoutine Then
            Select Case oTableMap.Name
                Case "AcisCProfile"
                    m_oEngine.CopyAutomaticTable(oOldParent, oNewParent, oTableMap.Name)
                    ' After the profile rows are copied, each cached source profile ID is
                    ' translated to its destination ID and every site GUID cached under it is
                    ' repointed. If no site ProfileID was filtered before this point, the cache is
                    ' empty and nothing is updated.
                    For Each strOldProfileID In m_oSiteDictionary.Keys
                        Dim strNewProfileId = m_oEngine.Translator.LookupKeyByValue(oTableMap, strOldProfileID, "")
                        UpdateSitesWithNewProfileID(GetSitesCollection(strOldProfileID), strNewProfileId)
                    Next
                    ImportRoutine = True

                Case "AcisCProcess"
                    ImportAcisCProcess(oTableMap, oOldParent, oNewParent)
                    ImportRoutine = True

                Case Else
                    ' Any other table flagged for an import routine is an error, reported with the
                    ' map's ImportRoutine value.
                    RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrImportRoutine, "(" & CStr(oTableMap.ImportRoutine) & ")")

            End Select
        End If
    End Function

    Private Function ExportRoutine(ByRef oTableMap As TableMap, ByRef oOldParent As IBaseTable, ByRef oNewParent As IBaseTable) As Boolean Implements IBaseRoutines.ExportRoutine
        ' Runs only for exports, where the new parent is external; otherwise the default False is
        ' returned.
        If oNewParent.IsExternal And oTableMap.ExportRoutine Then
            Select Case oTableMap.Name
                Case "AcisCProcess"

                    ' The stored procedure reads the process rows of the old parent's ProfileID,
                    ' and the engine writes the export from that recordset; its result becomes the
                    ' return value.
                    Using cmdProperties = New KcCommand(InitCommand(m_oEngine.DestinationMdb, "procSelectAcisCProcessExludeBC"))
                        Using pProfileID = New KcParameter(cmdProperties.AddStringParameter("strProfileID", oOldParent.Value("ProfileID"), ParameterType.INPUT_PARAM))
                            ' Open a recordset from the command
                            Dim rsProperties = cmdProperties.OpenRecordset
                            ExportRoutine = m_oEngine.ExportWithRecordset(rsProperties, oOldParent, oNewParent, oTableMap)

                        End Using
                    End Using


                Case Else
                    RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrExportRoutine, "(" & CStr(oTableMap.ExportRoutine) & ")")
            End Select

        End If
    End Function


    ''' <summary>
    ''' Decides for each source row whether and how it maps to a destination row. It sets the
    ''' engine's RowAction, which FilterRoutine later reads for the same row.
    ''' </summary>
    Private Function NewRowRoutine(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable) As Boolean Implements IBaseRoutines.NewRowRoutine
        Dim tblMap As TableMap = oOldTable.TableMap
        Dim strTable As String
        Dim strProfileID As String = String.Empty
        Select Case tblMap.Name
            Case "AcisCProfile"
                If IsImport(oNewTable) Then
                    Dim oProfileTable As IBaseTable
                    ' System profiles are matched by their System value and other profiles by
                    ' Name, because FilterRoutine does not copy a system profile's name on import.
                    Dim bIsSystemProfile As Boolean = (oOldTable.Value("System") <> 0)
                    If bIsSystemProfile Then
                        strTable = "SELECT * FROM AcisCProfile WHERE System=" & m_oEngine.DestinationMdb.FormatValue(tblMap.Name, "System", oOldTable.Value("System"))
                    Else
                        strTable = "SELECT * FROM AcisCProfile WHERE Name=" & m_oEngine.DestinationMdb.FormatValue(tblMap.Name, "Name", oOldTable.Value("Name"))
                    End If
                    oProfileTable = oNewTable.OpenChild(tblMap, strTable)

                    Using oProfileTable
                        ' When no match is found, strProfileID stays empty and GetNewRow receives
                        ' an empty key.
                        If Not oProfileTable.IsEOF Then
                            strProfileID = oProfileTable.Value("ProfileID")
                        End If
                    End Using

                    ' A True result from GetNewRow is recorded as NoDuplicateFound; otherwise the
                    ' engine's configured transfer mode governs the row.
                    If oNewTable.GetNewRow(strProfileID) Then
                        m_oEngine.RowAction = ImportExportEngine.TransferModes.NoDuplicateFound
                    Else
                        m_oEngine.RowAction = m_oEngine.TransferMode
                    End If

                    'Support for modified site profile
                    'Case: ME-46921
                    If bIsSystemProfile Then
                        ' A system profile keeps its destination name, so any cache entry stored
                        ' under the source name is re-keyed to the destination row's name.
                        UpdateCachedSitesWithNewProfileName(oOldTable.Value("Name"), oNewTable.Value("Name"))
                    End If

                    m_oEngine.RaiseRowStatus2(tblMap, oOldTable)
                    NewRowRoutine = True
                End If
            ' In either direction, finding more than one destination row with the source SiteName
            ' raises an error. For example, a count of 2 fails and a count of 1 passes.
            Case "AcisCSite", "AcisCFailoverSite"
                'Search for duplicate Sitename
                If CountRows(tblMap.Name, "SiteName", oOldTable.Value("SiteName")) > 1 Then
                    ' Raises the error and leaves this routine.
                    RaiseDuplicateSiteNameError(tblMap, oOldTable)
                End If

                If IsImport(oNewTable) Then
                    'Fix for Defect ID: ME 48987
                    If CountRows(tblMap.Name, "SiteGUID", oOldTable.Value("SiteGUID")) > 0 Then
                        ' On import, a site is taken only when a destination row with its SiteGUID
                        ' already exists. That row is selected by GUID, and RaiseRowStatus2 is
                        ' called only for rows that are taken.
                        oNewTable.GetNewRow(oOldTable.Value("SiteGUID"))
                        m_oEngine.RowAction = m_oEngine.TransferMode
                        NewRowRoutine = True
                        m_oEngine.RaiseRowStatus2(tblMap, oOldTable) 'ME 48987: Commanded this earlier from below due to XP-7420
                    Else
                        'Site with same name does not exist. Skip this site!
                        NewRowRoutine = False
                    End If

                End If


            Case Else
                RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrNewRowRoutine, "(" & oOldTable.TableMap.ExtName & ")")
        End Select
    End Function

    ''' <summary>
    ''' Decides, column by column, how a value reaches the destination, keyed by table name and
    ''' column name; any pair not listed raises an error.
    ''' </summary>
    Private Sub FilterRoutine(ByRef oOldTable As IBaseTable, ByRef oNewTable As IBaseTable, ByRef oColumn As ColumnMap) Implements IBaseRoutines.FilterRoutine

        Dim strTempSiteName As String = String.Empty
        Dim strTempSiteURL As String = String.Empty

        Dim strProfileName As String
        Select Case oOldTable.TableMap.Name & "." & oColumn.Name
            Case "AcisCProfile.Name"
                If IsImport(oNewTable) Then
                    ' Only non-system profiles take the source name on import; a system profile
                    ' keeps the name already in the destination row.
                    If (oOldTable.Value("System") = 0) Then
                        oNewTable.ColumnValue(oColumn) = oOldTable.ColumnValue(oColumn)
                    End If
                Else
                    m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                End If
            Case "AcisCFailoverSite.SiteURL"
                'Both primary and foailover sites need to be unique together in an environment. The primary site's exported information should not overwrite the
                'failover site information on the site that is being imported if the current site is the failover site as well. This will handle this issue
                If IsImport(oNewTable) Then
                    ' A URL already in the destination is kept; the source URL only fills an empty
                    ' one.
                    If Len(oNewTable.ColumnValue(oColumn)) = 0 Then
                        oNewTable.ColumnValue(oColumn) = oOldTable.ColumnValue(oColumn)
                    End If

                    'Check if SiteUrl still empty and log a warning to the user
                    If Len(oNewTable.ColumnValue(oColumn)) = 0 Then
                        ' GetSiteInfo reads the destination's own site name. The resource 6023
                        ' warning, with %s replaced by the source site name, is raised only when
                        ' that name differs from the source site, compared without regard to case.
                        Call GetSiteInfo(m_oEngine.DestinationMdb, strTempSiteName, strTempSiteURL)
                        If strTempSiteName <> oOldTable.Value("SiteName") Then
                            m_oEngine.RaiseWarning( _
                            Replace(GetResource(6023), "%s", oOldTable.Value("SiteName")))

                        End If
                    End If
                Else
                    m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                End If

            Case "AcisCSite.SiteGUID", "AcisCFailoverSite.SiteGUID"
                If IsImport(oNewTable) Then
                    ' On import the GUID is written only when RowAction is NoDuplicateFound;
                    ' export copies it unconditionally.
                    If m_oEngine.RowAction = ImportExportEngine.TransferModes.NoDuplicateFound Then
                        oNewTable.ColumnValue(oColumn) = oOldTable.ColumnValue(oColumn)
                    End If
                Else
                    oNewTable.ColumnValue(oColumn) = oOldTable.ColumnValue(oColumn)
                End If

            Case "AcisCSite.ProfileID"
                If IsImport(oNewTable) Then
                    ' The reference is cleared and queued for remapping unless the row is a
                    ' duplicate under SkipDuplicates. For example, RowAction left at TransferMode
                    ' with TransferMode set to SkipDuplicates leaves the column untouched and
                    ' caches nothing.
                    If m_oEngine.RowAction = ImportExportEngine.TransferModes.NoDuplicateFound Or m_oEngine.TransferMode <> ImportExportEngine.TransferModes.SkipDuplicates Then
                        oNewTable.ColumnValue(oColumn) = ""

                        'Cache original profileID from source system. StrProfileName will have the ProfileID value when culture invarent. We know what the name will be
                        'by looking up the value in the profileTable
                        strProfileName = oOldTable.ColumnValue(oColumn)
                        'Cache the site's guid and existing profile name as the ProfileID will be re-mapped after the profile table is imported completely.
                        'Basically, We need to know which sites to update after the profile is imported
                        CacheTobeUpdatedSite(strProfileName, oNewTable.Value("SiteGUID"))
                    End If
                Else
                    m_oEngine.CopyNormalColumn(oOldTable, oNewTable, oColumn)
                End If

            Case Else
                RaiseError(DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrFilterRoutine, "(" & oOldTable.TableMap.Name & "." & oColumn.Name & ")")
        End Select

    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Replaces the processes of one profile. The destination profile key comes from the
    ''' translator, and matching destination processes are deleted by stored procedure. Source rows
    ''' are copied only when BuildQuery sets bQP; if it does not, the deletion still stands and no
    ''' rows are copied.
    ''' </summary>
    Private Sub ImportAcisCProcess(ByVal oTableMap As TableMap, ByVal oOldParent As IBaseTable, ByVal oNewParent As IBaseTable)
        'Translator required to rebuild CacheTable datstructures
        Dim oTranslator As Translator
        oTranslator = m_oEngine.Translator

        Dim bQP As Boolean
        Dim strQP As String
        Dim oChildTable As IBaseTable
        Dim oNewTable As IBaseTable
        Dim strProfileID As String = oTranslator.GetNewParentKey(oTableMap.Columns("ProfileID"))
        'Delete all Non-BC Procsses for this Profile in the destination DB
        'We will leave the commands in tact and assume that they are already loaded from the settings file
        Using cmdDelete = New KcCommand(InitCommand(m_oEngine.DestinationMdb, "procDeleteAcisCProcessExludeBC"))
            Using pProfileID = New KcParameter(cmdDelete.AddStringParameter("strProfileID", strProfileID, ParameterType.INPUT_PARAM))
                cmdDelete.Execute(True)
            End Using
        End Using

        'Get a Query and see if we need to USE a query parameter (Changes if Primary Key was remapped for the parent)
        strQP = m_oEngine.BuildQuery(oTableMap, oOldParent, bQP, Nothing)

        ' EnterTable and ExitTable bracket the copy on the engine's call stack and are kept paired
        ' around it.
        m_oCallStack.EnterTable(oTableMap.ExtName)
        If bQP Then

            ' Now open a childtable
            oChildTable = oOldParent.OpenChild(oTableMap, strQP)

            Using oChildTable
                ' Now open the Destination childtable
                oNewTable = oNewParent.OpenChild(oTableMap)
                Using oNewTable
                    m_oEngine.CopyAutomaticRows(oChildTable, oNewTable)
                End Using
            End Using
        End If

        'Delete all Destination PrimaryKeys Cached for this Table so that Secondary Keys can be rebuilt

        m_oEngine.Translator.ClearOldPrimaryKeys(oTableMap)
        m_oCallStack.ExitTable()
    End Sub

    ''' <summary>
    ''' Runs procUpdateAcisCSite once for each cached site GUID, setting its ProfileID to the
    ''' destination ID; an empty list issues no commands.
    ''' </summary>
    Private Sub UpdateSitesWithNewProfileID(ByVal oColSites As List(Of String), ByVal strProfileID As String)
        For Each strSiteID In oColSites
            Using cmdSaveSite = New KcCommand(InitCommand(m_oEngine.DestinationMdb, "procUpdateAcisCSite"))
                Using pSiteId = New KcParameter(cmdSaveSite.AddStringParameter("strSiteGUID", strSiteID, ParameterType.INPUT_PARAM))
                    Using pProfileID = New KcParameter(cmdSaveSite.AddStringParameter("strProfileID", strProfileID, ParameterType.INPUT_PARAM))
                        cmdSaveSite.Execute(True)
                    End Using
                End Using
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Appends the GUID under the given key, creating the list on first use. A repeated GUID is
    ''' appended again, so that site is updated once per entry.
    ''' </summary>
    Private Sub CacheTobeUpdatedSite(ByVal strProfileName As String, ByVal strSiteGUID As String)
        If Not m_oSiteDictionary.ContainsKey(strProfileName) Then
            m_oSiteDictionary.Add(strProfileName, New List(Of String))
        End If
        Dim oColSites = m_oSiteDictionary(strProfileName)
        oColSites.Add(strSiteGUID)
    End Sub

    ''' <summary>
    ''' Returns the cached list, or a new empty list for an unknown key, so the caller can loop
    ''' without a Nothing check.
    ''' </summary>
    Private Function GetSitesCollection(ByVal strProfileName As String) As List(Of String)
        If m_oSiteDictionary.ContainsKey(strProfileName) Then
            Return m_oSiteDictionary(strProfileName)
        End If
        Return New List(Of String)
    End Function

    ''' <summary>
    ''' Moves the site list from the old key to the new one. Equal names, compared without regard to
    ''' case, or an absent old key leave the cache unchanged, and Dictionary.Add throws if the new
    ''' key is already present.
    ''' </summary>
    Private Sub UpdateCachedSitesWithNewProfileName(ByVal strOldName As String, ByVal strNewName As String)
        'Case: ME-46921
        If strOldName = strNewName Then
            Exit Sub
        End If

        If m_oSiteDictionary.ContainsKey(strOldName) Then
            Dim colSites = m_oSiteDictionary(strOldName)
            m_oSiteDictionary.Remove(strOldName)
            m_oSiteDictionary.Add(strNewName, colSites)
        End If
    End Sub

    ''' <summary>
    ''' Builds the count query by token substitution, with the value formatted for the destination
    ''' column. For example, table AcisCSite and column SiteGUID give SELECT COUNT(*) AS R_ROWS FROM
    ''' AcisCSite WHERE SiteGUID= followed by the formatted GUID. At EOF the function returns its
    ''' default of 0.
    ''' </summary>
    Private Function CountRows(ByVal strTable As String, ByVal strLikeColumn As String, ByVal strLkeValue As String) As Integer
        Dim strSQL As String
        Dim strLike As String = m_oEngine.DestinationMdb.FormatValue(strTable, strLikeColumn, strLkeValue)

        strSQL = Replace("SELECT COUNT(*) AS R_ROWS FROM $TABLE WHERE $COLUMN=$VALUE", "$TABLE", strTable)
        strSQL = Replace(strSQL, "$COLUMN", strLikeColumn)
        strSQL = Replace(strSQL, "$VALUE", strLike)

        Using rsSites As New KcRecordset(m_oEngine.DestinationMdb.OpenRecordset(strSQL))
            If Not rsSites.EOF Then
                Return rsSites.FieldValueLong("R_ROWS")
            End If
        End Using

    End Function

    ''' <summary>
    ''' Picks the remote-site error for AcisCSite and the central-site error otherwise. It raises
    ''' that error with the resource text, with product tokens replaced and %s set to the source
    ''' site name.
    ''' </summary>
    Private Sub RaiseDuplicateSiteNameError(ByVal tblMap As TableMap, ByVal oOldTable As IBaseTable)
        Dim errRes As DbXmlConverter.KfxAcXmlErr
        If tblMap.Name = "AcisCSite" Then
            errRes = DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrDupRemoteSiteName
        Else
            errRes = DbXmlConverter.KfxAcXmlErr.KfxAcXmlErrDupCentralSiteName
        End If

        Err.Raise(errRes, "", Replace(Galtarix.RENLETEC.Error.KfxResourceManager.ReplaceProductTokens(GetResource(errRes)), "%s", oOldTable.Value("SiteName")))
    End Sub
End Class
End Namespace
