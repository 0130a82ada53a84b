' Manages folders in a document-management library through the PCD COM client. It creates folder
' profiles with trustees and an optional public (root) entry, links folders and documents into
' parent folders, and reads folder names, parents, paths and existing folders with SQL against the
' DOCSADM tables. Each call builds a COM object, sets the current user's DST and library from the
' shared Connector, runs one operation, checks ErrNumber and releases the object in a Finally
' through ReleaseCOMObject. GetFolders fills m_oDicFolders, a per-parent folder cache, and
' CreateFolder and RemoveFolder clear it so the next root-only listing searches the server again.
Imports Hummingbird.DM.Server.Interop.PCDClient
Imports Galtarix.eDocs.ConnectorInterface
Imports Galtarix.TAPCommon.TAPLib

''' <summary>
''' Implements IDMFolder over one connector; the only state kept between calls is the connector and
''' the folder cache.
''' </summary>
Public Class DMFolder
    Implements IDMFolder


    ''' <summary>
    ''' Supplies the user's DST, library and user name that every server call reads at call time;
    ''' set once in New.
    ''' </summary>
    Dim m_oConnector As Connector
    'It stores all the folders per parentFolder id
    'Dictionary<parentFolderID, List<folders>>
    Dim m_oDicFolders As Dictionary(Of Integer, List(Of IBackendFolder))


    ''' <summary>
    ''' Links document lDocumentID into folder lFolderID as a ContentItem whose parent version is
    ''' lVersionID and whose display name is strDocumentName. Returns True only when Create leaves
    ''' ErrNumber at 0; server errors give False rather than an exception.
    ''' </summary>
    Function AddDocumentToFolder(ByVal lFolderID As Integer, ByVal lVersionID As Integer, ByVal strFolderName As String, ByVal lDocumentID As Integer, ByVal strDocumentName As String) As Boolean
        Dim oPcdDoc As New PCDDocObject
        Try
            ' A folder ID of 0 or below returns False without contacting the server; the Finally
            ' still releases the unused object.
            If lFolderID > 0 Then
                oPcdDoc.SetDST(m_oConnector.CurrentUser.DST)
                oPcdDoc.SetProperty("%TARGET_LIBRARY", m_oConnector.CurrentUser.Library)
                oPcdDoc.SetObjectType("ContentItem")
                oPcdDoc.SetProperty("PARENT", lFolderID)
                oPcdDoc.SetProperty("PARENT_VERSION", lVersionID)
                oPcdDoc.SetProperty("DOCNUMBER", lDocumentID)
                oPcdDoc.SetProperty("VERSION_TYPE", "R")
                oPcdDoc.SetProperty("DISPLAYNAME", strDocumentName)
                oPcdDoc.Create()


                ' Create reports failure through ErrNumber instead of throwing, so the result has
                ' to be read from it.
                If oPcdDoc.ErrNumber = 0 Then
                    Return True
                Else
                    Return False
                End If

            Else
                Return False
            End If

        Finally
            ReleaseCOMObject(oPcdDoc)

        End Try
    End Function

    ''' <summary>
    ''' Makes the same ContentItem link as AddDocumentToFolder, with the item being folder lFolderID
    ''' placed under lParentID. Failure throws ConnectorException instead of returning a value, so
    ''' the caller's folder profile already exists when this throws.
    ''' </summary>
    Private Sub AddSubFolder(ByVal lParentID As Integer, _
                             ByVal strParentFolderVersionId As String, _
                             ByVal strParentFolderName As String, _
                             ByVal lFolderID As Integer, _
                          ByVal strFolderName As String)
        Dim oPcdDoc As New PCDDocObject
        Try
            oPcdDoc.SetDST(m_oConnector.CurrentUser.DST)
            oPcdDoc.SetProperty("%TARGET_LIBRARY", m_oConnector.CurrentUser.Library)
            oPcdDoc.SetObjectType("ContentItem")
            oPcdDoc.SetProperty("PARENT", lParentID)
            oPcdDoc.SetProperty("PARENT_VERSION", strParentFolderVersionId)
            oPcdDoc.SetProperty("DOCNUMBER", lFolderID)
            oPcdDoc.SetProperty("VERSION_TYPE", "R")
            oPcdDoc.SetProperty("DISPLAYNAME", strFolderName)
            oPcdDoc.Create()

            If oPcdDoc.ErrNumber <> 0 Then
                ' Logged before throwing so the raw server code is kept even when the message
                ' below replaces it.
                Logger.Log("DMFolder.AddSubFolder()-" & oPcdDoc.ErrNumber & "-" & oPcdDoc.ErrDescription, False, Logger.TraceLevel.Error)

                If Not String.IsNullOrEmpty(oPcdDoc.ErrDescription) Then
                    ' The server description is used as the format string, so {0} and {1} in
                    ' it are replaced by the folder and parent names. A description that is not a
                    ' valid format string is used as it is.
                    Dim strMessage As String = oPcdDoc.ErrDescription
                    Try
                        strMessage = String.Format(oPcdDoc.ErrDescription, strFolderName, strParentFolderName)
                    Catch exFormat As FormatException
                    End Try
                    Throw New ConnectorException(strMessage)
                Else
                    ' With no server description, the resource text gets the folder name as {0}
                    ' and the parent name as {1}.
                    Throw New ConnectorException(String.Format(My.Resources.Resources.UNABLETOADDSUBFOLDER, strFolderName, strParentFolderName))
                End If
            End If

        Finally
            ReleaseCOMObject(oPcdDoc)
        End Try
    End Sub

    ''' <summary>
    ''' Doubles each single quote so a value placed inside '...' in the SQL text stays one literal;
    ''' for example a'b becomes a''b. Nothing is passed back as Nothing, which String.Format renders
    ''' as an empty string.
    ''' </summary>
    Private Shared Function EscapeSqlValue(ByVal strValue As String) As String
        If strValue Is Nothing Then
            Return Nothing
        End If
        Return strValue.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Runs up to two row-count queries for the current user: the create-folder check always, and
    ''' the root-folder check only when that passed and a public folder is asked for. For example,
    ''' bIsPublic True with the first query returning rows and the second none gives 2; bIsPublic
    ''' False never runs the second query.
    ''' </summary>
    Public Function CanCreateFolder(ByVal bIsPublic As Boolean) As Integer Implements IDMFolder.CanCreateFolder
        'This function should return 

        ' 0 - Folder creation possible
        ' 1 - not possible to create any type of folder
        ' 2 - not possible to create public folders

        Dim bOK As Boolean = False
        Dim bOK2 As Boolean = False

        Dim oSQL As New PCDSQL

        Dim strSQL, strSQL2 As String
        ' The first branch counts DOCSPARMS rows with CREATE_FOLDER='Y', but only when the user's
        ' primary group has CREATE_FOLDER='D'; the second counts primary-group links with
        ' CREATE_FOLDER='Y'. The outer filter drops zero counts, so the row count is 0 only when
        ' both branches count 0.
        strSQL = "select X FROM (select COUNT(*) X from DOCSADM.DOCSPARMS dp where dp.CREATE_FOLDER='Y' and 0 < " & _
         "(select COUNT(*) from DOCSADM.GROUPS g, DOCSADM.PEOPLEGROUPS pg, DOCSADM.PEOPLE p WHERE p.USER_ID='{0}' " & _
         "and p.SYSTEM_ID = pg.PEOPLE_SYSTEM_ID and p.PRIMARY_GROUP=g.SYSTEM_ID and g.SYSTEM_ID=pg.GROUPS_SYSTEM_ID " & _
         "and g.CREATE_FOLDER ='D')" & _
         "UNION " & _
         "select COUNT(*) from DOCSADM.GROUPS g, DOCSADM.PEOPLEGROUPS pg, DOCSADM.PEOPLE p WHERE p.USER_ID='{0}' " & _
         "and p.SYSTEM_ID = pg.PEOPLE_SYSTEM_ID and g.SYSTEM_ID=pg.GROUPS_SYSTEM_ID " & _
         "and p.PRIMARY_GROUP=g.SYSTEM_ID and g.CREATE_FOLDER ='Y') cal WHERE cal.X>0"
        ' Same shape as strSQL, using the ROOT_FOLDER flags to decide whether public folders may
        ' be created.
        strSQL2 = "select X FROM (select COUNT(*) X from DOCSADM.DOCSPARMS dp where dp.ROOT_FOLDER='Y' and 0 < " & _
         "(select COUNT(*) from DOCSADM.GROUPS g, DOCSADM.PEOPLEGROUPS pg, DOCSADM.PEOPLE p WHERE p.USER_ID='{0}' " & _
         "and p.SYSTEM_ID = pg.PEOPLE_SYSTEM_ID and p.PRIMARY_GROUP=g.SYSTEM_ID and g.SYSTEM_ID=pg.GROUPS_SYSTEM_ID " & _
         "and g.ROOT_FOLDER ='D')" & _
         "UNION " & _
         "select COUNT(*) from DOCSADM.GROUPS g, DOCSADM.PEOPLEGROUPS pg, DOCSADM.PEOPLE p WHERE p.USER_ID='{0}' " & _
         "and p.SYSTEM_ID = pg.PEOPLE_SYSTEM_ID and p.PRIMARY_GROUP=g.SYSTEM_ID and g.SYSTEM_ID=pg.GROUPS_SYSTEM_ID " & _
         "and g.ROOT_FOLDER ='Y') cal WHERE cal.X>0"

        Dim strSQLTemp As String
        ' The user name fills {0} inside quotes, so it is escaped first.
        strSQLTemp = String.Format(strSQL, EscapeSqlValue(m_oConnector.CurrentUser.UserName))
        Try


            oSQL.SetDST(m_oConnector.CurrentUser.DST)
            oSQL.SetLibrary(m_oConnector.CurrentUser.Library)
            oSQL.Execute(strSQLTemp)

            ' A failing query leaves bOK False, so a query error is reported as code 1 instead of
            ' throwing.
            If oSQL.ErrNumber = 0 Then
                Dim iRows As Integer = oSQL.GetRowCount
                oSQL.ReleaseResults()
                If iRows > 0 Then
                    bOK = True
                End If
            End If

            If bOK = True And bIsPublic = True Then
                ' A new PCDSQL runs the second query; the Finally releases whichever object oSQL
                ' refers to at the end.
                oSQL = Nothing
                oSQL = New PCDSQL

                oSQL.SetDST(m_oConnector.CurrentUser.DST)
                oSQL.SetLibrary(m_oConnector.CurrentUser.Library)
                strSQLTemp = String.Format(strSQL2, EscapeSqlValue(m_oConnector.CurrentUser.UserName))
                oSQL.Execute(strSQLTemp)
                If oSQL.ErrNumber = 0 Then
                    Dim iRows As Integer = oSQL.GetRowCount
                    oSQL.ReleaseResults()
                    If iRows > 0 Then
                        bOK2 = True
                    End If
                End If
            End If

            ' 0 - Folder creation possible
            ' 1 - not possible to create any type of folder
            ' 2 - not possible to create public folders
            If bOK = True Then
                If bIsPublic = True Then
                    If bOK2 Then
                        Return 0
                    Else
                        Return 2
                    End If
                Else
                    Return 0
                End If
            Else
                Return 1
            End If

        Finally
            ReleaseCOMObject(oSQL)
        End Try

    End Function

    ''' <summary>
    ''' Creates the folder profile through the overload below, then links it under the parent when
    ''' the parent's DocNumber is above 0, then writes the new number back into the ByRef
    ''' backendFolder. A parent DocNumber of "0" leaves the new folder at top level with no link.
    ''' Exceptions are rethrown unchanged unless iRetVal holds the code that the overload also maps
    ''' to the permission message.
    ''' </summary>
    Public Function CreateFolder(ByVal backendParentFolder As IBackendFolder, ByRef backendFolder As IBackendFolder) As Integer Implements IDMFolder.CreateFolder
        Dim iRetVal As Integer
        Try
            iRetVal = CreateFolder(backendFolder.Name, backendFolder.ProfileName, backendFolder.Propeties, backendFolder.Trustees, backendFolder.RetentionDays, backendFolder.IsPublic)
            ' CDbl then CInt read the parent number from text; for example "1234" links under
            ' folder 1234, while non-numeric text throws before any link is made.
            If CDbl(backendParentFolder.DocNumber) > 0 Then
                Me.AddSubFolder(CInt(backendParentFolder.DocNumber), backendParentFolder.VersionId, backendParentFolder.Name, iRetVal, backendFolder.Name)
            End If
            ' Set only after AddSubFolder succeeds; if the link throws, backendFolder keeps its
            ' old DocNumber even though the profile was created.
            backendFolder.DocNumber = CStr(iRetVal)
            Return iRetVal

        Catch ex As Exception
            If iRetVal = -2147221190 Then
                Throw New ConnectorException(String.Format(My.Resources.Resources.DOESNOTHAVEPERMISSIONTOCREATEFOLDER, backendFolder.Name, m_oConnector.CurrentUser.UserName))
            Else
                Throw
            End If
        End Try

    End Function

    ''' <summary>
    ''' Order: verify the connection, set profile and properties, Create, read the new document
    ''' number, set trustees, then add the public root entry if asked. Returns that number, or 0
    ''' when the server gives back no identifier. The ByRef parameters are only read.
    ''' </summary>
    Public Function CreateFolder(ByRef strFolderName As String, ByRef strProfile As String, ByRef colPropertyList As List(Of IBackendProperty), ByRef colTrusteeList As List(Of IBackendSecurity), ByRef lRetentionDays As Integer, ByRef bIsPublic As Boolean) As Integer

        Dim oPcdDoc As New PCDDocObject
        Dim oPcdDoc2 As New PCDDocObject
        Dim iRetVal As Integer = 0
        Dim strDocNumber As String
        Dim lDocNumber As Integer
        Dim i As Int16
        Dim oTrustee As IBackendSecurity

        ' Checked before any property is set, so an unreachable library fails with the library
        ' name in the message.
        If Not m_oConnector.VerifyConnection Then
            Throw New ConnectorException(String.Format(My.Resources.Resources.CANNOTFINDTHELIBRARY, m_oConnector.CurrentUser.Library))
        End If

        Try

            oPcdDoc.SetDST(m_oConnector.CurrentUser.DST)
            oPcdDoc.SetObjectType(strProfile)
            oPcdDoc.SetProperty("%TARGET_LIBRARY", m_oConnector.CurrentUser.Library)

            With colPropertyList
                ' The index is Int16, so the property list length has to fit in Int16's range.
                For i = 0 To CType((.Count - 1), Int16)

                    ' Only the exact text "False" counts as not required; any other Required value
                    ' sets the property even when it is empty.
                    If .Item(i).Required = "False" AndAlso String.IsNullOrEmpty(.Item(i).Value) Then
                        'don't set it if the property is wasn't filled in (needed for example for radio buttons)
                        Continue For
                    End If

                    ' A nonzero return stops before Create, so no profile exists yet when this
                    ' throws.
                    iRetVal = oPcdDoc.SetProperty(.Item(i).Name, .Item(i).Value)
                    If iRetVal <> 0 Then
                        Throw New Exception(String.Format(My.Resources.Resources.CANNOT_SET_PROPERTIES, .Item(i).Name, .Item(i).Value, iRetVal))
                    End If
                Next
            End With

            ' Set after the list, so these values are the last ones given for DOCNAME, APP_ID and
            ' TYPE_ID whatever the list holds.
            oPcdDoc.SetProperty("DOCNAME", strFolderName)
            'temporary fix to because between settings on HB server
            oPcdDoc.SetProperty("APP_ID", "FOLDER")
            oPcdDoc.SetProperty("TYPE_ID", "FOLDER")

            ' Retention is passed as text; for example 30 days becomes "30".
            oPcdDoc.SetProperty("RETENTION", CStr(lRetentionDays))

            'Throw exceptions
            iRetVal = oPcdDoc.Create()

            ' A failed Create always throws: the permission and profile-not-found codes get
            ' resource messages, any other code gets the server description.
            If oPcdDoc.ErrNumber <> 0 Then
                Select Case oPcdDoc.ErrNumber
                    Case -2147221190 '80040106 
                        Throw New ConnectorException(String.Format(My.Resources.Resources.DOESNOTHAVEPERMISSIONTOCREATEFOLDER, _
                                                                    strFolderName, m_oConnector.CurrentUser.UserName))
                    Case Else
                        'Do nothing
                End Select

                If oPcdDoc.ErrNumber = -2147221019 Then 'Profile not found
                    Throw New ConnectorException(String.Format(My.Resources.Resources.PROFILENOTFOUND, strProfile))

                Else
                    Throw New ConnectorException(oPcdDoc.ErrDescription)
                End If

            End If

            ' Cleared as soon as the profile exists and before trustees are set, so even if a
            ' later step throws, the next root-only GetFolders rebuilds the cache.
            m_oDicFolders = Nothing
            ' The identifier of the created object; an empty value skips the trustee block and the
            ' method returns 0.
            strDocNumber = CStr(oPcdDoc.GetReturnProperty("%OBJECT_IDENTIFIER"))

            If strDocNumber <> "" Then
                lDocNumber = CInt(strDocNumber)

                With oPcdDoc

                    ' Pointing this object at the new identifier makes FetchTrustees, SetTrustee
                    ' and UpdateTrustees act on the new folder.
                    oPcdDoc.SetProperty("%OBJECT_IDENTIFIER", strDocNumber)

                    ' Loads the folder's current trustees onto this object; the SetTrustee calls
                    ' below change that list and UpdateTrustees writes it, so the fetch has to
                    ' come first.
                    .FetchTrustees()

                    'Always set the trustee to Full rights for EasyIntegrator user
                    .SetTrustee(m_oConnector.CurrentUser.UserName, _
                                Hummingbird.DM.Server.Interop.PCDClient.PCDApiConstants.enumPCDUserNameSearchType.PCDTRUSTEE_USER, _
                                ConstPCDIinclude.PCD_RIGHTS_FULL)

                    ' Add others as specified in list
                    If colTrusteeList.Count > 0 Then
                        ' Entries with an ID below 0 are skipped. An entry with an ID of 0 or more
                        ' and an empty Code throws, after the profile already exists. Users and
                        ' groups get the matching trustee type; any other type is skipped.
                        For Each oTrustee In colTrusteeList
                            If oTrustee.UserOrGroup.ID >= 0 Then
                                If Not String.IsNullOrEmpty(oTrustee.UserOrGroup.Code) Then
                                    If TypeOf oTrustee.UserOrGroup Is BackendUser Then
                                        oPcdDoc.SetTrustee(oTrustee.UserOrGroup.Code, _
                                                   Hummingbird.DM.Server.Interop.PCDClient.PCDApiConstants.enumPCDUserNameSearchType.PCDTRUSTEE_USER, _
                                                   oTrustee.Trustee.AccessRights)
                                    ElseIf TypeOf oTrustee.UserOrGroup Is BackendGroup Then
                                        oPcdDoc.SetTrustee(oTrustee.UserOrGroup.Code, _
                                                    Hummingbird.DM.Server.Interop.PCDClient.PCDApiConstants.enumPCDUserNameSearchType.PCDTRUSTEE_GROUP, _
                                                    oTrustee.Trustee.AccessRights)
                                    Else
                                        'Don't do anything else because Type returned nothing
                                    End If
                                Else
                                    Throw New Exception(My.Resources.Resources.INVALID_TRUSTEE_TYPE)
                                End If
                            End If
                        Next

                    End If

                    ' A nonzero ErrNumber left by the trustee calls skips UpdateTrustees and
                    ' throws with the server description.
                    If .ErrNumber = 0 Then
                        .UpdateTrustees()
                        If .ErrNumber <> 0 Then
                            Logger.Log("DMFolder.CreateFolder()-" & .ErrNumber & "-" & .ErrDescription, False, Logger.TraceLevel.Error)
                            Throw New ConnectorException(.ErrDescription)
                        End If
                    Else
                        Logger.Log("DMFolder.CreateFolder()-" & .ErrNumber & "-" & .ErrDescription, False, Logger.TraceLevel.Error)
                        Throw New ConnectorException(.ErrDescription)
                    End If

                End With

            End If

            ' Same error mapping as after Create, applied to whatever ErrNumber the trustee step
            ' left.
            If oPcdDoc.ErrNumber <> 0 Then

                Select Case oPcdDoc.ErrNumber
                    Case -2147221190 '80040106 
                        Throw New ConnectorException(String.Format(My.Resources.Resources.DOESNOTHAVEPERMISSIONTOCREATEFOLDER, _
                                                                    strFolderName, m_oConnector.CurrentUser.UserName))
                    Case Else
                        'Do nothing
                End Select
                If oPcdDoc.ErrNumber = -2147221019 Then 'Profile not found
                    Throw New ConnectorException(String.Format(My.Resources.Resources.PROFILENOTFOUND, strProfile))
                Else
                    Throw New ConnectorException(oPcdDoc.ErrDescription)
                End If
            Else


                ' A public folder also needs a RootObjects entry for its document number, created
                ' with a separate object.
                If bIsPublic Then

                    oPcdDoc2.SetDST(m_oConnector.CurrentUser.DST)
                    oPcdDoc2.SetObjectType("RootObjects")
                    oPcdDoc2.SetProperty("%TARGET_LIBRARY", m_oConnector.CurrentUser.Library)
                    oPcdDoc2.SetProperty("DOCNUMBER", CStr(lDocNumber))
                    oPcdDoc2.SetProperty("VERSION_TYPE", "R")
                    iRetVal = oPcdDoc2.Create()
                    Dim bRootCreated As Boolean = (oPcdDoc2.ErrNumber = 0)
                    ' ReleaseCOMObject takes its argument ByRef and sets it to Nothing, so the
                    ' Finally call for oPcdDoc2 does nothing after this.
                    ReleaseCOMObject(oPcdDoc2)
                    ' The entry is tried once more only if the first create failed. The result
                    ' is ignored, so a failed public step does not fail the creation.
                    If Not bRootCreated Then
                        MakeFolderPublic(lDocNumber, True)
                    End If

                End If

            End If

        Finally
            ReleaseCOMObject(oPcdDoc)
            ReleaseCOMObject(oPcdDoc2)
        End Try
        Return lDocNumber

    End Function
    ''' <summary>
    ''' Releases the runtime callable wrapper of a COM object and clears the caller's variable
    ''' through ByRef, so a second call on the same variable does nothing. Non-COM objects are only
    ''' set to Nothing.
    ''' </summary>
    Private Sub ReleaseCOMObject(ByRef obj As Object)
        If Not (obj Is Nothing) Then
            If System.Runtime.InteropServices.Marshal.IsComObject(obj) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Adds a RootObjects entry for lFolderID, which is what IsPublicFolder checks for. Returns
    ''' True when Create leaves ErrNumber at 0, otherwise False without throwing.
    ''' </summary>
    Private Function MakeFolderPublic(ByRef lFolderID As Integer, ByRef bPublic As Boolean) As Boolean
        Dim oPcdDoc As New PCDDocObject

        oPcdDoc.SetDST(m_oConnector.CurrentUser.DST)
        oPcdDoc.SetProperty("%TARGET_LIBRARY", m_oConnector.CurrentUser.Library)
        oPcdDoc.SetObjectType("RootObjects")
        oPcdDoc.SetProperty("DOCNUMBER", lFolderID)

        Try
            oPcdDoc.Create()
            If oPcdDoc.ErrNumber = 0 Then
                Return True
            Else
                Return False
            End If
        Finally
            ReleaseCOMObject(oPcdDoc)
        End Try
    End Function


    ''' <summary>
    ''' Finds a folder with the given name and form under lParentID whose public state equals
    ''' bPublicStatus, or Nothing. Under a nonzero parent the name must match both the profile
    ''' DOCNAME and the link's DISPLAYNAME. Rows come in DOCNUMBER order and the first match wins;
    ''' for example, with bPublicStatus True and rows 101 (no root entry) and 205 (root entry), 205
    ''' is returned.
    ''' </summary>
    Public Function GetExistingFolder(ByVal lParentID As Integer, ByVal strCandidateFolderName As String, ByVal bPublicStatus As Boolean, ByVal strProfileName As String) As IBackendFolder Implements IDMFolder.GetExistingFolder
        'Check if the folder name already exists in the specified parent folder.
        Dim oPcdSql As New PCDSQL
        ' The name and form are escaped for their quoted places; {0} appears twice and both get
        ' the same escaped name.
        Dim strSQL As String = String.Format("SELECT p.DOCNUMBER, v.VERSION_ID FROM DOCSADM.PROFILE p,DOCSADM.FORMS f,DOCSADM.VERSIONS v " & _
                            " WHERE p.FORM = f.SYSTEM_ID AND v.DOCNUMBER=p.DOCNUMBER AND p.DOCNAME = '{0}' AND f.FORM_NAME='{1}' AND p.DOCNUMBER in " & _
                            "(select fi.docnumber from DOCSADM.FOLDER_ITEM fi, DOCSADM.FOLDER f WHERE fi.PARENT=f.DOCNUMBER AND fi.DISPLAYNAME='{0}' AND fi.PARENT='{2}') ORDER BY p.DOCNUMBER", EscapeSqlValue(strCandidateFolderName), EscapeSqlValue(strProfileName), lParentID)

        ' Parent 0 replaces the query: folders of that name and form that no FOLDER_ITEM row
        ' contains, which are the top-level ones.
        If lParentID = 0 Then
            strSQL = String.Format("SELECT p.DOCNUMBER, v.VERSION_ID FROM DOCSADM.PROFILE p,DOCSADM.FORMS f,DOCSADM.VERSIONS v " &
                                " WHERE p.FORM = f.SYSTEM_ID AND v.DOCNUMBER=p.DOCNUMBER AND p.DOCNAME = '{0}' AND f.FORM_NAME='{1}' AND p.DOCNUMBER IN " &
                                "(SELECT f.DOCNUMBER FROM DOCSADM.FOLDER_ITEM fi RIGHT OUTER JOIN DOCSADM.FOLDER f ON fi.DOCNUMBER=f.DOCNUMBER WHERE (fi.DOCNUMBER IS NULL)) ORDER BY p.DOCNUMBER", EscapeSqlValue(strCandidateFolderName), EscapeSqlValue(strProfileName))

        End If

        Try
            oPcdSql.SetDST(m_oConnector.CurrentUser.DST)
            oPcdSql.SetLibrary(m_oConnector.CurrentUser.Library)

            oPcdSql.Execute(strSQL)

            If oPcdSql.ErrNumber = 0 Then
                Dim lcount As Integer = oPcdSql.GetRowCount

                ' Rows are numbered from 1, and a SetRow result of 0 ends the scan early.
                For z As Integer = 1 To lcount
                    Dim lSetRowReturnCode As Integer = oPcdSql.SetRow(z)
                    If lSetRowReturnCode = 0 Then
                        Exit For
                    End If

                    ' The VERSIONS join gives one row per version, so a folder can appear more
                    ' than once; only the first match is returned.
                    Dim lDocNumber As Integer = CInt(oPcdSql.GetColumnValue(1))
                    Dim strVersionId As String = CStr(oPcdSql.GetColumnValue(2))
                    Dim backendExistingFolder As New BackendFolder

                    backendExistingFolder.DocNumber = lDocNumber.ToString
                    backendExistingFolder.Name = strCandidateFolderName
                    backendExistingFolder.ProfileName = strProfileName
                    backendExistingFolder.VersionId = strVersionId

                    ' Each candidate costs one more query through IsPublicFolder.
                    If bPublicStatus = IsPublicFolder(lDocNumber) Then
                        Return backendExistingFolder
                    End If

                Next

                oPcdSql.ReleaseResults()
            End If

            oPcdSql.SetDST(m_oConnector.CurrentUser.DST)
            oPcdSql.SetLibrary(m_oConnector.CurrentUser.Library)

            oPcdSql.Execute(strSQL)

        Finally
            ReleaseCOMObject(oPcdSql)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns a list with at most one folder, because of TOP 1, or an empty list when no folder
    ''' profile (ITEM_TYPE 'F') has that number or the query fails. ProfileName is left unset;
    ''' IsPublic comes from IsPublicFolder.
    ''' </summary>
    Public Function GetFolderById(ByRef lFolderID As Integer) As List(Of IBackendFolder) Implements IDMFolder.GetFolderById
        Dim colFolders As New List(Of IBackendFolder)
        Dim oSQL As New PCDSQL
        Dim strSQL As String = String.Format("SELECT TOP 1 p.DOCNAME, v.VERSION_ID FROM DOCSADM.PROFILE p,DOCSADM.FORMS f,DOCSADM.VERSIONS v " & _
                " WHERE  v.DOCNUMBER=p.DOCNUMBER AND p.ITEM_TYPE = 'F' AND p.DOCNUMBER ='{0}'", lFolderID)

        Try
            oSQL.SetDST(m_oConnector.CurrentUser.DST)
            oSQL.SetLibrary(m_oConnector.CurrentUser.Library)

            oSQL.Execute(strSQL)

            If oSQL.ErrNumber = 0 Then
                Dim lcount As Integer = oSQL.GetRowCount

                For z As Integer = 1 To lcount
                    Dim lSetRowReturnCode As Integer = oSQL.SetRow(z)
                    If lSetRowReturnCode = 0 Then
                        Exit For
                    End If

                    Dim strDocName As String = CStr(oSQL.GetColumnValue(1))
                    Dim strVersionId As String = CStr(oSQL.GetColumnValue(2))
                    Dim backendFolder As New BackendFolder

                    backendFolder.DocNumber = CStr(lFolderID)
                    backendFolder.Name = strDocName
                    backendFolder.VersionId = strVersionId
                    backendFolder.IsPublic = IsPublicFolder(lFolderID)
                    colFolders.Add(backendFolder)
                Next
                oSQL.ReleaseResults()
            End If

        Finally
            ReleaseCOMObject(oSQL)
        End Try

        Return colFolders
    End Function

    ''' <summary>
    ''' A folder is public when DOCSADM.ROOT_OBJECT has at least one row for its number. COUNT
    ''' always yields one row, so the first row decides; a failing query gives False.
    ''' </summary>
    Private Function IsPublicFolder(ByRef lFolderID As Integer) As Boolean
        Dim oSQL As New PCDSQL
        Dim strSQL As String
        Dim iResult As Integer
        Dim i As Integer

        Try
            strSQL = String.Format("SELECT COUNT(r.DOCNUMBER) as ISPUBLIC FROM DOCSADM.ROOT_OBJECT r WHERE r.DOCNUMBER ='{0}'", lFolderID)
            oSQL.SetDST(m_oConnector.CurrentUser.DST)
            oSQL.SetLibrary(m_oConnector.CurrentUser.Library)

            oSQL.Execute(strSQL)

            If oSQL.ErrNumber = 0 Then
                iResult = oSQL.GetRowCount
                For i = 1 To iResult
                    If oSQL.SetRow(i) = 0 Then
                        Exit For
                    Else
                        Dim lValue As Integer = CInt(oSQL.GetColumnValue(1))
                        If lValue > 0 Then
                            Return True
                        Else
                            Return False
                        End If

                    End If
                Next
            End If

        Finally
            ReleaseCOMObject(oSQL)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Lists the containers that hold lFolderID using the where-used contents directive and returns
    ''' the first non-empty PARENT value. Returns 0 when there is none or when anything throws;
    ''' exceptions are logged and swallowed here. A folder linked into several parents yields
    ''' whichever parent the server lists first.
    ''' </summary>
    Public Function GetParentFolderID(ByRef lFolderID As Integer) As Integer

        Dim oPcdPropLists As New PCDPropertyLists
        Dim iRetVal As Integer
        Dim vParent As Object
        Dim lRetVal As Integer

        Try

            iRetVal = oPcdPropLists.SetDST(m_oConnector.CurrentUser.DST)
            iRetVal = oPcdPropLists.SetObjectType("ContentsCollection")
            iRetVal = oPcdPropLists.SetProperty("%CONTENTS_DIRECTIVE", "%CONTENTS_WHERE_USED")
            iRetVal = oPcdPropLists.SetProperty("%TARGET_LIBRARY", m_oConnector.CurrentUser.Library)
            iRetVal = oPcdPropLists.SetProperty("DOCNUMBER", CStr(lFolderID))
            iRetVal = oPcdPropLists.SetChunkFactor(10)

            iRetVal = oPcdPropLists.Execute()

            While oPcdPropLists.NextRow() <> 0

                vParent = oPcdPropLists.GetPropertyValue("PARENT")
                ' Len of an empty or missing value is 0, so such rows are skipped and the next row
                ' is tried.
                If Len(vParent) <> 0 Then
                    'Comming in as a string from PropertyLists, convert to integer.
                    lRetVal = CInt(vParent)

                    ' Released before returning; the Finally then sees Nothing and does nothing.
                    ReleaseCOMObject(oPcdPropLists)
                    Return lRetVal
                End If
            End While

        Catch ex As Exception
            Logger.Log(ex.ToString, False, Logger.TraceLevel.Error)
        Finally
            ReleaseCOMObject(oPcdPropLists)
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Builds a backslash path by walking parents upward, prepending each name. For example, folder
    ''' 30 "C" inside 20 "B" inside top-level 10 "A" gives "\C", then "\B\C", then "\A\B\C",
    ''' stopping when GetParentFolderID returns 0.
    ''' </summary>
    Public Function BuildPath(ByRef lFolderID As Integer) As String Implements IDMFolder.BuildPath
        Dim strPath As String = String.Empty
        Dim backendfolder As IBackendFolder = GetFolderById(lFolderID).FirstOrDefault
        ' An unknown folder ID gives an empty string.
        If Not backendfolder Is Nothing Then
            strPath = "\" & backendfolder.Name
            Dim iParentID As Integer = GetParentFolderID(lFolderID)

            While iParentID > 0
                backendfolder = GetFolderById(iParentID).FirstOrDefault
                ' A parent that is not found as a folder profile ends the walk and keeps the
                ' partial path.
                If Not backendfolder Is Nothing Then
                    strPath = "\" & backendfolder.Name & strPath
                    iParentID = GetParentFolderID(iParentID)
                Else
                    Exit While
                End If
            End While
        End If
        Return strPath
    End Function

    ''' <summary>
    ''' Returns the form name of the profile with that document number, from the first row, or
    ''' String.Empty when there is no row or the query fails.
    ''' </summary>
    Private Function GetProfileName(ByRef lFolderID As Integer) As String
        Dim colFolders As New List(Of IBackendFolder)
        Dim oSQL As New PCDSQL
        Dim strSQL As String = String.Format("SELECT f.FORM_NAME FROM DOCSADM.FORMS f, DOCSADM.PROFILE p WHERE p.FORM = f.SYSTEM_ID AND p.DOCNUMBER ='{0}'", lFolderID)

        Try
            oSQL.SetDST(m_oConnector.CurrentUser.DST)
            oSQL.SetLibrary(m_oConnector.CurrentUser.Library)

            oSQL.Execute(strSQL)

            If oSQL.ErrNumber = 0 Then
                Dim lcount As Integer = oSQL.GetRowCount

                For z As Integer = 1 To lcount
                    Dim lSetRowReturnCode As Integer = oSQL.SetRow(z)
                    If lSetRowReturnCode = 0 Then
                        Exit For
                    End If

                    Dim strProfileName As String = CStr(oSQL.GetColumnValue(1))
                    Return strProfileName
                Next
                oSQL.ReleaseResults()
            End If
        Finally
            ReleaseCOMObject(oSQL)
        End Try

        Return String.Empty
    End Function

    ''' <summary>
    ''' Returns the next EXCEPTION_n folder name: one above the largest number found after the
    ''' prefix among FOLDER-application profiles. For example, EXCEPTION_3, EXCEPTION_7 and
    ''' EXCEPTION_X give EXCEPTION_8, since the non-numeric suffix counts as 0.
    ''' </summary>
    Public Function GetNextExceptionFolderName() As String Implements IDMFolder.GetNextExceptionFolderName

        Dim strExceptionFolderName As String
        Dim strNewFolderName As String
        Dim strNum As String
        Dim iNum As Integer
        Dim iMax As Integer
        Dim iRowCount As Short
        Dim i As Short
        Dim lSetRowReturnCode As Short
        Dim oPCDSql As New PCDSQL

        Try
            ' Table owner comes from the connector here, unlike the fixed DOCSADM prefix used by
            ' the other queries.
            Dim sDbOwner As String = m_oConnector.GetDbOwner
            Dim strSqlStatement As String
            strSqlStatement = "select docname from " & sDbOwner & ".profile p, " _
            & sDbOwner & ".documenttypes dt, " & sDbOwner & ".apps a where " _
            & "docname like 'EXCEPTION_%' and p.documenttype = dt.system_id " _
            & "and dt.type_id = 'FOLDER' and p.application = a.system_id and " _
            & "a.application = 'FOLDER'"


            oPCDSql.SetDST(m_oConnector.CurrentUser.DST)
            oPCDSql.SetLibrary(m_oConnector.CurrentUser.Library)
            oPCDSql.Execute(strSqlStatement)

            iMax = 0

            If oPCDSql.ErrNumber = 0 Then
                iRowCount = CType(oPCDSql.GetRowCount(), Short)
                For i = 1 To iRowCount Step 1
                    lSetRowReturnCode = CShort(oPCDSql.SetRow(i))

                    If lSetRowReturnCode = 0 Then
                        Exit For
                    Else
                        strExceptionFolderName = CStr(oPCDSql.GetColumnValue(1))
                        ' Drops the first Len("EXCEPTION_") = 10 characters; for example
                        ' "EXCEPTION_12" leaves "12".
                        strNum = Microsoft.VisualBasic.Right(strExceptionFolderName, Len(strExceptionFolderName) - Len("EXCEPTION_"))
                        If IsNumeric(strNum) Then
                            iNum = CInt(strNum)
                        Else
                            iNum = 0
                        End If
                        If iNum > iMax Then
                            iMax = iNum
                        End If
                    End If
                Next i
                ' No rows leave iMax at 0, giving 1; a failing query also gives 1.
                iNum = iMax + 1
            Else
                iNum = 1
            End If

            strNewFolderName = "EXCEPTION_" & CStr(iNum)

            oPCDSql.ReleaseResults()


        Finally
            ReleaseCOMObject(oPCDSql)
        End Try

        Return strNewFolderName
    End Function

    ''' <summary>
    ''' Lists direct children of nParentID whose profile belongs to the FOLDER application, with
    ''' DocNumber and Name only. Parent 0 uses a separate DISTINCT query over folders that are not
    ''' found among folder items. A failing query returns an empty list.
    ''' </summary>
    Public Function GetSubFolders(ByRef nParentID As Integer) As List(Of IBackendFolder)
        Dim backendSubFolders As New List(Of IBackendFolder)
        Dim strExcludeList As String = ""

        Dim oSQL As New PCDSQL

        Dim strSQL As String = String.Format("SELECT fi.DOCNUMBER, p.DOCNAME FROM DOCSADM.FOLDER f, DOCSADM.FOLDER_ITEM fi, DOCSADM.PROFILE p WHERE f.DOCNUMBER = fi.PARENT AND p.DOCNUMBER=fi.DOCNUMBER AND p.APPLICATION in (SELECT apps.SYSTEM_ID FROM DOCSADM.APPS apps WHERE apps.APPLICATION='FOLDER') AND f.DOCNUMBER='{0}'", nParentID)

        If nParentID = 0 Then
            strSQL = "SELECT DISTINCT f.DOCNUMBER, p.DOCNAME FROM DOCSADM.FOLDER f, DOCSADM.PROFILE p WHERE p.DOCNUMBER = f.DOCNUMBER AND Not f.DOCNUMBER in (SELECT fi2.DOCNUMBER FROM DOCSADM.FOLDER_ITEM fi2, DOCSADM.PROFILE p2, DOCSADM.APPS apps WHERE fi2.DOCNUMBER = p.DOCNUMBER AND p2.APPLICATION in (SELECT apps2.SYSTEM_ID FROM DOCSADM.APPS apps2 WHERE apps2.APPLICATION='FOLDER'))"
        End If

        Try
            oSQL.SetDST(m_oConnector.CurrentUser.DST)
            oSQL.SetLibrary(m_oConnector.CurrentUser.Library)


            oSQL.Execute(strSQL)

            If oSQL.ErrNumber = 0 Then
                Dim lcount As Integer = oSQL.GetRowCount
                For Row As Integer = 1 To lcount
                    Dim lSetRowReturnCode As Integer = oSQL.SetRow(Row)
                    If lSetRowReturnCode = 0 Then
                        Exit For
                    Else
                        Dim strDocNumber As Object = oSQL.GetColumnValue(1)
                        Dim strDocName As String = CStr(oSQL.GetColumnValue(2))
                        Dim backendSubFolder As New BackendFolder
                        backendSubFolder.DocNumber = CStr(strDocNumber)
                        backendSubFolder.Name = strDocName
                        backendSubFolders.Add(backendSubFolder)
                    End If
                Next
            End If

        Finally
            ReleaseCOMObject(oSQL)
        End Try
        Return backendSubFolders

    End Function

    ''' <summary>
    ''' Searches the user's primary profile for APP_ID FOLDER profiles. With bRootFolderOnly, each
    ''' result costs a parent lookup; only parent-0 folders are returned, but every folder is cached
    ''' under its parent. Without it, all folders are returned and nothing is cached.
    ''' </summary>
    Public Function GetFolders(ByRef lParentID As Integer, ByRef bRootFolderOnly As Boolean) As List(Of IBackendFolder)
        'Return all folders of the current profile

        If bRootFolderOnly AndAlso Not m_oDicFolders Is Nothing Then
            ' For root-only calls the cached list is returned whenever top-level folders
            ' have been cached, whatever lParentID is. A dictionary without key 0 is
            ' dropped, so the search runs again.
            If m_oDicFolders.Keys.Contains(0) Then
                ' For example, after a non-root call the dictionary exists but is empty, so the
                ' next root-only call drops it and searches again.
                Return CType(m_oDicFolders(0), List(Of IBackendFolder))
            Else
                m_oDicFolders = Nothing
            End If
        End If

        Dim iRetVal As Integer
        Dim lDocNumber As Integer
        Dim strName As String
        Dim strVersionType As String
        Dim strProfile As String
        Dim strAPP_ID As String
        Dim lParentFold As Integer
        Dim colFolders As New List(Of IBackendFolder)

        Dim oQuery As PCDSearch = Nothing
        Const QBE As String = "def_qbe"
        Dim profileName As String

        Try

            ' Comparing a String with Nothing is also true for an empty string, so both fall back
            ' to def_qbe.
            If Not m_oConnector.CurrentUser.PrimaryProfileName = Nothing Then
                profileName = m_oConnector.CurrentUser.PrimaryProfileName
            Else
                profileName = QBE
            End If
            oQuery = New PCDSearch

            With oQuery
                iRetVal = .SetDST(m_oConnector.CurrentUser.DST)
                iRetVal = .SetSearchObject(profileName)
                iRetVal = .AddSearchLib(m_oConnector.CurrentUser.Library)

                'Getting only the folders
                iRetVal = .AddSearchCriteria("APP_ID", "FOLDER")

                ' Accumulate all return property fields.
                iRetVal = .AddReturnProperty("DOCNUM")
                iRetVal = .AddReturnProperty("DOCNAME")
                iRetVal = .AddReturnProperty("APP_ID")
                iRetVal = .AddReturnProperty("TYPE_ID")
                iRetVal = .AddReturnProperty("VERSION_TYPE")

                iRetVal = .Execute()
                If .ErrNumber = 0 Then
                    iRetVal = .SetRow(0)

                    If m_oDicFolders Is Nothing Then
                        m_oDicFolders = New Dictionary(Of Integer, List(Of IBackendFolder))
                    End If

                    While .NextRow <> 0
                        strAPP_ID = CStr(.GetPropertyValue("APP_ID"))
                        ' Rows are filtered on APP_ID again on top of the search criterion;
                        ' IsPublic is set False without a check.
                        If .GetPropertyValue("APP_ID") = "FOLDER" Then
                            lDocNumber = CInt(.GetPropertyValue("DOCNUM"))
                            strName = CStr(.GetPropertyValue("DOCNAME"))
                            strVersionType = CStr(.GetPropertyValue("VERSION_TYPE"))
                            strProfile = m_oConnector.CurrentUser.PrimaryProfileName

                            Dim backendFolder As IBackendFolder = New BackendFolder With {.DocNumber = CStr(lDocNumber), _
                                                         .Name = strName, _
                                                         .ProfileName = strProfile,
                                                         .IsPublic = False}

                            If bRootFolderOnly Then
                                ' The parent lookup goes through the connector's FolderInterface,
                                ' one server call per folder found.
                                lParentFold = m_oConnector.FolderInterface.GetParentFolderID(lDocNumber)

                                If lParentFold = 0 Then
                                    colFolders.Add(backendFolder)
                                End If

                                ' Top-level folders land under key 0, which is the list the cache
                                ' check at the top returns.
                                Me.AddDicSubFolders(lParentFold, backendFolder)
                            Else
                                colFolders.Add(backendFolder)
                            End If
                        End If


                    End While
                End If
                .ReleaseResults()
            End With
            Return colFolders
        Finally
            ReleaseCOMObject(oQuery)
        End Try
    End Function
    ''' <summary>
    ''' Expects m_oDicFolders to exist, which GetFolders ensures before calling. The list for the
    ''' key is created when it is missing or Nothing, and a folder whose DocNumber is already listed
    ''' is not added again, so repeated searches do not duplicate entries.
    ''' </summary>
    Private Sub AddDicSubFolders(ByVal lparentID As Integer, ByVal oBackendFolder As IBackendFolder)
        If Not m_oDicFolders.Keys.Contains(lparentID) Then
            m_oDicFolders.Add(lparentID, New List(Of IBackendFolder))
        End If

        If m_oDicFolders(lparentID) Is Nothing Then
            m_oDicFolders(lparentID) = New List(Of IBackendFolder)
        End If

        If m_oDicFolders(lparentID).FirstOrDefault(Function(x) x.DocNumber = oBackendFolder.DocNumber) Is Nothing Then
            m_oDicFolders(lparentID).Add(oBackendFolder)
        End If
    End Sub

    ''' <summary>
    ''' Deletes the folder with the delete-all option; a nonzero ErrNumber throws with code and
    ''' description. It never returns False: success clears the folder cache and returns True.
    ''' </summary>
    Public Function RemoveFolder(ByVal nFolderID As Integer) As Boolean Implements IDMFolder.RemoveFolder
        Dim oPcdDoc As New PCDDocObject

        oPcdDoc.SetDST(m_oConnector.CurrentUser.DST)
        oPcdDoc.SetObjectType("DEF_PROF")
        oPcdDoc.SetProperty("%TARGET_LIBRARY", m_oConnector.CurrentUser.Library)
        oPcdDoc.SetProperty("%OBJECT_IDENTIFIER", nFolderID)

        ' delete the folder
        oPcdDoc.SetProperty("%DELETE_OPTION", "%DELETE_ALL")
        Try
            oPcdDoc.Delete()

            If oPcdDoc.ErrNumber <> 0 Then
                Throw New Exception(oPcdDoc.ErrNumber.ToString & " " & oPcdDoc.ErrDescription.ToString)
            End If
            m_oDicFolders = Nothing
        Finally
            ReleaseCOMObject(oPcdDoc)
        End Try
        Return True
    End Function


    ''' <summary>
    ''' The connector comes from Connector.GetInstance, and every method reads the user's DST and
    ''' library from it when called.
    ''' </summary>
    Public Sub New()
        m_oConnector = Connector.GetInstance

    End Sub
End Class
