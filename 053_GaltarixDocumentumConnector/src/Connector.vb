Imports Galtarix.Documentum.ConnectorInterface
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.TAPCommon.TAPEncryption
Imports Emc.Documentum.FS.Services.Core
Imports Emc.Documentum.FS.Services.Bpm
Imports Emc.Documentum.FS.Runtime
Imports Emc.Documentum.FS.DataModel.Core
Imports Emc.Documentum.FS.DataModel.Core.Bpm
Imports Emc.Documentum.FS.Runtime.Context
Imports Emc.Documentum.FS.Runtime.Ucf
Imports Emc.Documentum.FS.DataModel.Core.Context
Imports Emc.Documentum.FS.DataModel.Core.Profiles
Imports Emc.Documentum.FS.DataModel.Core.Properties
Imports Emc.Documentum.FS.DataModel.Core.Query
Imports Emc.Documentum.FS.DataModel.Core.Content
Imports Emc.Documentum.FS.DataModel.Core.Lifecycle
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports System.Threading
Imports Content = Emc.Documentum.FS.DataModel.Core.Content.Content

''' <summary>
''' Implements IConnector over the Documentum Foundation Services client. Every public member either
''' runs a DQL passthrough query through Query or asks GetService for a remote service proxy, and
''' both need the context that Connect stores in m_oServiceContext. Connect must therefore run
''' first; without it Query throws UnauthorizedException. Document creation and update record
''' checkpoints on the IBackendDocument, so a caller can repeat a failed call and resume after the
''' last completed part. Folders made by CreateFolder are kept in a list that DestroyFolder unwinds.
''' </summary>
Public Class Connector
    Implements IConnector
    ''' <summary>
    ''' Set by Connect and by the SiteUrl setter, and read back by the SiteUrl getter. Service
    ''' endpoints are built from m_strSiteUrl instead, so the two can differ when only the property
    ''' is assigned.
    ''' </summary>
    Private uriSiteURL As Uri

    ''' <summary>
    ''' Absolute site URI, written only by Connect. GetService, GetUCFObjectService and
    ''' InitializeContext append the services path to it, so calls made before Connect see an empty
    ''' string.
    ''' </summary>
    Private m_strSiteUrl As String = String.Empty
    ''' <summary>
    ''' Repository name used in every passthrough query, in new object identities and in the service
    ''' context.
    ''' </summary>
    Private m_strDocBase As String = String.Empty
    ''' <summary>
    ''' Password as held after Connect, already decrypted when encryption was requested.
    ''' GetUCFObjectService reuses it with the user name to build a second context for UCF
    ''' transfers.
    ''' </summary>
    Private m_strPassword As String = String.Empty
    Private m_strUserName As String = String.Empty
    ''' <summary>
    ''' Set to True at the end of a successful Connect; no member here clears it.
    ''' </summary>
    Private bIsConnected As Boolean = False
    ''' <summary>
    ''' Ids of the folders made by CreateFolder, in creation order. The list is created lazily on
    ''' the first success and unwound from the end by DestroyFolder, so it spans every CreateFolder
    ''' call on this instance.
    ''' </summary>
    Private lstCreatedFolders As List(Of String)

    ''' <summary>
    ''' Optional; when present, Connect uses it to decrypt the incoming user name and password.
    ''' </summary>
    Private m_oGaltarixCrypto As AscentDataCrypto
    ''' <summary>
    ''' Row cap for GetFolders. Zero, the default, selects the unlimited folder query; any positive
    ''' value switches to GET_LIMITTED_FOLDERS with this number as its top count.
    ''' </summary>
    Private iLimittedFolder As Integer
    ''' <summary>
    ''' Base64-transfer context created by Connect. Query refuses to run while it is Nothing, and
    ''' GetService passes it to every proxy except the UCF object service.
    ''' </summary>
    Private m_oServiceContext As Emc.Documentum.FS.Runtime.Context.IServiceContext


#Region "SQL Strings"
    'dm_folder object type
    Private Const GET_SYS_ID_IN_FOLDER As String = "SELECT r_object_id FROM dm_folder WHERE FOLDER('{0}') AND object_name ='{1}'"

    ''' <summary>
    ''' Identity lookups by object id: each takes the escaped id as {0} and runs with a row limit of
    ''' one, so only existence and the returned identity matter.
    ''' </summary>
    Private Const GET_POLICY_ID As String = "SELECT r_object_id FROM dm_policy WHERE r_object_id='{0}'"
    Private Const GET_SYS_ID As String = "SELECT r_object_id FROM dm_sysobject WHERE r_object_id='{0}'"
    ''' <summary>
    ''' r_folder_path is repeating; GetPath returns only its first value.
    ''' </summary>
    Private Const GET_PATH As String = "SELECT r_object_id,r_folder_path FROM dm_folder WHERE r_object_id='{0}'"
    ''' <summary>
    ''' i_folder_id is repeating; GetParentFolderID takes its first entry as the parent folder.
    ''' </summary>
    Private Const GET_PARENT_FOLDER As String = "SELECT i_folder_id, r_object_id FROM dm_sysobject WHERE r_object_id='{0}'"
    Private Const FIND_CABINET As String = "SELECT r_object_id FROM dm_cabinet WHERE object_name='{0}'"
    Private Const FIND_OBJECT_TYPE As String = "SELECT r_object_id FROM dm_type WHERE name = '{0}'"
    ''' <summary>
    ''' {0} is the parent folder path and {1} the folder name; both arrive already quote-escaped.
    ''' </summary>
    Private Const FIND_FOLDER As String = "SELECT r_object_id FROM dm_folder WHERE FOLDER('{0}')  AND  object_name='{1}'"
    ''' <summary>
    ''' {0} is a type name used as the table, {1} the folder path, and {2} a DQL condition inserted
    ''' verbatim as the rest of the WHERE clause. The caller has to supply valid DQL there.
    ''' </summary>
    Private Const FIND_DOCUMENT_IN_FOLDER As String = "SELECT r_object_id FROM {0} WHERE folder('{1}') AND {2}"
    ''' <summary>
    ''' DESCEND widens the search from the folder's direct contents to everything below it.
    ''' </summary>
    Private Const SEARCH_DOCUMENT_IN_CABINET As String = "SELECT r_object_id FROM {0} WHERE folder('{1}',DESCEND) AND {2}"
    ''' <summary>
    ''' {2} is the parent virtual document id; the inner IN DOCUMENT select limits matches to that
    ''' document's components.
    ''' </summary>
    Private Const FIND_DOCUMENT_IN_VIRTUAL_DOCUMENT As String = "SELECT r_object_id FROM {0} WHERE {1} AND r_object_id IN (select r_object_id from dm_sysobject IN DOCUMENT ID('{2}'))"
    ''' <summary>
    ''' Returns every dm_document inside the virtual document except the document itself, which is
    ''' why {0} appears twice.
    ''' </summary>
    Private Const GET_ALL_DOCUMENT_IN_VIRTUAL_DOCUMENT As String = "SELECT r_object_id FROM dm_document WHERE r_object_id<>'{0}' AND r_object_id IN (select r_object_id from dm_sysobject IN DOCUMENT ID('{0}'))"
    Private Const GET_ALL_ACL_OWNER As String = "SELECT owner_name FROM dm_acl WHERE object_name = '{0}'"
    ''' <summary>
    ''' {0} is the type and {1} the attribute name. {1} is used twice so the outer WHERE keeps only
    ''' the matching row.
    ''' </summary>
    Private Const GET_REPEART_ATTR As String = "SELECT attr_type,attr_repeating FROM (SELECT attr_name,attr_repeating,attr_type FROM dm_type WHERE name='{0}' and ANY attr_name='{1}') WHERE attr_name='{1}'"
    ''' <summary>
    ''' Collects every version that shares the chronicle of the given object, newest creation date
    ''' first. With a row limit of one this yields the most recent version.
    ''' </summary>
    Private Const GET_ALL_VERSION_OBJECT_ID As String = "SELECT r_object_id FROM dm_document (all) WHERE i_chronicle_id in (select i_chronicle_id from dm_document(all) where r_object_id = '{0}') order by r_creation_date desc"
    ''' <summary>
    ''' Without the (all) qualifier this finds the object only when it is a current version.
    ''' </summary>
    Private Const GET_CURR_VERSION_OBJECT_ID As String = "SELECT r_object_id FROM dm_document WHERE r_object_id='{0}'"


    ''' <summary>
    ''' Workflow templates are looked up by process object name.
    ''' </summary>
    Private Const FIND_WORKFLOW As String = "SELECT r_object_id FROM dm_process where object_name='{0}'"
    'For ObjectNameList function
    Private Const GET_ALL_DOCOBJECTS As String = "SELECT DISTINCT(name),r_object_id FROM dm_type WHERE name NOT LIKE 'dm%' AND super_name='dm_document' OR name='dm_document'"
    ''' <summary>
    ''' In DQL, AND binds tighter than OR. Both type-list queries therefore return the base type
    ''' itself plus its direct subtypes whose names do not start with dm. For a custom type
    ''' my_invoice under dm_document, both my_invoice and dm_document appear.
    ''' </summary>
    Private Const GET_ALL_FOLDEROBJECTS As String = "SELECT DISTINCT(name),r_object_id FROM dm_type WHERE name NOT LIKE 'dm%' AND super_name='dm_folder' OR name='dm_folder'"
    ''' <summary>
    ''' Direct subtypes only, excluding names that start with dm.
    ''' </summary>
    Private Const GET_ALL_SUBOBJECTS As String = "SELECT DISTINCT(name),r_object_id FROM dm_type WHERE name NOT LIKE 'dm%' AND super_name='{0}'"
    ''' <summary>
    ''' Attribute names of one type; GetAllObjectAttributes filters out the system prefixes
    ''' afterwards.
    ''' </summary>
    Private Const GET_OBJECT_ATTR As String = "SELECT DISTINCT(attr_name) FROM dm_type WHERE name = '{0}'"
    ''For Security setting
    Private Const GET_ALL_PERM As String = "SELECT object_name FROM dm_acl WHERE object_name NOT LIKE 'dm_%' OR object_name='dm_acl_superusers'"
    ''For Lifecycle 
    Private Const GET_ALL_LIFECYCLES As String = "SELECT * FROM dm_policy, dm_type WHERE r_definition_state=2 AND name IN ('{0}') AND (ANY included_type = super_name OR ANY included_type IN ('{0}'))"
    ''' <summary>
    ''' state_name is repeating, so one policy row carries every state.
    ''' </summary>
    Private Const GET_LIFECYCLE_STATE As String = "SELECT state_name FROM dm_policy WHERE r_object_id ='{0}'"
    ''' <summary>
    ''' Names of the alias sets referenced by the policy's alias_set_ids.
    ''' </summary>
    Private Const GET_LIFECYCLE_ALIAS_SET As String = "SELECT object_name FROM dm_alias_set WHERE r_object_id in (SELECT alias_set_ids FROM dm_policy WHERE r_object_id ='{0}')"

    ''' <summary>
    ''' Attribute checks use IndexOf or Contains on this name, so any field whose name contains
    ''' object_name is treated as the object name.
    ''' </summary>
    Private Const DCTM_OBJECT_NAME As String = "object_name"
    ''' <summary>
    ''' Fallback object name, written when neither the explicit name nor the field value supplies
    ''' one.
    ''' </summary>
    Public Const DCTM_UNTITLED As String = "Untitled"

    'For retrieving key in dropdowns
    Private Const GET_CABINETS As String = "SELECT r_object_id,object_name FROM dm_cabinet WHERE r_object_type='dm_cabinet' and (owner_name='{0}' or is_private=0) ORDER BY object_name"
    ''' <summary>
    ''' {0} is a folder id; the folder(id()) predicate keeps direct children only.
    ''' </summary>
    Private Const GET_FOLDERS As String = "SELECT r_object_id,object_name,r_object_type FROM dm_folder WHERE folder(id('{0}')) ORDER BY object_name"
    ''' <summary>
    ''' {1} appears twice, filling both OPTIMIZE_TOP and RETURN_TOP. Deleted folders and folders
    ''' whose i_has_folder is 0 are filtered out.
    ''' </summary>
    Private Const GET_LIMITTED_FOLDERS As String = "SELECT r_object_id,object_name,r_object_type FROM dm_folder WHERE folder(id('{0}')) AND i_is_deleted =0 AND i_has_folder=1 ORDER BY object_name ENABLE(OPTIMIZE_TOP {1}, RETURN_TOP {1})"
    ''' <summary>
    ''' Processes stored directly in the given folder.
    ''' </summary>
    Private Const GET_WORKFLOW As String = "SELECT r_object_id,object_name,r_object_type FROM dm_sysobject WHERE folder(id('{0}')) and r_object_type='dm_process'"
    ''' <summary>
    ''' Objects flagged r_is_virtual_doc=1 that sit directly in the given folder.
    ''' </summary>
    Private Const GET_VDOCS As String = "SELECT r_object_id,object_name,r_object_type,r_is_virtual_doc,r_creation_date FROM dm_sysobject WHERE folder(id('{0}')) and r_is_virtual_doc=1 and exists (select name from dm_type where super_name='dm_document' or name='dm_document')"

    ''' <summary>
    ''' Read with MAX_QUERY_RESULT_FOR_OBJECT, so the user list is effectively uncapped.
    ''' </summary>
    Private Const GET_ALL_USERS As String = "SELECT user_name FROM dm_user"
    ''' <summary>
    ''' Row limit for listing queries that must not be cut at Query's default of 9999.
    ''' </summary>
    Private Const MAX_QUERY_RESULT_FOR_OBJECT As Integer = 9999999
    Private Const ARRAY_TYPE_SPLITER As String = ","

    ''' <summary>
    ''' Selects which remote service GetService builds. Only WORKFLOW_SERVICE lives in the bpm
    ''' module; the rest are in core.
    ''' </summary>
    Private Enum SERVICE_TYPE As Integer
        OBJECT_SERVICE = 1
        QUERY_SERVICE = 2
        LIFECYCLE_SERVICE = 3
        VIRTUAL_DOCUMENT_SERVICE = 4
        VERSION_CONTROL_SERVICE = 5
        WORKFLOW_SERVICE = 6
    End Enum
#End Region

#Region "Private Methods"

    ' Execute a DQL query and return the result objects
    Private Function Query(ByVal strQuery As String, Optional ByVal MaxResultCount As Integer = 9999) As List(Of DataObject)
        ' Connect sets the context. Without it no proxy can be built, so the call fails as
        ' unauthorized before any network traffic.
        If m_oServiceContext Is Nothing Then
            Logger.Log("User is not authorized for executing GetListCollection.", False, Logger.TraceLevel.Error)
            Throw New UnauthorizedException(My.Resources.ERR_USERNOTAUTHORIZED, m_strUserName, "")
        End If

        ' A fresh query service proxy is built on every call; nothing is cached between queries.
        Dim DQLService As IQueryService = DirectCast(GetService(SERVICE_TYPE.QUERY_SERVICE), IQueryService)

        ' PassthroughQuery sends the DQL text as given, so callers escape literals with
        ' HandleSingleQuote before formatting the query.
        Dim oQuery As New PassthroughQuery()
        oQuery.QueryString = strQuery
        ' The query runs only against the connected repository.
        oQuery.AddRepository(m_strDocBase)

        Dim queryExec As New QueryExecution()
        queryExec.CacheStrategyType = CacheStrategyType.DefaultCache
        ' Callers pass 1 for single-row lookups, rely on the default of 9999, or pass
        ' MAX_QUERY_RESULT_FOR_OBJECT for full lists.
        queryExec.MaxResultCount = MaxResultCount

        Dim ops As OperationOptions = Nothing
        Dim result As QueryResult = DQLService.Execute(oQuery, queryExec, ops)

        ' A missing package, a missing object list or zero rows all become an empty list. Callers
        ' therefore get a list rather than Nothing and can test Count.
        If Not (result.DataPackage IsNot Nothing AndAlso result.DataPackage.DataObjects IsNot Nothing) OrElse result.DataPackage.DataObjects.Count = 0 Then
            Return New List(Of DataObject)
        Else
            Return result.DataPackage.DataObjects
        End If
    End Function

    ' Convert an array to list
    Private Sub ConvertArrayToList(Of T)(ByVal arr As T(), ByRef result As List(Of T))
        ' The target list is cleared first, so a Nothing or empty array leaves it empty rather
        ' than unchanged.
        result.Clear()

        ' Check for null or empty array.
        If arr Is Nothing OrElse arr.Length = 0 Then
            Return
        End If

        ' Loop through array.
        For Each element In arr
            result.Add(element)
        Next element

    End Sub

    ' Convert a list to array
    Private Sub ConvertListToArray(Of T)(ByVal lstObject As List(Of T), ByRef result As T())
        ' Check for null or empty array.
        If lstObject Is Nothing OrElse lstObject.Count = 0 Then
            ' A Nothing or empty list returns without assigning result, so the caller's previous
            ' array, possibly Nothing, is kept.
            Return
        End If

        result = lstObject.ToArray()

    End Sub

    ''' <summary>
    ''' Confirms the id exists as a dm_sysobject and returns the identity the query service reports.
    ''' It throws NotFoundException instead of returning Nothing, so later service calls can assume
    ''' a valid target.
    ''' </summary>
    Private Function GetSysObjectIdentity(ByVal ObjectId As String) As ObjectIdentity
        Dim strQuery As String = String.Format(GET_SYS_ID, HandleSingleQuote(ObjectId))
        Dim result As List(Of DataObject) = Query(strQuery, 1)
        If result Is Nothing OrElse result.Count <= 0 Then
            Throw New NotFoundException(String.Format(My.Resources.ERR_NOTFOUNDOBJECTID, ObjectId))
        End If
        Return result(0).Identity
    End Function

    ''' <summary>
    ''' Resolves a child by name under a parent path. The error message receives the escaped
    ''' strings, so any quote appears doubled there.
    ''' </summary>
    Private Function GetSysObjectIdentityInFolder(ByVal ObjectName As String, ByVal Parent As String) As ObjectIdentity
        ' Both values are escaped here. Because HandleSingleQuote collapses a quadrupled quote
        ' back to two, text that GetFolderByPath already escaped keeps a single doubling: a'b
        ' becomes a''b, then a''''b, then a''b again.
        ObjectName = HandleSingleQuote(ObjectName)
        Parent = HandleSingleQuote(Parent)
        Dim strQuery As String = String.Format(GET_SYS_ID_IN_FOLDER, Parent, ObjectName)
        Dim result As List(Of DataObject) = Query(strQuery, 1)
        If result Is Nothing OrElse result.Count <= 0 Then
            Throw New NotFoundException(String.Format(My.Resources.ERR_NOTFOUNDFOLDERNAME, ObjectName, Parent))
        End If
        Return result(0).Identity
    End Function

    ''' <summary>
    ''' Cabinet lookup by exact object name. It throws NotFoundException when the cabinet is absent,
    ''' unlike the public FindCabinet, which returns an empty string.
    ''' </summary>
    Private Function GetCabinetIdentity(ByVal CabinetName As String) As ObjectIdentity
        CabinetName = HandleSingleQuote(CabinetName)
        Dim strQuery As String = String.Format(FIND_CABINET, CabinetName)
        Dim result As List(Of DataObject) = Query(strQuery, 1)
        If result Is Nothing OrElse result.Count <= 0 Then
            Throw New NotFoundException(String.Format(My.Resources.ERR_NOTFOUNDCABINET, CabinetName))
        End If
        Return result(0).Identity
    End Function

    ''' <summary>
    ''' Resolves a lifecycle policy id for SendToLifecycle; an id that is not a policy fails here
    ''' with NotFoundException.
    ''' </summary>
    Private Function GetPolicyObjectIdentity(ByVal PolicyId As String) As ObjectIdentity
        Dim strQuery As String = String.Format(GET_POLICY_ID, HandleSingleQuote(PolicyId))
        Dim result As List(Of DataObject) = Query(strQuery, 1)
        If result Is Nothing OrElse result.Count <= 0 Then
            Throw New NotFoundException(String.Format(My.Resources.ERR_NOTFOUNDPOLICY, PolicyId))
        End If
        Return result(0).Identity
    End Function

    ''' <summary>
    ''' Resolves a slash path to its folder object. The last segment is the name and the text before
    ''' its slash is the parent path; an empty parent means the segment is a cabinet. For /Cab/Sub
    ''' the name is Sub and the parent /Cab, so a folder lookup runs. For /Cab the parent length is
    ''' 4-3-1=0, so the cabinet lookup is used. The identity is then fetched in full through the
    ''' object service.
    ''' </summary>
    Private Function GetFolderByPath(ByVal FolderPath As String) As DataObject
        '21852 Folder contains single quote can not be created with 7.0/7.0.1
        FolderPath = HandleSingleQuote(FolderPath)

        Dim idset As New ObjectIdentitySet()
        Dim arrSubPath As String() = FolderPath.Split(New Char() {"/"c})

        ' If there is more subpath.
        If arrSubPath.Count > 0 Then
            Dim strName As String = arrSubPath(arrSubPath.Count - 1)
            ' Drops the name and its leading slash: the path length minus the name length minus
            ' one. Paths are expected to start with a slash so this length is never negative.
            Dim strParent As String = FolderPath.Substring(0, (FolderPath.Length - strName.Length) - 1)
            Dim id As ObjectIdentity

            ' Define Identity.
            If String.IsNullOrEmpty(strParent) Then
                id = GetCabinetIdentity(strName)
            Else
                id = GetSysObjectIdentityInFolder(strName, strParent)
            End If

            ' The lookup helpers already throw when nothing matches; this check catches an
            ' identity that has no value.
            If id Is Nothing OrElse id.Value Is Nothing Then
                Throw New InvalidObject(String.Format(My.Resources.ERR_OBJECTDOESNOTEXIST, FolderPath))
            End If

            idset.Identities = New List(Of ObjectIdentity)(New ObjectIdentity() {id})

            ' Get information.
            Try
                Dim objectService As IObjectService = DirectCast(Me.GetService(SERVICE_TYPE.OBJECT_SERVICE), IObjectService)
                ' The options argument is Nothing, so the context's property profile decides which
                ' properties come back.
                Dim pkg As DataPackage = objectService.[Get](idset, Nothing)
                Return pkg.DataObjects(0)
            Catch fex As FaultException
                Logger.Log(fex.ToString(), False, Logger.TraceLevel.Error)
                ' Service faults are logged and rethrown as InvalidObject, carrying the original
                ' fault.
                Throw New InvalidObject(String.Format(My.Resources.ERR_OBJECTDOESNOTEXIST, FolderPath), fex)
            End Try
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Resolves the id first, so a missing object throws NotFoundException before the object
    ''' service is called. It then returns the full object, including the relationships list that
    ''' CreateEDocument and CreateVirtualDocument extend.
    ''' </summary>
    Private Function GetObjectByID(ByVal strObjectID As String) As DataObject
        Dim arrDataObj As DataObject
        Dim idset As ObjectIdentitySet = New ObjectIdentitySet()

        'get system object identity
        Dim id As ObjectIdentity = Me.GetSysObjectIdentity(strObjectID)

        idset.Identities = New List(Of ObjectIdentity)(New ObjectIdentity() {id})

        ' Get information.
        Try
            Dim objectService As IObjectService = DirectCast(Me.GetService(SERVICE_TYPE.OBJECT_SERVICE), IObjectService)
            Dim pkg As DataPackage = objectService.[Get](idset, Nothing)
            arrDataObj = pkg.DataObjects(0)

        Catch ex As Exception
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
            ' Logged and rethrown unchanged, so callers see the original exception type.
            Throw
        End Try
        Return arrDataObj
    End Function

    ''' <summary>
    ''' Returns the first entry of the folder's repeating r_folder_path. The id must belong to a
    ''' dm_folder, since the query reads that table.
    ''' </summary>
    Public Function GetPath(ByVal ObjecId As String) As String Implements IConnector.GetPath

        Dim strQuery As String = String.Format(GET_PATH, HandleSingleQuote(ObjecId))
        Dim result As List(Of DataObject) = Query(strQuery, 1)
        Dim strPath As StringArrayProperty = DirectCast(GetProperty(result(0).Properties.Properties, "r_folder_path"), StringArrayProperty)
        Return strPath.Values(0)

    End Function

    ''' <summary>
    ''' Returns Nothing when no property has that exact name. Callers cast the result to the
    ''' expected property subclass, so the name and kind must match what the query selects.
    ''' </summary>
    Private Function GetProperty(ByVal Propeties As List(Of [Property]), ByVal Name As String) As [Property]
        Return Propeties.FirstOrDefault(Function(x) x.Name = Name)
    End Function

    ' Handing case: folder/file/parent path contains single quote  
    Private Function HandleSingleQuote(ByVal strString As String) As String
        'handing case: a single quote appear in the string
        If strString Is Nothing OrElse Not strString.Contains("'") Then
            Return strString
        Else
            strString = strString.Replace("'", "''")
            'handing case: folder/file/parent path contains > 2 single qotes 
            If strString.Contains("''''") Then
                strString = strString.Replace("''''", "''")
            End If
            Return strString
        End If

    End Function

    ' Common function to declare an array of one element.
    Private Function DeclareArray(Of T)(ByVal item As T) As T()
        Dim arr As T() = New T(0) {}
        arr(0) = item

        Return arr
    End Function


#Region "Get Connect String"
    ''' <summary>
    ''' Builds a new remote proxy on every call from the current site URL and context; the caller
    ''' casts the Object result to the matching interface. An enum value with no case returns
    ''' Nothing.
    ''' </summary>
    Private Function GetService(ByVal serviceType As SERVICE_TYPE, Optional ByVal IsUCF As Boolean = False) As Object

        Dim serviceFactory As ServiceFactory = ServiceFactory.Instance
        ' This default behaviour list serves every service except the non-UCF object service,
        ' which replaces it below.
        Dim serviceBehaviors As New List(Of IEndpointBehavior)()

        ' Add binding behavior to handle large message (for transfering content) which is compressed.
        serviceBehaviors.Add(New WcfBindingBehavior(0, 1, 0, 0, 1, 0, False))

        ' Define service url. 
        Dim serviceUrl As String = GetServiceUrl(m_strSiteUrl)

        Select Case serviceType
            Case SERVICE_TYPE.OBJECT_SERVICE
                ' UCF transfers need their own context, so this case delegates to
                ' GetUCFObjectService and ignores the behaviours built here.
                If IsUCF Then
                    Return GetUCFObjectService()
                Else
                    ' The object service swaps in a different binding behaviour from the query and
                    ' other services; create, get, update, move and delete calls all pass through
                    ' it.
                    serviceBehaviors.Clear()
                    serviceBehaviors.Add(New WcfBindingBehavior(0, 10, 0, 0, 10, 0, False))
                    Return serviceFactory.GetRemoteService(Of IObjectService)(m_oServiceContext, "core", serviceUrl, serviceBehaviors)
                End If


            Case SERVICE_TYPE.QUERY_SERVICE
                Return serviceFactory.GetRemoteService(Of IQueryService)(m_oServiceContext, "core", serviceUrl, serviceBehaviors)
            Case SERVICE_TYPE.LIFECYCLE_SERVICE
                Return serviceFactory.GetRemoteService(Of Emc.Documentum.FS.Services.Core.Lifecycle.ILifecycleService)(m_oServiceContext, "core", serviceUrl, serviceBehaviors)
            Case SERVICE_TYPE.VIRTUAL_DOCUMENT_SERVICE
                Return serviceFactory.GetRemoteService(Of Emc.Documentum.FS.Services.Core.Vdm.IVirtualDocumentService)(m_oServiceContext, "core", serviceUrl, serviceBehaviors)
            Case SERVICE_TYPE.VERSION_CONTROL_SERVICE
                Return serviceFactory.GetRemoteService(Of IVersionControlService)(m_oServiceContext, "core", serviceUrl, serviceBehaviors)
            Case SERVICE_TYPE.WORKFLOW_SERVICE
                ' Workflow calls are routed to the bpm module rather than core.
                Return serviceFactory.GetRemoteService(Of IWorkflowService)(m_oServiceContext, "bpm", serviceUrl, serviceBehaviors)

        End Select

        Return Nothing

    End Function


    ''' <summary>
    ''' Creates a new UCF service context on each call through InitializeContext, which contacts the
    ''' server for UCF session details, and binds an object service to that context. It relies on
    ''' the user name, password and site URL stored by Connect.
    ''' </summary>
    Private Function GetUCFObjectService() As IObjectService

        Dim serviceFactory As ServiceFactory = ServiceFactory.Instance
        Dim serviceBehaviors As New List(Of IEndpointBehavior)()

        ' Add binding behavior to handle large message (for transfering content) which is compressed.
        serviceBehaviors.Add(New WcfBindingBehavior(0, 10, 0, 0, 10, 0, True))
        ' Define service url. 
        Dim serviceUrl As String = GetServiceUrl(m_strSiteUrl)

        ' The shared Base64 context is not reused here; this context carries the UCF activity
        ' information that InitializeContext collected.
        Dim svcContext As IServiceContext = InitializeContext(m_strUserName, m_strPassword, m_strDocBase, TransferMode.UCF)
        Return serviceFactory.GetRemoteService(Of IObjectService)(svcContext, "core", serviceUrl, serviceBehaviors)

    End Function
#End Region

    ''' <summary>
    ''' Looks up a process template by name and throws NotFoundException when none exists; both
    ''' workflow senders call it first.
    ''' </summary>
    Private Function FindWorkflow(ByVal ProcessName As String) As ObjectIdentity
        ProcessName = HandleSingleQuote(ProcessName)
        Dim strQuery As String = String.Format(FIND_WORKFLOW, ProcessName)
        Dim result As List(Of DataObject) = Query(strQuery, 1)
        If result Is Nothing OrElse result.Count = 0 Then
            Throw New NotFoundException(String.Format(My.Resources.ERR_WORKFLOWDOESNOTEXIST, ProcessName))
        End If
        Return result(0).Identity
    End Function

    ''' <summary>
    ''' Returns the first folder listed in the object's i_folder_id, or an empty string when the
    ''' object or its folder list is missing. CreateVirtualDocument and UpdateDocument use the
    ''' result as the storage location for new parts.
    ''' </summary>
    Private Function GetParentFolderID(ByVal strDocID As String) As String
        Dim strQuery As String = String.Format(GET_PARENT_FOLDER, HandleSingleQuote(strDocID))
        Dim result As List(Of DataObject) = Query(strQuery, 1)
        If result Is Nothing OrElse result.Count = 0 Then
            Return String.Empty
        Else
            Dim folderIds As StringArrayProperty = DirectCast(GetProperty(result(0).Properties.Properties, "i_folder_id"), StringArrayProperty)
            If folderIds Is Nothing OrElse folderIds.Values.Count = 0 Then
                Return String.Empty
            Else
                Return folderIds.Values(0)
            End If
        End If
    End Function

    ' Create an embedded document as a child of the parent virtual document
    Private Function CreateEDocument(ByVal strName As String, ByVal strFilePath As String, ByVal strDocType As String, ByVal strType As String, ByVal strParentDocID As String, ByVal strStorageLoc As String, ByVal strPermission As String, ByVal lstAttributes As List(Of IBackendField), ByVal strSymbolicLabel As String, ByVal bFullText As Boolean, ByVal bIsUCF As Boolean, ByVal bUseDocIDForObjName As Boolean) As String
        ' Builds one embedded part: a new document holding a single primary content file, filed in
        ' strStorageLoc. When a parent id is given, the document is then linked as a child of that
        ' parent virtual document, and finally it is given the symbolic label.
        Dim dpkg As New DataPackage()
        Dim dataObj As DataObject
        Dim fileContent As Content
        Dim strExtension As String
        Dim listContent As New List(Of Content)

        strExtension = strFilePath.Substring(strFilePath.LastIndexOf(".") + 1)
        ' When bUseDocIDForObjName is set, the parent id is passed as the name. Callers set it
        ' only when their parent id is empty and the part is the first one, so the name handed
        ' over is empty and CreateDataObject falls back to the object_name field or Untitled.
        dataObj = CreateDataObject(True, strDocType, strPermission, lstAttributes, strSymbolicLabel, bFullText, If(bUseDocIDForObjName, strParentDocID, strName))

        Dim refshipItem As New ReferenceRelationship()
        ' strStorageLoc must be an object id, not a path; it is wrapped directly without a lookup.
        Dim objID As New ObjectId(strStorageLoc)
        Dim idStd As New ObjectIdentity(objID, m_strDocBase)
        refshipItem.Target = idStd
        refshipItem.Name = "folder"
        refshipItem.TargetRole = "parent"
        dataObj.Relationships = New List(Of Relationship)(New Relationship() {refshipItem})

        Dim contentPro As New StringProperty
        contentPro.Name = "a_content_type"
        contentPro.Value = strType
        ' a_content_type carries the part's format.
        dataObj.Properties.Properties.Add(contentPro)

        ' Embedded content is added as primary content, not as a rendition.
        fileContent = CreateContent(strFilePath, False, strType, bIsUCF)
        listContent.Add(fileContent)
        dataObj.Contents = listContent
        dpkg.DataObjects.Add(dataObj)

        Dim strDocId As String
        ' The proxy is chosen by bIsUCF so the content travels through the matching transfer mode;
        ' the same proxy later updates the parent.
        Dim objectService As IObjectService = DirectCast(GetService(SERVICE_TYPE.OBJECT_SERVICE, bIsUCF), IObjectService)
        Dim pkg As DataPackage = objectService.Create(dpkg, Nothing)

        ' With no parent id, the new document stays standalone and only the folder link applies.
        If Not String.IsNullOrEmpty(strParentDocID) Then
            Dim vDocRefshipItem As New ReferenceRelationship()
            ' The parent is re-read in full, so the update sends its current relationships plus
            ' the new child link.
            Dim vDocDataObj As DataObject = GetObjectByID(strParentDocID)
            vDocRefshipItem.Target = pkg.DataObjects(0).Identity
            vDocRefshipItem.Name = "virtual_document"
            vDocRefshipItem.TargetRole = "child"
            vDocDataObj.Relationships.Add(vDocRefshipItem)
            Dim i As Integer = 1
            ' Up to 50 update attempts are made. A failure that IsRetryException recognises sleeps
            ' 100 ms and tries again, so at most 49 waits, about 4.9 seconds, come before the
            ' final attempt. Any other failure, or a retryable one on attempt 50, is logged and
            ' thrown as CreateDocumentException.
            Do
                Try
                    Dim updatedPkg As DataPackage = objectService.Update(New DataPackage(vDocDataObj), Nothing)
                    Exit Do
                Catch ex As Exception
                    If IsRetryException(ex) AndAlso i < 50 Then
                        Thread.Sleep(100)
                    Else
                        Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
                        Throw New CreateDocumentException(My.Resources.ERR_CREATEDOCFAILED, ex)
                    End If
                End Try
                i = i + 1
            Loop While i <= 50
        End If

        ' The id comes from the package returned by Create, not from the parent update.
        strDocId = DirectCast(pkg.DataObjects(0).Identity.Value, ObjectId).Id
        ' MarkObject checks the document out and back in to attach the label without changing its
        ' version.
        If Not String.IsNullOrEmpty(strSymbolicLabel) Then MarkObject(strDocId, strSymbolicLabel)
        Return strDocId
    End Function

    ''' <summary>
    ''' Assembles an unsaved DataObject. The identity carries only the repository name, so the
    ''' server assigns the id; the object gets the requested type, one property per field, optional
    ''' ACL properties and a_full_text. lstAttributes, strPermission and strName must not be
    ''' Nothing, since they are iterated or trimmed.
    ''' </summary>
    Private Function CreateDataObject(ByVal bVDoc As Boolean, ByVal strType As String, ByVal strPermission As String, ByVal lstAttributes As List(Of IBackendField), ByVal strSymbolicLabel As String, ByVal bFullText As Boolean, Optional ByVal strName As String = "") As DataObject
        Dim dataObj As New DataObject()
        Dim objIdentity As New ObjectIdentity()
        objIdentity.RepositoryName = m_strDocBase
        dataObj.Identity = objIdentity
        If Not String.IsNullOrEmpty(strType) Then dataObj.Type = strType

        Dim pset As New PropertySet()
        Dim propertySet As New PropertySet()
        Dim propLst As New List(Of [Property])
        Dim strProp As New StringProperty()
        Dim fullTextProp As StringProperty

        ' Field order is preserved. A field whose name contains object_name becomes a single
        ' object_name property, whatever the field's own name is.
        For Each attr As IBackendField In lstAttributes
            If attr.Name.IndexOf(DCTM_OBJECT_NAME) >= 0 Then
                Dim attrName As New StringProperty
                attrName.Name = DCTM_OBJECT_NAME
                ' An explicit name wins; otherwise the field value is used, and if that is empty,
                ' Untitled. For strName "" and a field value of "", the property becomes Untitled.
                If String.IsNullOrEmpty(strName.Trim()) Then
                    If Not String.IsNullOrEmpty(CStr(attr.Value)) Then
                        attrName.Value = CStr(attr.Value)
                    Else
                        attrName.Value = DCTM_UNTITLED
                    End If
                Else
                    attrName.Value = strName
                End If
                propLst.Add(attrName)
            Else
                Dim propAttri As [Property] = Nothing
                Select Case attr.Type
                    Case IBackendField.TypeEnum.ArrayOfBooleans, IBackendField.TypeEnum.ArrayOfStrings, IBackendField.TypeEnum.ArrayOfIntegers, _
                     IBackendField.TypeEnum.ArrayOfDoubles, IBackendField.TypeEnum.ArrayOfDates
                        ' Array fields are expanded by SupportArrayDataType. A False result, which
                        ' comes only from an unparsable date, aborts building the whole object.
                        If Not SupportArrayDataType(attr, propAttri) Then
                            Throw New Exception(String.Format(My.Resources.ERR_CANNOTCONVERTTYPE, attr.Type.ToString()))
                        End If
                        propLst.Add(propAttri)
                    Case IBackendField.TypeEnum.Boolean
                        Dim propAttrii As New BooleanProperty()
                        propAttrii.Name = attr.Name
                        propAttrii.Value = CBool(attr.Value)
                        propLst.Add(propAttrii)
                    Case IBackendField.TypeEnum.Integer, IBackendField.TypeEnum.Double
                        Dim propAttrii As New NumberProperty()
                        propAttrii.Name = attr.Name
                        ' Item takes the raw value, so integers and doubles share one
                        ' NumberProperty path.
                        propAttrii.Item = attr.Value
                        propLst.Add(propAttrii)
                    Case IBackendField.TypeEnum.Date
                        Dim propAttrii As New DateProperty
                        propAttrii.Name = attr.Name
                        propAttrii.Value = CDate(attr.Value)
                        propLst.Add(propAttrii)
                    Case IBackendField.TypeEnum.String
                        Dim propAttrii As New StringProperty
                        propAttrii.Name = attr.Name
                        propAttrii.Value = CStr(attr.Value)
                        propLst.Add(propAttrii)
                    ' Any other field type is sent as a string.
                    Case Else
                        Dim propAttrii As New StringProperty
                        propAttrii.Name = attr.Name
                        propAttrii.Value = CStr(attr.Value)
                        propLst.Add(propAttrii)
                End Select
            End If
        Next

        ' When a permission set is named, its owner from GetACLOwner is sent as acl_domain; an
        ' unknown ACL name yields an empty domain string.
        If Not String.IsNullOrEmpty(strPermission.Trim()) Then
            Dim aclName As New StringProperty
            aclName.Name = "acl_name"
            aclName.Value = strPermission
            propLst.Add(aclName)

            Dim aclDomain As New StringProperty
            Dim strOwner As String = GetACLOwner(strPermission)
            aclDomain.Name = "acl_domain"
            aclDomain.Value = strOwner
            propLst.Add(aclDomain)
        End If

        fullTextProp = New StringProperty
        fullTextProp.Name = "a_full_text"
        ' Stored as the text True or False, unlike UpdateDocument, which writes a BooleanProperty.
        fullTextProp.Value = bFullText.ToString()
        propLst.Add(fullTextProp)

        propertySet.Properties = propLst
        dataObj.Properties = propertySet
        Return dataObj
    End Function

    ''' <summary>
    ''' Converts an array-typed field into the matching array property and names it after the field.
    ''' Integers and doubles both become NumberArrayProperty, and ArrayOfStrings falls to the Case
    ''' Else string branch. An empty value adds one default element: False, 0, the current time or
    ''' "0". The function returns False only when a date piece fails to parse, and an oProperty
    ''' passed in is reused and appended to.
    ''' </summary>
    Private Function SupportArrayDataType(ByVal oAttribute As IBackendField, ByRef oProperty As [Property]) As Boolean
        ' ToString of an array returns its type name, so the empty-value branches fire only when
        ' the value's text is empty, such as an empty string.
        Dim strValue As String = oAttribute.Value.ToString()

        Select Case oAttribute.Type
            Case IBackendField.TypeEnum.ArrayOfBooleans
                If oProperty Is Nothing Then oProperty = New BooleanArrayProperty()
                If String.IsNullOrEmpty(strValue) Then
                    DirectCast(oProperty, BooleanArrayProperty).Values.Add(False)
                Else
                    ' Non-empty values must really be arrays of the exact element type, since
                    ' DirectCast performs no conversion.
                    Dim arrBoolean As Boolean() = DirectCast(oAttribute.Value, Boolean())
                    For i As Integer = 0 To arrBoolean.Length - 1
                        DirectCast(oProperty, BooleanArrayProperty).Values.Add(arrBoolean(i))
                    Next
                End If
            Case IBackendField.TypeEnum.ArrayOfIntegers
                If oProperty Is Nothing Then oProperty = New NumberArrayProperty()
                If String.IsNullOrEmpty(strValue) Then
                    DirectCast(oProperty, NumberArrayProperty).Values.Add(0)
                Else
                    Dim arrInteger As Integer() = DirectCast(oAttribute.Value, Integer())
                    For i As Integer = 0 To arrInteger.Length - 1
                        DirectCast(oProperty, NumberArrayProperty).Values.Add(arrInteger(i))
                    Next
                End If
            Case IBackendField.TypeEnum.ArrayOfDoubles
                If oProperty Is Nothing Then oProperty = New NumberArrayProperty()
                If String.IsNullOrEmpty(strValue) Then
                    DirectCast(oProperty, NumberArrayProperty).Values.Add(0)
                Else
                    Dim arrDouble As Double() = DirectCast(oAttribute.Value, Double())
                    Dim dUpper As Double = arrDouble.Length - 1
                    ' The loop counter is a Double and is converted back to Integer to index the
                    ' array.
                    For dIndex As Double = 0 To dUpper
                        DirectCast(oProperty, NumberArrayProperty).Values.Add(arrDouble(CInt(dIndex)))
                    Next
                End If
            Case IBackendField.TypeEnum.ArrayOfDates
                If oProperty Is Nothing Then oProperty = New DateArrayProperty()
                If String.IsNullOrEmpty(strValue) Then
                    DirectCast(oProperty, DateArrayProperty).Values.Add(DateTime.Now)
                Else
                    ' Dates arrive as one delimited string split on the field's Splitter
                    ' character. With a comma splitter, the text x,,y yields three pieces and the
                    ' empty middle one is skipped. The first piece that TryParse rejects ends the
                    ' method with False.
                    Dim arrDates As String() = oAttribute.Value.ToString().Split(New Char() {CChar(oAttribute.Splitter)})
                    Dim dtValue As DateTime
                    For i As Integer = 0 To arrDates.Length - 1
                        If String.IsNullOrEmpty(arrDates(i)) Then
                            Continue For
                        End If
                        If DateTime.TryParse(arrDates(i), dtValue) Then
                            DirectCast(oProperty, DateArrayProperty).Values.Add(dtValue)
                        Else
                            Return False
                        End If
                    Next
                End If
            Case Else
                If oProperty Is Nothing Then oProperty = New StringArrayProperty()
                If String.IsNullOrEmpty(strValue) Then
                    DirectCast(oProperty, StringArrayProperty).Values.Add(CStr(0))
                Else
                    Dim arrString As String() = DirectCast(oAttribute.Value, String())
                    For i As Integer = 0 To arrString.Length - 1
                        DirectCast(oProperty, StringArrayProperty).Values.Add(arrString(i))
                    Next
                End If
        End Select

        ' Reached by every successful branch; the caller then adds the named property.
        oProperty.Name = oAttribute.Name
        Return True
    End Function

    ''' <summary>
    ''' Builds non-UCF content without reading the file. The value is 1000 dollar signs, then
    ''' DocumentumMtomMessageEncoder.FileSig, the file path and FileSig again, all encoded as UTF-8
    ''' bytes. The bytes therefore carry the path between two FileSig markers rather than the file's
    ''' data.
    ''' </summary>
    Private Function CreateBinaryContent(ByVal strFilePath As String, ByVal bIsRendition As Boolean, ByVal strFormat As String) As Content
        Dim binContent As New BinaryContent()
        Dim strPadding As New String("$"c, 1000)
        Dim strValue As String = strPadding & DocumentumMtomMessageEncoder.FileSig & strFilePath & DocumentumMtomMessageEncoder.FileSig
        binContent.Value = System.Text.Encoding.UTF8.GetBytes(strValue)
        binContent.Format = strFormat
        ' The Client rendition type marks the content as a rendition instead of the primary
        ' content.
        If bIsRendition Then
            binContent.renditionTypeSpecified = True
            binContent.RenditionType = RenditionType.Client
        End If
        Return binContent
    End Function

    ''' <summary>
    ''' Wraps the file path in a FileContent with the given format, marking it as a client rendition
    ''' when asked.
    ''' </summary>
    Private Function CreateFileContent(ByVal strFilePath As String, ByVal bIsRendition As Boolean, ByVal strFormat As String) As Content
        Dim oFileContent As New FileContent(strFilePath, strFormat)
        If bIsRendition Then
            oFileContent.renditionTypeSpecified = True
            oFileContent.RenditionType = RenditionType.Client
        End If
        Return oFileContent
    End Function

    ''' <summary>
    ''' Picks the content class by transfer mode. Callers pass the same flag to GetService, so the
    ''' content matches the proxy that sends it.
    ''' </summary>
    Private Function CreateContent(ByVal strFilePath As String, ByVal bIsRendition As Boolean, ByVal strFormat As String, ByVal isUCF As Boolean) As Content
        If isUCF Then
            Return CreateUCFContent(strFilePath, bIsRendition, strFormat)
        Else
            Return CreateBinaryContent(strFilePath, bIsRendition, strFormat)
        End If
    End Function

    ''' <summary>
    ''' UcfContent refers to the local path and is paired with the UCF object service and context.
    ''' </summary>
    Private Function CreateUCFContent(ByVal strFilePath As String, ByVal bIsRendition As Boolean, ByVal strFormat As String) As Content
        Dim oUcfContent As New UcfContent(strFilePath, strFormat)
        If bIsRendition Then
            oUcfContent.renditionTypeSpecified = True
            oUcfContent.RenditionType = RenditionType.Client
        End If
        Return oUcfContent
    End Function

    ''' <summary>
    ''' Moves the document between two folders through the object service. It returns the id
    ''' reported for the moved object, or an empty string when the response has none. All three ids
    ''' are verified first, so any missing one throws NotFoundException before the move.
    ''' </summary>
    Private Function ChangeDocumentLocation(ByVal DocId As String, ByVal CurrentLocationId As String, ByVal NewLocationId As String) As String
        Dim oIdentity As ObjectIdentity = GetSysObjectIdentity(CurrentLocationId)
        Dim sourceLocation As New ObjectLocation()
        sourceLocation.Identity = oIdentity

        oIdentity = GetSysObjectIdentity(NewLocationId)
        Dim targetLocation As New ObjectLocation()
        targetLocation.Identity = oIdentity

        oIdentity = GetSysObjectIdentity(DocId)
        Dim idset As New ObjectIdentitySet()
        idset.Identities = New List(Of ObjectIdentity)(New ObjectIdentity() {oIdentity})

        Dim objectService As IObjectService = DirectCast(GetService(SERVICE_TYPE.OBJECT_SERVICE), IObjectService)
        Dim pkg As DataPackage = objectService.Move(idset, sourceLocation, targetLocation, New DataPackage(), Nothing)
        If pkg Is Nothing OrElse pkg.DataObjects Is Nothing OrElse pkg.DataObjects.Count = 0 Then
            Return String.Empty
        Else
            Return DirectCast(pkg.DataObjects(0).Identity.Value, ObjectId).Id
        End If
    End Function

    ''' <summary>
    ''' Attaches a symbolic label by checking the document in with SameVersion. An already
    ''' checked-out document is checked in as it is; otherwise it is checked out first. The label
    ''' list holds exactly strSymLabel.
    ''' </summary>
    Private Sub MarkObject(ByVal DocId As String, ByVal strSymLabel As String)
        Dim oIdentity As ObjectIdentity = GetSysObjectIdentity(DocId)
        Dim dataObjs As New DataPackage()
        Dim svcVersionControl As IVersionControlService = DirectCast(GetService(SERVICE_TYPE.VERSION_CONTROL_SERVICE), IVersionControlService)
        Dim idset As New ObjectIdentitySet()
        idset.Identities.Add(oIdentity)
        ' Checkout state decides whether a Checkout call is needed, so an object that is already
        ' checked out is not checked out again.
        Dim checkoutInfo As List(Of CheckoutInfo) = svcVersionControl.GetCheckoutInfo(idset)
        Dim pkg As DataPackage

        If checkoutInfo.Count > 0 AndAlso checkoutInfo(0).IsCheckedOut Then
            Dim dataObj As New DataObject()
            dataObj.Identity = oIdentity
            dataObjs.DataObjects.Add(dataObj)
        Else
            dataObjs = svcVersionControl.Checkout(idset, Nothing)
        End If

        pkg = svcVersionControl.Checkin(dataObjs, VersionStrategy.SameVersion, False, New List(Of String)(New String() {strSymLabel}), Nothing)
    End Sub

    ''' <summary>
    ''' Creates a new version by checking in with the given strategy, defaulting to SameVersion. It
    ''' returns the identity of the checked-in object, or Nothing when the response is empty. A
    ''' virtual document's children are listed before checkout so their checkouts can be cancelled
    ''' right after the parent is checked out.
    ''' </summary>
    Private Function IncreaseVersion(ByVal DocId As String, Optional ByVal oVersionType As VersionStrategy = VersionStrategy.SameVersion) As ObjectIdentity
        Dim oIdentity As ObjectIdentity = GetSysObjectIdentity(DocId)
        Dim dataObjs As New DataPackage()
        Dim svcVersionControl As IVersionControlService = DirectCast(GetService(SERVICE_TYPE.VERSION_CONTROL_SERVICE), IVersionControlService)

        'cancel checkout for child sub document
        Dim listChildIds As List(Of String) = GetListOfChild(DocId)
        Dim childIds As ObjectIdentitySet = Nothing
        ' Child identities are built without existence checks, from ids the query has just
        ' returned.
        If listChildIds.Count > 0 Then childIds = GetIdentitySetCancelCheckout(listChildIds)

        Dim idset As New ObjectIdentitySet()
        idset.Identities.Add(oIdentity)
        Dim checkoutInfo As List(Of CheckoutInfo) = svcVersionControl.GetCheckoutInfo(idset)
        Dim pkg As DataPackage

        If checkoutInfo.Count > 0 AndAlso checkoutInfo(0).IsCheckedOut Then
            Dim dataObj As New DataObject()
            dataObj.Identity = oIdentity
            dataObjs.DataObjects.Add(dataObj)
        Else
            dataObjs = svcVersionControl.Checkout(idset, Nothing)
            ' Only the fresh-checkout path cancels child checkouts; a parent that was already
            ' checked out leaves its children as they are.
            If childIds IsNot Nothing Then svcVersionControl.CancelCheckout(childIds)
        End If

        pkg = svcVersionControl.Checkin(dataObjs, oVersionType, False, New List(Of String)(New String() {String.Empty}), Nothing)
        If pkg Is Nothing OrElse pkg.DataObjects Is Nothing OrElse pkg.DataObjects.Count = 0 Then
            Return Nothing
        Else
            Return pkg.DataObjects(0).Identity
        End If
    End Function

    ''' <summary>
    ''' Builds identities straight from id strings for CancelCheckout, tagging each as an ObjectId
    ''' in the connected repository without querying it.
    ''' </summary>
    Private Function GetIdentitySetCancelCheckout(ByVal strObjectIdList As List(Of String)) As ObjectIdentitySet
        Dim idset As New ObjectIdentitySet()
        For Each strObjectId As String In strObjectIdList
            Dim oIdentity As New ObjectIdentity()
            Dim oId As New ObjectId()
            oId.Id = strObjectId
            oIdentity.Value = oId
            oIdentity.RepositoryName = DocBase
            oIdentity.ValueType = ObjectIdentityType.ObjectId
            oIdentity.valueTypeSpecified = True
            idset.Identities.Add(oIdentity)
        Next
        Return idset
    End Function

    ''' <summary>
    ''' Lists the ids of the virtual document's dm_document components, excluding the document
    ''' itself, with an effectively unlimited row cap. An ordinary document yields an empty list.
    ''' </summary>
    Private Function GetListOfChild(ByVal DocId As String) As List(Of String)
        Dim strQuery As String = String.Format(GET_ALL_DOCUMENT_IN_VIRTUAL_DOCUMENT, HandleSingleQuote(DocId))
        Dim result As List(Of DataObject) = Query(strQuery, MAX_QUERY_RESULT_FOR_OBJECT)
        Return result.ConvertAll(Of String)(Function(obj As DataObject) DirectCast(obj.Identity.Value, ObjectId).Id)
    End Function

    ''' <summary>
    ''' Reads the template's ProcessInfo, whose packages SendToWorkflow and SendToDistributionList
    ''' fill before starting it.
    ''' </summary>
    Private Function GetProcessInfo(ByVal oObjectIdentity As ObjectIdentity) As Bpm.ProcessInfo
        Dim svcWorkflow As IWorkflowService = DirectCast(GetService(SERVICE_TYPE.WORKFLOW_SERVICE), IWorkflowService)
        Return svcWorkflow.GetProcessInfo(oObjectIdentity)
    End Function

    ''' <summary>
    ''' Asks version control for the current version of the object with this id and returns that
    ''' version's id. The identity is built directly, so an unknown id fails inside the service
    ''' call.
    ''' </summary>
    Private Function GetCurrentVersionId(ByVal strDocID As String) As String
        Dim oIdentity As New ObjectIdentity()
        Dim oId As New ObjectId()
        oId.Id = strDocID
        oIdentity.RepositoryName = DocBase
        oIdentity.Value = oId
        oIdentity.ValueType = ObjectIdentityType.ObjectId
        oIdentity.valueTypeSpecified = True

        Dim idset As New ObjectIdentitySet()
        idset.Identities = New List(Of ObjectIdentity)()
        idset.Identities.Add(oIdentity)

        Dim svcVersionControl As IVersionControlService = DirectCast(GetService(SERVICE_TYPE.VERSION_CONTROL_SERVICE), IVersionControlService)
        Dim pkg As DataPackage = svcVersionControl.GetCurrent(idset, Nothing)
        Return DirectCast(pkg.DataObjects(0).Identity.Value, ObjectId).Id
    End Function

    ''' <summary>
    ''' Extracts the id from a dropdown key of the form id - name by cutting just before the
    ''' character that precedes the first dash. For 0b01 - Docs the dash is at 5, so Substring(0, 4)
    ''' gives 0b01. Keys without a dash, or starting with one, are returned trimmed in full, and the
    ''' ByRef key itself is not changed.
    ''' </summary>
    Private Function GetObjectID(ByRef strKey As String) As String
        Dim iPos As Short = CShort(strKey.IndexOf("-"))
        If iPos > 0 Then
            Return strKey.Substring(0, iPos - 1).Trim()
        Else
            Return strKey.Trim()
        End If
    End Function

    ''' <summary>
    ''' Deletes the listed objects in one call with IsDeleteVdm set. Each id is resolved first,
    ''' outside the Try, so a missing object throws NotFoundException before anything is deleted. A
    ''' failure of the delete itself is only logged and swallowed.
    ''' </summary>
    Private Sub DeleteDocuments(ByVal lstDocIDToDelete As List(Of String))
        Dim idset As New ObjectIdentitySet()
        Dim idList As New List(Of ObjectIdentity)
        Dim delProfile As DeleteProfile
        Dim ops As OperationOptions

        For i As Integer = 0 To lstDocIDToDelete.Count - 1
            Dim oIdentity As ObjectIdentity = GetSysObjectIdentity(lstDocIDToDelete(i))
            idList.Add(oIdentity)
        Next

        idset.Identities = idList
        delProfile = New DeleteProfile()
        delProfile.IsDeleteVdm = True
        ops = New OperationOptions()
        ops.Profiles.Add(delProfile)

        Try
            Dim objectService As IObjectService = DirectCast(GetService(SERVICE_TYPE.OBJECT_SERVICE), IObjectService)
            objectService.Delete(idset, ops)
        Catch ex As Exception
            Logger.Log(ex, False, Logger.TraceLevel.Error)
        End Try
    End Sub

#End Region

#Region "IConnector Members"

    ' using for TCN/C360
    Public Sub New()


    End Sub

    ''' <summary>
    ''' Stores the optional crypto helper used by Connect. The parameterless constructor leaves it
    ''' Nothing, so credentials are then used as given.
    ''' </summary>
    Public Sub New(ByVal galtarixCrypto As AscentDataCrypto)

        Me.New()
        m_oGaltarixCrypto = galtarixCrypto
    End Sub

    ''' <summary>
    ''' The getter reads uriSiteURL, which starts as Nothing, so it needs a prior Connect or set.
    ''' The setter does not update m_strSiteUrl, which is what service endpoints are built from.
    ''' </summary>
    Public Property SiteUrl() As String Implements IConnector.SiteUrl
        Get
            Return uriSiteURL.OriginalString
        End Get
        Set(ByVal value As String)
            uriSiteURL = New Uri(value)
        End Set
    End Property

    ''' <summary>
    ''' Writes go straight to the field that Query and Connect use. Setting it does not
    ''' re-authenticate, and GetCabinets filters by this name.
    ''' </summary>
    Public Property UserName() As String Implements IConnector.UserName
        Get
            Return m_strUserName
        End Get
        Set(ByVal value As String)
            m_strUserName = value
        End Set
    End Property

    ''' <summary>
    ''' Changing this after Connect redirects queries and new identities to another repository,
    ''' while the service context still names the old one.
    ''' </summary>
    Public Property DocBase() As String Implements IConnector.DocBase
        Get
            Return m_strDocBase
        End Get
        Set(ByVal value As String)
            m_strDocBase = value
        End Set
    End Property

    Public ReadOnly Property IsConnected() As Boolean Implements IConnector.IsConnected
        Get
            Return bIsConnected
        End Get
    End Property


    ''' <summary>
    ''' DocBase ID should be checked when setup Indexsetup
    ''' </summary>
    Public ReadOnly Property DocBaseID() As String Implements IConnector.DocBaseID
        Get
            ' Looks up the repository configuration object by the repository's name and returns
            ' r_docbase_id as text; every read runs a query.
            Dim strObjectName As String = HandleSingleQuote(m_strDocBase)

            Dim strQuery As String = String.Format("select r_docbase_id,r_object_id from dm_docbase_config where object_name ='{0}'", strObjectName)
            Dim result As List(Of DataObject) = Query(strQuery, 1)
            ' Query returns an empty list rather than Nothing, so Count alone detects a missing
            ' configuration.
            If result.Count = 0 Then
                Throw New NotFoundException(String.Format(My.Resources.ERR_NOTFOUNDDOCBASE, m_strDocBase))
            End If
            ' r_docbase_id comes back as a NumberProperty, and Item holds the raw number.
            Dim docbaseProp As NumberProperty = DirectCast(GetProperty(result(0).Properties.Properties, "r_docbase_id"), NumberProperty)

            Return docbaseProp.Item.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Connection for multiple calls
    ''' </summary>
    Public Sub Connect(ByVal username As String, ByVal password As String, ByVal docbase As String, ByVal siteURL As Uri, Optional ByVal withEncript As Boolean = True) Implements IConnector.Connect

        ' With withEncript set, credentials are decrypted only when a crypto helper was supplied;
        ' without one, the given strings are used unchanged.
        If withEncript Then
            m_strUserName = If(m_oGaltarixCrypto Is Nothing, username, m_oGaltarixCrypto.Decrypt(username))
            m_strPassword = If(m_oGaltarixCrypto Is Nothing, password, m_oGaltarixCrypto.Decrypt(password))
        Else
            m_strUserName = username
            m_strPassword = password
        End If
        m_strDocBase = docbase
        ' AbsoluteUri normalises the site address that every later endpoint is built from.
        m_strSiteUrl = siteURL.AbsoluteUri
        uriSiteURL = siteURL

        Dim serviceFactory As ServiceFactory = ServiceFactory.Instance
        ' The context is stored before the credentials are checked, so after a failed check it
        ' stays assigned while bIsConnected remains False.
        m_oServiceContext = InitializeContext(m_strUserName, m_strPassword, m_strDocBase, TransferMode.BASE64)

        Dim serviceBehavior As New List(Of IEndpointBehavior)()

        ' Add binding behavior to handle large messages (for transfer content) which may compress or not compress message.
        serviceBehavior.Add(New WcfBindingBehavior(0, 1, 0, 0, 1, 0, False))

        Dim serviceUrl As String = GetServiceUrl(m_strSiteUrl)
        ' The check builds its own query service proxy with the same endpoint and default
        ' behaviour that GetService uses.
        Dim DQLService As IQueryService = serviceFactory.GetRemoteService(Of IQueryService)(m_oServiceContext, "core", serviceUrl, serviceBehavior)

        Dim query As New PassthroughQuery()
        ' Matches on user_login_name with RETURN_TOP 1, and a returned row is taken as proof of a
        ' valid login.
        query.QueryString = String.Format("select r_object_id from dm_user WHERE user_login_name='{0}' ENABLE(RETURN_TOP 1, OPTIMIZE_TOP 1)", HandleSingleQuote(m_strUserName))

        query.AddRepository(docbase)
        Dim queryExec As New QueryExecution()
        queryExec.CacheStrategyType = CacheStrategyType.DefaultCache
        Dim ops As OperationOptions = Nothing
        Dim result As QueryResult = DQLService.Execute(query, queryExec, ops)
        ' A missing package or zero rows counts as failure.
        Dim boolRes As Boolean = IIf(result.DataPackage Is Nothing OrElse result.DataPackage.DataObjects.Count = 0, False, True)
        If Not boolRes Then
            ' UnauthorizedException is raised with an empty inner exception and the user name.
            Throw New UnauthorizedException(My.Resources.ERR_USERNOTAUTHORIZED, New Exception, m_strUserName, "")
        End If
        bIsConnected = True

    End Sub

    ''' <summary>
    ''' Shared, so GetDocBaseList can call it without an instance. It appends services with exactly
    ''' one slash: a site ending in /app or in /app/ both become .../app/services.
    ''' </summary>
    Private Shared Function GetServiceUrl(ByVal strSiteUrl As String) As String
        If strSiteUrl.EndsWith("/") Then
            Return strSiteUrl + "services"
        Else
            Return strSiteUrl + "/services"
        End If
    End Function

    ''' <summary>
    ''' Builds a context holding the repository credentials, a content transfer profile for the
    ''' requested mode and a property profile. PropertyFilterMode.All makes returned objects carry
    ''' every property. UpdateDocument, GetPath and the listing methods depend on that when they
    ''' look properties up by name.
    ''' </summary>
    Private Function InitializeContext(ByVal username As String, ByVal password As String, ByVal docbase As String, ByVal oTransferMode As TransferMode) As IServiceContext

        Dim contextFactory As ContextFactory = ContextFactory.Instance
        Dim context As IServiceContext = contextFactory.NewContext()

        ' Add repository identity.
        Dim repositoryIdentity As New RepositoryIdentity()

        repositoryIdentity.RepositoryName = docbase
        repositoryIdentity.UserName = username
        repositoryIdentity.Password = password

        context.AddIdentity(repositoryIdentity)

        ' Add content transfer profile.
        Dim contentProfile As New ContentTransferProfile()

        ' Base64 is the mode Connect uses. MTOM also sets a fixed geolocation string, and UCF
        ' additionally needs activity details from the server.
        Select Case oTransferMode
            Case TransferMode.BASE64
                contentProfile.TransferMode = ContentTransferMode.Base64
            Case TransferMode.MTOM
                contentProfile.TransferMode = ContentTransferMode.Mtom
                contentProfile.Geolocation = "Pleasanton"
            Case TransferMode.UCF
                contentProfile.TransferMode = ContentTransferMode.Ucf
                ' Create contentTransfer options. 
                Dim activityInfo As New ActivityInfo(True)

                Dim strSvcUrl As String = GetServiceUrl(m_strSiteUrl)
                Try


                    ' The UCF connection is opened against the core module URL and supplies the
                    ' activity id, session id, deployment id and cookies. Any failure is logged
                    ' and rethrown, so no half-filled UCF profile is returned.
                    Dim connection As New UcfConnection(New Uri(strSvcUrl + "/core"))
                    activityInfo.ActivityId = connection.GetUcfId()
                    activityInfo.SessionId = connection.GetJsessionId()
                    activityInfo.TargetDeploymentId = connection.GetDeploymentId()
                    activityInfo.AddCookies(connection.GetCookies())
                Catch ex As Exception
                    Logger.Log(ex, False, Logger.TraceLevel.Error)
                    Throw
                End Try
                contentProfile.ActivityInfo = activityInfo
        End Select
        context.SetProfile(contentProfile)

        ' Add property profile.

        Dim propertyProfile As New PropertyProfile()

        propertyProfile.FilterMode = PropertyFilterMode.All
        context.SetProfile(propertyProfile)

        Return context
    End Function

    ''' <summary>
    ''' Public variant of the cabinet lookup: it returns an empty string instead of throwing when no
    ''' cabinet has this name.
    ''' </summary>
    Public Function FindCabinet(ByVal CabinetName As String) As String Implements IConnector.FindCabinet
        CabinetName = HandleSingleQuote(CabinetName)
        Dim strQuery As String = String.Format(FIND_CABINET, CabinetName)
        Dim result As List(Of DataObject) = Query(strQuery, 1)
        If result Is Nothing OrElse result.Count = 0 Then
            Return String.Empty
        Else
            Return DirectCast(result(0).Identity.Value, ObjectId).Id
        End If
    End Function

    ''' <summary>
    ''' Returns the dm_type object id for a type name, or an empty string.
    ''' </summary>
    Public Function FindObjectType(ByVal UserInput As String) As String Implements IConnector.FindObjectType
        UserInput = HandleSingleQuote(UserInput)
        Dim strQuery As String = String.Format(FIND_OBJECT_TYPE, UserInput)
        Dim result As List(Of DataObject) = Query(strQuery, 1)
        If result Is Nothing OrElse result.Count = 0 Then
            Return String.Empty
        Else
            Return DirectCast(result(0).Identity.Value, ObjectId).Id
        End If
    End Function

    ''' <summary>
    ''' Zero or a negative number restores the unlimited folder listing.
    ''' </summary>
    Public Sub SetGetFolderConditional(ByVal LimitNumber As Integer) Implements IConnector.SetGetFolderConditional
        iLimittedFolder = LimitNumber
    End Sub

    ''' <summary>
    ''' SearchFolder is a folder path. The result is the id of its direct subfolder named
    ''' ObjectName, or an empty string.
    ''' </summary>
    Public Function FindFolder(ByVal SearchFolder As String, ByVal ObjectName As String) As String Implements IConnector.FindFolder
        ObjectName = HandleSingleQuote(ObjectName)
        Dim strQuery As String = String.Format(FIND_FOLDER, HandleSingleQuote(SearchFolder), ObjectName)
        Dim result As List(Of DataObject) = Query(strQuery, 1)
        If result Is Nothing OrElse result.Count = 0 Then
            Return String.Empty
        Else
            Return DirectCast(result(0).Identity.Value, ObjectId).Id
        End If
    End Function

    ''' <summary>
    ''' Returns the first matching object id, or an empty string, including when any argument is
    ''' empty. Search is placed into the WHERE clause as DQL text without escaping, strDocType names
    ''' the queried type, and only the folder path is quote-escaped.
    ''' </summary>
    Public Function FindDocumentInFolder(ByVal strDocType As String, ByVal strStoragePath As String, ByVal Search As String) As String Implements IConnector.FindDocumentInFolder

        ' If there is not enough info, do not query.
        If String.IsNullOrEmpty(strDocType) OrElse String.IsNullOrEmpty(strStoragePath) OrElse String.IsNullOrEmpty(Search) _
            OrElse String.IsNullOrEmpty(Search) Then

            Return String.Empty
        End If


        Dim strQuery As String = String.Format(FIND_DOCUMENT_IN_FOLDER, strDocType, HandleSingleQuote(strStoragePath), Search)
        Dim result As List(Of DataObject) = Query(strQuery, 1)

        If result Is Nothing OrElse result.Count = 0 Then
            Return String.Empty
        Else
            Dim id As ObjectId = DirectCast(result(0).Identity.Value, ObjectId)
            Return id.Id
        End If
    End Function

    Public Function SearchDocumentInCabinet(ByVal strDocType As String, ByVal strStoragePath As String, ByVal Search As String) As String Implements IConnector.SearchDocumentInCabinet

        ' If there is not enough info, do not query.
        If String.IsNullOrEmpty(strDocType) OrElse String.IsNullOrEmpty(strStoragePath) OrElse String.IsNullOrEmpty(Search) _
            OrElse String.IsNullOrEmpty(Search) Then
            Return String.Empty
        End If
        ' Starting at index 1 skips the leading slash, so the second slash marks the end of the
        ' cabinet name: /Cab/Sub/Doc gives 4 and the cabinet /Cab. A path with no second slash,
        ' such as /Cab, returns an empty string.
        Dim intInd As Integer = strStoragePath.IndexOf("/", 1)

        If intInd <= 0 Then
            Return String.Empty
        End If
        Dim cabinet As String = strStoragePath.Substring(0, intInd)
        ' Only the cabinet part of the path is used, and DESCEND then searches the whole cabinet
        ' tree.
        Dim strQuery As String = String.Format(SEARCH_DOCUMENT_IN_CABINET, strDocType, HandleSingleQuote(cabinet), Search)
        Dim result As List(Of DataObject) = Query(strQuery, 1)

        If result Is Nothing OrElse result.Count = 0 Then
            Return String.Empty
        Else
            Dim id As ObjectId = DirectCast(result(0).Identity.Value, ObjectId)
            Return id.Id
        End If
    End Function

    ''' <summary>
    ''' DocType and DocName only have to be non-empty. The query targets dm_document, filters with
    ''' the raw Search condition and keeps only components of ParentVDocID.
    ''' </summary>
    Public Function FindDocumentInParentVirtualDocument(ByVal DocType As String, ByVal ParentVDocID As String, ByVal DocName As String, ByVal Search As String) As String Implements IConnector.FindDocumentInParentVirtualDocument
        DocName = HandleSingleQuote(DocName)

        ' If there is not enough info, do not query.
        If String.IsNullOrEmpty(DocType) OrElse String.IsNullOrEmpty(ParentVDocID) OrElse String.IsNullOrEmpty(DocName) OrElse _
           String.IsNullOrEmpty(Search) Then
            Return String.Empty
        End If

        Dim strQuery As String = String.Format(FIND_DOCUMENT_IN_VIRTUAL_DOCUMENT, "dm_document", Search, HandleSingleQuote(ParentVDocID))
        Dim result As List(Of DataObject) = Query(strQuery, 1)

        If result Is Nothing OrElse result.Count = 0 Then
            Return String.Empty
        Else
            Return DirectCast(result(0).Identity.Value, ObjectId).Id
        End If
    End Function

    ''' <summary>
    ''' Returns the owner_name of the ACL with that object name, or an empty string.
    ''' CreateDataObject and UpdateDocument use the result as acl_domain.
    ''' </summary>
    Public Function GetACLOwner(ByVal Permission As String) As String Implements IConnector.GetACLOwner
        Permission = HandleSingleQuote(Permission)
        Dim strQuery As String = String.Format(GET_ALL_ACL_OWNER, Permission)
        Dim result As List(Of DataObject) = Query(strQuery, 1)
        If result Is Nothing OrElse result.Count = 0 Then
            Return String.Empty
        Else
            Dim acl As StringProperty = DirectCast(GetProperty(result(0).Properties.Properties, "owner_name"), StringProperty)
            Return acl.Value
        End If
    End Function 'GetACLOwner

    ''' <summary>
    ''' Lists document types as pairs of type object id and type name. Errors are logged and
    ''' whatever was collected so far is returned, so an empty list can mean either no types or a
    ''' failure.
    ''' </summary>
    Public Function GetAllDocumentObjects() As List(Of KeyValuePair(Of String, String)) Implements IConnector.GetAllDocumentObjects

        Dim result As New List(Of KeyValuePair(Of String, String))
        Try
            Dim dataObjs As List(Of DataObject) = Query(GET_ALL_DOCOBJECTS)
            For Each dobj As DataObject In dataObjs
                Dim objTypName As StringProperty = DirectCast(GetProperty(dobj.Properties.Properties, "name"), StringProperty)
                Dim objTypID As StringProperty = DirectCast(GetProperty(dobj.Properties.Properties, "r_object_id"), StringProperty)
                Dim objType As New KeyValuePair(Of String, String)(objTypID.Value, objTypName.Value)
                result.Add(objType)
            Next
        Catch ex As Exception
            Logger.Log(ex.Message, True, Logger.TraceLevel.Error)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Same shape as GetAllDocumentObjects, for folder types.
    ''' </summary>
    Public Function GetAllFolderObjects() As List(Of KeyValuePair(Of String, String)) Implements IConnector.GetAllFolderObjects

        Dim result As New List(Of KeyValuePair(Of String, String))
        Try
            Dim dataObjs As List(Of DataObject) = Query(GET_ALL_FOLDEROBJECTS)
            For Each dobj As DataObject In dataObjs
                Dim objTypName As StringProperty = DirectCast(GetProperty(dobj.Properties.Properties, "name"), StringProperty)
                Dim objTypID As StringProperty = DirectCast(GetProperty(dobj.Properties.Properties, "r_object_id"), StringProperty)
                Dim objType As New KeyValuePair(Of String, String)(objTypID.Value, objTypName.Value)
                result.Add(objType)
            Next
        Catch ex As Exception
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
        Return result

    End Function

    ''' <summary>
    ''' Lists the attributes a user may map. Names starting with a_, i_, r_ or acl_ are dropped, as
    ''' is any name containing object_name. Of r_creation_date, acl_domain and title, only title
    ''' remains. Errors are logged and a partial list is returned.
    ''' </summary>
    Public Function GetAllObjectAttributes(ByVal DocObject As String) As List(Of String) Implements IConnector.GetAllObjectAttributes

        Dim result As New List(Of String)
        Try
            DocObject = HandleSingleQuote(DocObject)
            Dim strQuery As String = String.Format(GET_OBJECT_ATTR, DocObject)
            Dim dataObjs As List(Of DataObject) = Query(strQuery)
            For Each dobj As DataObject In dataObjs
                ' attr_name comes back as a repeating property, and only its first value is read.
                Dim attrNameProperty = DirectCast(GetProperty(dobj.Properties.Properties, "attr_name"), StringArrayProperty)
                Dim strAttr As String = attrNameProperty.Values(0)
                'ATTRIBUTES SHOULD EXCLUDE STARTING STRING A_, I_, R_ AND ACL_
                If (strAttr.Length >= 2 AndAlso ((strAttr.Substring(0, 2) = "a_") Or (strAttr.Substring(0, 2) = "i_") Or (strAttr.Substring(0, 2) = "r_"))) _
                Or (strAttr.Length >= 4 AndAlso (strAttr.Substring(0, 4) = "acl_")) Then
                    strAttr = String.Empty
                End If
                If Not String.IsNullOrEmpty(strAttr) AndAlso Not strAttr.Contains(DCTM_OBJECT_NAME) Then
                    result.Add(strAttr)
                End If
            Next
        Catch ex As Exception
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Direct custom subtypes of the given type, as id and name pairs, using the large row cap.
    ''' </summary>
    Public Function GetAllSubObjects(ByVal ObjectName As String) As List(Of KeyValuePair(Of String, String)) Implements IConnector.GetAllSubObjects

        Dim result As New List(Of KeyValuePair(Of String, String))
        Try
            ObjectName = HandleSingleQuote(ObjectName)
            Dim strQuery As String = String.Format(GET_ALL_SUBOBJECTS, ObjectName)
            Dim dataObjs As List(Of DataObject) = Query(strQuery, MAX_QUERY_RESULT_FOR_OBJECT)
            For Each dobj As DataObject In dataObjs
                Dim objTypName As StringProperty = DirectCast(GetProperty(dobj.Properties.Properties, "name"), StringProperty)
                Dim objTypID As StringProperty = DirectCast(GetProperty(dobj.Properties.Properties, "r_object_id"), StringProperty)
                Dim objType As New KeyValuePair(Of String, String)(objTypID.Value, objTypName.Value)
                result.Add(objType)
            Next
        Catch ex As Exception
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Unlike the other listing methods, failures here propagate to the caller.
    ''' </summary>
    Public Function GetAllUsers() As List(Of String) Implements IConnector.GetAllUsers
        Dim result As New List(Of String)
        Try
            Dim dataObjs As List(Of DataObject) = Query(GET_ALL_USERS, MAX_QUERY_RESULT_FOR_OBJECT)
            For Each dobj As DataObject In dataObjs
                Dim users As StringProperty = DirectCast(GetProperty(dobj.Properties.Properties, "user_name"), StringProperty)
                result.Add(users.Value)

            Next
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function

    ''' <summary>
    ''' strParentKey is a dropdown key; GetObjectID extracts the folder id from it before the query
    ''' runs.
    ''' </summary>
    Public Function GetAllWorkflows(ByVal strFolderName As String, ByVal strParentKey As String) As List(Of KeyValuePair(Of String, String)) Implements IConnector.GetAllWorkflows

        Dim result As New List(Of KeyValuePair(Of String, String))
        Try
            Dim strQuery As String = String.Format(GET_WORKFLOW, HandleSingleQuote(GetObjectID(strParentKey)))
            Dim dataObjs As List(Of DataObject) = Query(strQuery, 9999)
            For Each dobj As DataObject In dataObjs
                Dim objTypName As StringProperty = DirectCast(GetProperty(dobj.Properties.Properties, DCTM_OBJECT_NAME), StringProperty)
                Dim objTypID As StringProperty = DirectCast(GetProperty(dobj.Properties.Properties, "r_object_id"), StringProperty)
                Dim objType As New KeyValuePair(Of String, String)(objTypID.Value, objTypName.Value)
                result.Add(objType)
            Next
        Catch ex As Exception
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Cabinets owned by the current user or not private, sorted by name, as id and name pairs.
    ''' Failures are logged and leave the list partial.
    ''' </summary>
    Public Function GetCabinets() As List(Of KeyValuePair(Of String, String)) Implements IConnector.GetCabinets
        Dim result As New List(Of KeyValuePair(Of String, String))
        Try
            Dim strUserName As String = HandleSingleQuote(UserName)
            Dim cabinets As List(Of DataObject) = Query(String.Format(GET_CABINETS, strUserName), 9999)
            For Each cabinet As DataObject In cabinets
                Dim CabinetID As StringProperty = DirectCast(GetProperty(cabinet.Properties.Properties, "r_object_id"), StringProperty)
                Dim CabinetName As StringProperty = DirectCast(GetProperty(cabinet.Properties.Properties, DCTM_OBJECT_NAME), StringProperty)
                result.Add(New KeyValuePair(Of String, String)(CabinetID.Value, CabinetName.Value))
            Next

        Catch ex As Exception
            Logger.Log("GET CABINET FAILURE " & ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Subfolders of the folder named by strParentKey, as id and name pairs. A leading V is removed
    ''' before GetObjectID, so V0b01 - Docs becomes 0b01 - Docs and then 0b01. When
    ''' SetGetFolderConditional has set a positive limit, the limited query returns at most that
    ''' many folders and skips deleted folders and those without subfolders.
    ''' </summary>
    Public Function GetFolders(ByVal strFolderName As String, ByVal strParentKey As String) As List(Of KeyValuePair(Of String, String)) Implements IConnector.GetFolders

        Dim result As New List(Of KeyValuePair(Of String, String))
        Try
            ' Added to covert the ParentKey starting with V to normal. As the current latest CS treating the folders shown in dropdown
            ' in Indexsetup as VDM. 
            If (strParentKey.StartsWith("V")) Then strParentKey = strParentKey.Substring(1)

            Dim strQuery As String = String.Empty

            If (iLimittedFolder > 0) Then
                strQuery = String.Format(GET_LIMITTED_FOLDERS, HandleSingleQuote(GetObjectID(strParentKey)), iLimittedFolder)
            Else
                strQuery = String.Format(GET_FOLDERS, HandleSingleQuote(GetObjectID(strParentKey)))
            End If
            Dim Folders As List(Of DataObject) = Query(strQuery, MAX_QUERY_RESULT_FOR_OBJECT)
            For Each folder As DataObject In Folders
                Dim FolderName As StringProperty = DirectCast(GetProperty(folder.Properties.Properties, DCTM_OBJECT_NAME), StringProperty)
                Dim FolderID As StringProperty = DirectCast(GetProperty(folder.Properties.Properties, "r_object_id"), StringProperty)
                result.Add(New KeyValuePair(Of String, String)(FolderID.Value, FolderName.Value))
            Next
        Catch ex As Exception
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Lifecycle policies that apply to the type or to a type it derives from, as id and name
    ''' pairs; the type name fills both IN lists.
    ''' </summary>
    Public Function GetLifecycles(ByVal DocType As String) As List(Of KeyValuePair(Of String, String)) Implements IConnector.GetLifecycles
        Dim result As New List(Of KeyValuePair(Of String, String))
        Try
            DocType = HandleSingleQuote(DocType)
            Dim strQuery As String = String.Format(GET_ALL_LIFECYCLES, DocType)
            Dim PolicyObjs As List(Of DataObject) = Query(strQuery, 9999)
            For Each obj As DataObject In PolicyObjs
                Dim objTypName As StringProperty = DirectCast(GetProperty(obj.Properties.Properties, DCTM_OBJECT_NAME), StringProperty)
                Dim objTypID As StringProperty = DirectCast(GetProperty(obj.Properties.Properties, "r_object_id"), StringProperty)
                Dim objType As New KeyValuePair(Of String, String)(objTypID.Value, objTypName.Value)
                result.Add(objType)
            Next

        Catch ex As Exception
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Flattens the policy's state_name values into one list, in the order returned.
    ''' </summary>
    Public Function GetLifecycleState(ByVal ObjectId As String) As List(Of String) Implements IConnector.GetLifecycleState
        Dim result As New List(Of String)
        Try
            Dim strQuery As String = String.Format(GET_LIFECYCLE_STATE, HandleSingleQuote(ObjectId))
            Dim StateObjects As List(Of DataObject) = Query(strQuery, 9999)
            For Each obj As DataObject In StateObjects
                Dim objState As StringArrayProperty = DirectCast(GetProperty(obj.Properties.Properties, "state_name"), StringArrayProperty)
                For Each strState As String In objState.Values
                    result.Add(strState)
                Next
            Next

        Catch ex As Exception
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Names of the alias sets attached to the policy with this id.
    ''' </summary>
    Public Function GetLifecycleAliasSet(ByVal ObjectId As String) As List(Of String) Implements IConnector.GetLifecycleAliasSet
        Dim result As New List(Of String)
        Try

            Dim strQuery As String = String.Format(GET_LIFECYCLE_ALIAS_SET, HandleSingleQuote(ObjectId))
            Dim AsObjects As List(Of DataObject) = Query(strQuery, 9999)
            For Each obj As DataObject In AsObjects

                Dim objName As StringProperty = DirectCast(GetProperty(obj.Properties.Properties, DCTM_OBJECT_NAME), StringProperty)
                result.Add(objName.Value)
            Next

        Catch ex As Exception
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' GetObjectID isolates the id and then the first character is dropped, so the key V0b01 - Doc
    ''' yields 0b01. The current version of that object is returned.
    ''' </summary>
    Public Function GetVirtualDocKey(ByVal strDocID As String) As String Implements IConnector.GetVirtualDocKey
        'get Virtualdockey
        strDocID = GetObjectID(strDocID)
        strDocID = Right(strDocID, strDocID.Length - 1)
        Return GetCurrentVersionId(strDocID)
    End Function

    ''' <summary>
    ''' ACL names, read positionally from the first selected property. Errors are logged and leave a
    ''' partial list.
    ''' </summary>
    Public Function GetPermissionSets() As List(Of String) Implements IConnector.GetPermissionSets

        Dim result As New List(Of String)
        Try
            Dim AsObjects As List(Of DataObject) = Query(GET_ALL_PERM, MAX_QUERY_RESULT_FOR_OBJECT)
            For Each obj As DataObject In AsObjects
                Dim acl As StringProperty = DirectCast(obj.Properties.Properties(0), StringProperty)
                result.Add(acl.Value)
            Next

        Catch ex As Exception
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Virtual documents directly inside the folder named by ParentKey; a leading V is dropped with
    ''' Mid before GetObjectID. An empty ParentKey makes Substring throw, which is logged and
    ''' returns an empty list.
    ''' </summary>
    Public Function GetVirtualDocs(ByVal ParentKey As String) As List(Of KeyValuePair(Of String, String)) Implements IConnector.GetVirtualDocs
        Dim result As New List(Of KeyValuePair(Of String, String))
        Try
            Dim strObjKey As String = String.Empty
            If ParentKey.Substring(0, 1) = "V" Then
                strObjKey = Mid(ParentKey, 2)
            Else
                strObjKey = ParentKey
            End If
            Dim strQuery As String = String.Format(GET_VDOCS, HandleSingleQuote(GetObjectID(strObjKey)))
            Dim Docs As List(Of DataObject) = Query(strQuery, MAX_QUERY_RESULT_FOR_OBJECT)

            For Each doc As DataObject In Docs

                Dim DocName As StringProperty = DirectCast(GetProperty(doc.Properties.Properties, DCTM_OBJECT_NAME), StringProperty)
                Dim DocID As StringProperty = DirectCast(GetProperty(doc.Properties.Properties, "r_object_id"), StringProperty)
                result.Add(New KeyValuePair(Of String, String)(DocID.Value, DocName.Value))
            Next
        Catch ex As Exception
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Maps a file extension to a repository format name. A built-in name is returned only when
    ''' dm_format confirms it for that extension. Otherwise, and for unknown extensions, the first
    ''' dm_format row with that extension is used, and an empty string results when none exists. For
    ''' DOCX, the lowered key docx maps to msw12, which is checked first.
    ''' </summary>
    Public Function GetDefaultSuggestedFileFormat(ByVal strFileExtension As String) As String Implements IConnector.GetDefaultSuggestedFileFormat
        Dim htFileFormat As New Dictionary(Of String, String)

        htFileFormat.Add("txt", "crtext")
        htFileFormat.Add("xls", "excel8book")
        htFileFormat.Add("xlsx", "excel12book")
        htFileFormat.Add("doc", "msw8")
        htFileFormat.Add("docx", "msw12")

        htFileFormat.Add("ppt", "ppt8")
        htFileFormat.Add("pptx", "ppt12")
        htFileFormat.Add("vsd", "vsd")
        htFileFormat.Add("wpd", "wp8")

        htFileFormat.Add("psd", "photoshop6")
        htFileFormat.Add("au", "audio")

        htFileFormat.Add("jpeg", "jpeg")
        htFileFormat.Add("jpg", "jpeg")
        htFileFormat.Add("html", "html")
        htFileFormat.Add("htm", "html")

        'AI-related stuff
        htFileFormat.Add("ai", "illustrator10")

        ' Both queries apply lower() to the literal, and the extension is also lowercased and
        ' escaped before substitution.
        Dim strQuery As String = "SELECT name from dm_format WHERE dos_extension = lower('{0}') and name='{1}'"
        Dim strLookUpQuery As String = "SELECT name from dm_format WHERE dos_extension = lower('{0}')"

        ' The dictionary is rebuilt on every call, and lookups use the lowercased extension.
        If Not htFileFormat.ContainsKey(strFileExtension.ToLower) Then
            Dim result As List(Of DataObject) = Query(String.Format(strLookUpQuery, HandleSingleQuote(strFileExtension.ToLower)), 1)
            If (result.Count > 0) Then
                ' The first property is name, since it is the only selected column.
                Dim fileFormat As StringProperty = DirectCast(result(0).Properties.Properties(0), StringProperty)
                Return fileFormat.Value
            End If
        Else
            Dim strFormat As String = htFileFormat(strFileExtension.ToLower)
            Dim result As List(Of DataObject) = Query(String.Format(strQuery, HandleSingleQuote(strFileExtension.ToLower), strFormat), 1)
            If result.Count = 0 Then
                result = Query(String.Format(strLookUpQuery, HandleSingleQuote(strFileExtension.ToLower)), 1)
                If (result.Count > 0) Then
                    Dim fileFormat As StringProperty = DirectCast(result(0).Properties.Properties(0), StringProperty)
                    Return fileFormat.Value
                End If
            Else
                Return strFormat
            End If
        End If

        Return String.Empty

    End Function

    ''' <summary>
    ''' Returns whether the type's attribute is repeating and passes attr_type back through
    ''' nAttrType. When no row matches, nAttrType keeps the caller's value and the result is False.
    ''' </summary>
    Public Function IsRepeatAttribute(ByVal Attribute As String, ByVal DocType As String, ByRef nAttrType As Integer) As Boolean Implements IConnector.IsRepeatAttribute
        Attribute = HandleSingleQuote(Attribute)
        DocType = HandleSingleQuote(DocType)
        Dim strQuery As String = String.Format(GET_REPEART_ATTR, DocType, Attribute)
        Dim result As List(Of DataObject) = Query(strQuery, 1)
        If result Is Nothing OrElse result.Count = 0 Then
            Return False
        Else
            Dim row As DataObject = result(0)
            Dim nAttrTypeResult As NumberProperty = DirectCast(GetProperty(row.Properties.Properties, "attr_type"), NumberProperty)
            nAttrType = CInt(nAttrTypeResult.Item)
            Dim nRepeat As NumberProperty = DirectCast(GetProperty(row.Properties.Properties, "attr_repeating"), NumberProperty)
            ' attr_repeating is numeric: 1 means repeating and any other value does not.
            Return IIf(nRepeat.Item = 1, True, False)
        End If
    End Function

    ''' <summary>
    ''' Adding CheckPoint concept
    ''' </summary>
    Public Function CheckinObject(ByVal DocId As String, ByVal Version As String, ByVal VersionLabel As String, ByVal nCurrent As Integer, ByVal bBranch As Boolean, ByVal StorageLocation As String, ByVal PrimaryLocation As String) As String _
    Implements IConnector.CheckinObject
        ' Checks in a checked-out document as the next minor or major version with a label.
        ' nCurrent = 1 prefixes CURRENT, so label L gives CURRENT,L. An empty string comes back
        ' when the object is not checked out, or when Version is neither MINOR nor MAJOR. If the
        ' target version number already exists among the document's versions, bBranch chooses a
        ' branch checkin; otherwise the document is moved from PrimaryLocation to StorageLocation,
        ' labelled, and its moved id returned. Every failure is wrapped in ConnectorException.
        Dim strVersionLabel As String
        Dim bIsVersionFounded As Boolean = False
        If (nCurrent = 1) Then
            'added condition for vdocs: 27102
            If Not String.IsNullOrEmpty(VersionLabel) Then
                strVersionLabel = "CURRENT," + VersionLabel
            Else
                strVersionLabel = "CURRENT"
            End If
        Else
            strVersionLabel = VersionLabel
        End If
        ' All versions in the chronicle are read, newest first; the list is used only to detect a
        ' clash with an existing version number.
        Dim strGetAllVersionObjectID As String = String.Format(GET_ALL_VERSION_OBJECT_ID, HandleSingleQuote(DocId))
        Dim AllObjId As List(Of DataObject) = Query(strGetAllVersionObjectID, 9999)
        Dim listVersionInfo As New List(Of VersionInfo)
        Dim oVersionInfo As VersionInfo
        Dim svcVersionControl As IVersionControlService = DirectCast(GetService(SERVICE_TYPE.VERSION_CONTROL_SERVICE), IVersionControlService)
        Try

            Dim pkg As DataPackage = Nothing
            Dim infoCheckOut As ObjectIdentity = Me.GetSysObjectIdentity(DocId)
            Dim idset As ObjectIdentitySet
            idset = New ObjectIdentitySet()
            idset.Identities.Add(infoCheckOut)
            ' Checkout state gates the whole operation.
            Dim checkoutInfo As List(Of CheckoutInfo) = svcVersionControl.GetCheckoutInfo(idset)

            If Not checkoutInfo Is Nothing AndAlso checkoutInfo.Count <> 0 AndAlso checkoutInfo(0).IsCheckedOut = True Then

                Dim versionInfo As List(Of VersionInfo) = svcVersionControl.GetVersionInfo(idset)
                oVersionInfo = versionInfo(0)

                ' Version info is fetched one object at a time. The first id that can no longer be
                ' resolved stops the scan, leaving the list partial.
                For Each objID As DataObject In AllObjId
                    Dim objIdentity As ObjectIdentity = Nothing
                    Try
                        objIdentity = Me.GetSysObjectIdentity(DirectCast(objID.Identity.Value, ObjectId).Id)
                    Catch ex As Exception
                        Exit For
                    End Try
                    Dim infoSet As ObjectIdentitySet
                    infoSet = New ObjectIdentitySet()
                    infoSet.Identities.Add(objIdentity)
                    Dim listinfoVersion As List(Of VersionInfo) = svcVersionControl.GetVersionInfo(infoSet)
                    listVersionInfo.Add(listinfoVersion(0))
                Next

                Dim dataObjs As New DataPackage
                Dim dataObj As New DataObject
                dataObj.Identity = infoCheckOut
                dataObjs.DataObjects.Add(dataObj)

                ' Version must match exactly, in upper case.
                If Version = "MINOR" Then
                    For Each objVersionInfo As VersionInfo In listVersionInfo
                        ' For example, if the checked-out version reports 1.3 as its next minor
                        ' and a version 1.3 already exists, bIsVersionFounded becomes True. The
                        ' branch or move path is then taken instead of a plain minor checkin.
                        If (oVersionInfo.NextMinorVersion = objVersionInfo.Version) Then
                            bIsVersionFounded = True
                            Exit For
                        End If

                    Next

                    'it is not existed
                    If Not bIsVersionFounded Then

                        pkg = svcVersionControl.Checkin(dataObjs, VersionStrategy.NextMinorVersion, _
                                                   False, New List(Of String)(New String() {strVersionLabel}), Nothing)
                    Else

                        If bBranch Then
                            pkg = svcVersionControl.Checkin(dataObjs, VersionStrategy.Branch, _
                                                      False, New List(Of String)(New String() {strVersionLabel}), Nothing)
                        Else
                            ' Instead of a new version, the existing document is moved and
                            ' labelled, and the id from the move is returned directly.
                            Dim strDestId As String = ChangeDocumentLocation(DocId, PrimaryLocation, StorageLocation)
                            MarkObject(strDestId, strVersionLabel)
                            Return strDestId
                        End If
                    End If

                ElseIf Version = "MAJOR" Then
                    For Each objVersionInfo As VersionInfo In listVersionInfo
                        If (oVersionInfo.NextMajorVersion = objVersionInfo.Version) Then
                            bIsVersionFounded = True
                            Exit For
                        End If

                    Next

                    'it is not existed
                    If Not bIsVersionFounded Then
                        pkg = svcVersionControl.Checkin(dataObjs, VersionStrategy.NextMajorVersion, _
                                                    False, New List(Of String)(New String() {strVersionLabel}), Nothing)
                    Else
                        If bBranch Then
                            pkg = svcVersionControl.Checkin(dataObjs, VersionStrategy.Branch, _
                                                      False, New List(Of String)(New String() {strVersionLabel}), Nothing)
                        Else
                            Dim strDestId As String = ChangeDocumentLocation(DocId, PrimaryLocation, StorageLocation)
                            MarkObject(strDestId, strVersionLabel)
                            Return strDestId
                        End If
                    End If
                End If

                ' Only a checkin branch reaches here with a package; the id of its first object is
                ' the new version.
                If pkg IsNot Nothing AndAlso pkg.DataObjects IsNot Nothing AndAlso pkg.DataObjects.Count <> 0 Then
                    Return DirectCast(pkg.DataObjects(0).Identity.Value, ObjectId).Id
                End If
            End If
            Return String.Empty
        Catch ex As Exception

            Throw New ConnectorException(My.Resources.ERR_CHECKOUT, ex)

        End Try
    End Function

    ''' <summary>
    ''' Adding CheckPoint concept
    ''' </summary>
    Public Sub CheckoutObject(ByRef DocID As String, ByVal IsLatestVersion As Boolean) Implements IConnector.CheckoutObject
        ' Checks out either the newest version in the chronicle or the given object itself, then
        ' cancels checkout on the virtual document's children. The checked-out id is returned
        ' through DocID. Failures in these service calls are logged and wrapped in
        ' ConnectorException.
        Dim strQuery As String
        If (IsLatestVersion) Then
            ' With a row limit of one, the ordered chronicle query yields the most recently
            ' created version.
            strQuery = String.Format(GET_ALL_VERSION_OBJECT_ID, HandleSingleQuote(DocID))
        Else
            strQuery = String.Format(GET_CURR_VERSION_OBJECT_ID, HandleSingleQuote(DocID))
        End If
        Dim result As List(Of DataObject) = Query(strQuery, 1)
        Dim id As ObjectIdentity = result(0).Identity
        Dim idset As ObjectIdentitySet
        Dim svcVersionControl As IVersionControlService = DirectCast(GetService(SERVICE_TYPE.VERSION_CONTROL_SERVICE), IVersionControlService)
        idset = New ObjectIdentitySet()
        idset.Identities.Add(id)

        'cancel checkout for child sub document
        Dim ops As OperationOptions = Nothing
        ' Children are listed from the id as passed in, before the checkout.
        Dim listChildIds As List(Of String) = Me.GetListOfChild(DocID)
        Dim childIds As ObjectIdentitySet = Nothing
        If listChildIds.Count > 0 Then
            childIds = GetIdentitySetCancelCheckout(listChildIds)
        End If

        Try
            Dim pkg As DataPackage = svcVersionControl.Checkout(idset, ops)
            If childIds IsNot Nothing Then
                svcVersionControl.CancelCheckout(childIds)
            End If
            ' The ByRef DocID is replaced with the id the checkout returned.
            DocID = DirectCast(pkg.DataObjects(0).Identity.Value, ObjectId).Id

        Catch ex As Exception
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
            Throw New ConnectorException(My.Resources.ERR_CHECKOUT, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a folder of FolderObjectType under the folder at path strParent and records its id
    ''' for DestroyFolder. Boolean and numeric fields are sent as StringProperty text here, unlike
    ''' CreateDataObject, which sends typed properties. Service faults carrying DM_API_E_BADDATE or
    ''' DM_OBJECT_E_INVALID_TYPE get specific messages, and every failure becomes
    ''' ConnectorException.
    ''' </summary>
    Public Function CreateFolder(ByVal folderAttributes As List(Of IBackendField), ByVal strParent As String, ByVal FolderName As String, ByVal FolderObjectType As String) As String Implements IConnector.CreateFolder

        Dim folderIdentity As New ObjectIdentity()
        ' Only the repository is set, so the server assigns the new folder's id.
        folderIdentity.RepositoryName = m_strDocBase

        Dim folderObject As New DataObject()
        folderObject.Identity = folderIdentity
        folderObject.Type = FolderObjectType
        Dim pset As New PropertySet()
        Dim propLst As New List(Of [Property])

        For Each attr As IBackendField In folderAttributes
            Dim propAttri As [Property] = Nothing

            Select Case attr.Type
                Case IBackendField.TypeEnum.ArrayOfBooleans, IBackendField.TypeEnum.ArrayOfStrings, IBackendField.TypeEnum.ArrayOfIntegers, _
                 IBackendField.TypeEnum.ArrayOfDoubles, IBackendField.TypeEnum.ArrayOfDates
                    If Not SupportArrayDataType(attr, propAttri) Then
                        Throw New Exception(String.Format(My.Resources.ERR_CANNOTCONVERTTYPE, attr.Type.ToString()))
                    End If

                    propLst.Add(propAttri)


                Case IBackendField.TypeEnum.Boolean
                    Dim propAttrii As New StringProperty()

                    propAttrii.Name = attr.Name
                    propAttrii.Value = CBool(attr.Value).ToString()
                    propLst.Add(propAttrii)
                Case IBackendField.TypeEnum.Integer, IBackendField.TypeEnum.Double

                    Dim propAttrii As New StringProperty()

                    propAttrii.Name = attr.Name
                    propAttrii.Value = attr.Value.ToString()
                    propLst.Add(propAttrii)
                Case IBackendField.TypeEnum.Date
                    Dim propAttrii As New DateProperty

                    propAttrii.Name = attr.Name
                    propAttrii.Value = CDate(attr.Value)
                    propLst.Add(propAttrii)
                Case IBackendField.TypeEnum.String
                    Dim propAttrii As New StringProperty

                    propAttrii.Name = attr.Name
                    propAttrii.Value = CStr(attr.Value)
                    propLst.Add(propAttrii)
                Case Else
                    Dim propAttrii As New StringProperty

                    propAttrii.Name = attr.Name
                    propAttrii.Value = attr.Value.ToString()
                    propLst.Add(propAttrii)
            End Select
        Next

        pset.Properties = propLst
        folderObject.Properties = pset

        Dim refshipItem As New ReferenceRelationship()

        ' GetFolderByPath throws when the parent path does not resolve, before anything is
        ' created.
        refshipItem.Target = Me.GetFolderByPath(strParent).Identity
        refshipItem.Name = "folder"
        refshipItem.TargetRole = "parent"

        folderObject.Relationships.Add(refshipItem)

        Dim dpkg As New DataPackage()


        dpkg.DataObjects.Add(folderObject)
        Dim result As String = String.Empty

        Dim service As IObjectService = DirectCast(GetService(SERVICE_TYPE.OBJECT_SERVICE), IObjectService)

        Try
            Dim pkg As DataPackage = service.Create(dpkg, Nothing)
            result = DirectCast(pkg.DataObjects(0).Identity.Value, ObjectId).Id
            ' The list is created on the first success, and failed creates are never recorded.
            If lstCreatedFolders Is Nothing Then
                lstCreatedFolders = New List(Of String)
            End If
            lstCreatedFolders.Add(result)

        Catch ex As Exception
            Dim asType = TypeOf ex Is FaultException
            If asType Then
                ' Error codes are recognised by substring in the fault message.
                If ex.Message.Contains("[DM_API_E_BADDATE]") Then
                    Throw New ConnectorException(String.Format(My.Resources.ERR_INVALID_DATETIMEFORMAT, dpkg.DataObjects(0).Type), ex, "", "")
                ElseIf ex.Message.Contains("[DM_OBJECT_E_INVALID_TYPE]") Then
                    Throw New ConnectorException(String.Format(My.Resources.ERR_CANNOTCREATEFOLDER, dpkg.DataObjects(0).Type), ex, "", "")
                Else
                    Throw New ConnectorException(My.Resources.ERR_CREATEFOLDER_FAILED, ex, "", "")
                End If
            Else
                Throw New ConnectorException(My.Resources.ERR_CREATEFOLDER_FAILED, ex, "", "")
            End If
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Rolls back folders recorded by CreateFolder, newest first, but only when FolderLocation
    ''' equals the most recently recorded id. With recorded ids a, b and c for /A/B/C,
    ''' DestroyFolder(c) deletes c, then b, then a. DestroyFolder(b) does nothing, because c is
    ''' last. It throws ConnectorException when no folder was ever recorded.
    ''' </summary>
    Public Sub DestroyFolder(ByVal FolderLocation As String) Implements IConnector.DestroyFolder
        If lstCreatedFolders Is Nothing Then
            Throw New ConnectorException(My.Resources.ERR_FOLDERMISSING)
        End If

        Dim iCnt As Integer = lstCreatedFolders.Count

        If iCnt > 0 Then

            If (Not String.IsNullOrEmpty(FolderLocation) AndAlso FolderLocation.Equals(lstCreatedFolders.Item(iCnt - 1))) Then
                Dim iCntOfFolder As Integer = iCnt - 1

                For iIndex As Integer = iCntOfFolder To 0 Step -1
                    Dim strFolderID As String = lstCreatedFolders(iIndex)
                    ' Each id leaves the list before its delete is attempted, so a failed delete
                    ' does not keep it for a later rollback.
                    lstCreatedFolders.RemoveAt(iIndex)

                    Dim objectFolder As DataObject = Me.GetObjectByID(strFolderID)
                    Dim idset As New ObjectIdentitySet
                    idset.Identities = New List(Of ObjectIdentity)(New ObjectIdentity() {objectFolder.Identity})

                    Dim svTarget As IObjectService = DirectCast(Me.GetService(SERVICE_TYPE.OBJECT_SERVICE), IObjectService)
                    If iIndex = iCntOfFolder Then
                        ' delete extra EMPTY folders which have been created by connection APIs when calling 'Create Document'
                        ' we need to find the empty folder in the top of path, may be created parent, grand parent,...level folders.

                        ' for example: we have created the folders like : /Folder3/Folder4/Folder5.
                        ' Folder3 has parent (or child) folder is Folder4 and Folder4 has parent (child) folder is Folder5
                        ' this function is called when failing to create a file/document in Folder5, so we need to delete the folder
                        ' in local array and in Captiva360.

                        Dim strFolderPath As String = GetPath(strFolderID)
                        ' The path is escaped because it is concatenated into a DQL literal.
                        strFolderPath = HandleSingleQuote(strFolderPath)

                        ' use DESCEND mode, because we cannot checkin that are in subfolders
                        Dim strQuery As String = "SELECT f1.r_object_id as objectid, f1.object_name, f1.r_object_id, f1.r_folder_path " & _
                                                "FROM dm_folder f1 " & _
                                                "WHERE FOLDER('" & strFolderPath & "',DESCEND) and r_object_type='dm_folder' AND " & _
                                                "NOT EXISTS (SELECT f2.object_name FROM dm_sysobject(all) f2 " & _
                                                "WHERE ANY f2.i_folder_id = f1.r_object_id) " & _
                                                "AND ANY f1.r_folder_path IS NOT NULLSTRING ORDER BY 1,2"

                        ' The query finds dm_folder descendants that contain nothing, counting
                        ' contents of any version through (all); only its row count matters.
                        Dim result As List(Of DataObject) = Query(strQuery, 1)

                        ' When no empty descendant is found, the newest folder is deleted. Any
                        ' result ends the rollback, leaving the remaining recorded folders both in
                        ' the list and in the repository.
                        If result.Count = 0 Then
                            svTarget.Delete(idset, Nothing)
                        Else
                            'End the folder loop
                            Exit For
                        End If
                    Else
                        ' Folders recorded before the newest one are deleted without the emptiness
                        ' query.
                        svTarget.Delete(idset, Nothing)
                    End If

                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adding CheckPoint concept
    ''' </summary>
    Public Function CreateDocument(ByRef oDocument As IBackendDocument, ByVal strDocType As String, ByVal strStorageLoc As String, ByVal strPermission As String, ByVal nConvertToVDoc As Integer, ByVal strSymLabel As String, ByVal nFullText As Integer, ByVal bReleaseEDocAsPrimaryDocument As Boolean) As String Implements IConnector.CreateDocument

        ' Creates the main document with its contents in strStorageLoc, then each embedded part as
        ' a child, resuming from checkpoints. A main checkpoint marked Completed supplies its id,
        ' and completed parts are skipped. Returns the main id, which is empty when no main
        ' document was created.
        Dim DataObj As DataObject = Nothing
        Dim contentType As String = String.Empty
        Dim bIsVDoc As Boolean = False
        Dim DocId As String = String.Empty
        Dim contentFormat As String

        Dim bIsUCF As Boolean = oDocument.IsUCF
        ' Any positive nConvertToVDoc requests a virtual document.
        If (nConvertToVDoc > 0) Then
            bIsVDoc = True
        End If
        'Create main doc
        If oDocument.MainDocumentCheckPoint.Status <> BackendDocumentStatus.Completed Then
            Dim listContent As New List(Of Content)
            'add content of the main document first
            'Indexing is not fully supported with compound document in C360.
            'If there is more than one image file, we only put one file into the document.
            If (oDocument.ImageDocumentParts.Count > 0) Then

                ' Only the first image part becomes content; further image parts are ignored.
                Dim documentpart As IBackendDocumentPart = oDocument.ImageDocumentParts(0)
                contentType = documentpart.ContentType

                Dim mainContent As Content = CreateContent(documentpart.SourcePath, False, documentpart.ContentType, bIsUCF)
                listContent.Add(mainContent)

            End If

            'handle second main doc
            If (Not oDocument.SecondImageFile Is Nothing) Then
                Dim mainContent As Content
                Dim isRendition As Boolean = True
                ' Without a primary image, the second image becomes the primary content and
                ' supplies the content type; otherwise it is added as a rendition.
                If contentType = "" Then
                    'if primary doc  doesn't exist. We add it as a primary. The 2nd prime will be rendition
                    'Fixing a rare case if primary is not available
                    contentType = oDocument.SecondImageFile.ContentType
                    isRendition = False
                End If
                contentFormat = oDocument.SecondImageFile.ContentType
                mainContent = CreateContent(oDocument.SecondImageFile.SourcePath, isRendition, contentFormat, bIsUCF)
                listContent.Add(mainContent)
            End If

            ' The OCR file is always added as a rendition.
            If Not oDocument.OCRFile Is Nothing Then
                Dim renditionContent As Content
                contentFormat = oDocument.OCRFile.ContentType
                renditionContent = CreateContent(oDocument.OCRFile.SourcePath, True, contentFormat, bIsUCF)

                listContent.Add(renditionContent)
            End If

            ' The main document is skipped only when there is no content and
            ' bReleaseEDocAsPrimaryDocument is set. DocId then stays empty, and the first embedded
            ' part takes its name from the metadata instead of its own.
            If listContent.Count > 0 OrElse Not bReleaseEDocAsPrimaryDocument Then

                DataObj = Me.CreateDataObject(bIsVDoc, strDocType, strPermission, oDocument.MetaData, strSymLabel, nFullText <> 0)

                DataObj.Contents = listContent

                Dim contentPro As New StringProperty
                contentPro.Name = "a_content_type"

                ' Without any content, a_content_type is set to binary.
                contentPro.Value = IIf(String.IsNullOrEmpty(contentType), "binary", contentType)
                DataObj.Properties.Properties.Add(contentPro)

                Dim refshipItem As New ReferenceRelationship()
                ' strStorageLoc is used directly as the parent folder's object id.
                Dim objID As New ObjectId(strStorageLoc)
                Dim idStd As New ObjectIdentity(objID, Me.m_strDocBase)

                refshipItem.Target = idStd
                refshipItem.Name = "folder"
                refshipItem.TargetRole = "parent"

                DataObj.Relationships.Add(refshipItem)

                Dim dpkg As New DataPackage()

                dpkg.DataObjects.Add(DataObj)
                Dim objectService As IObjectService = DirectCast(GetService(SERVICE_TYPE.OBJECT_SERVICE, bIsUCF), IObjectService)

                Try

                    Dim pkg As DataPackage = objectService.Create(dpkg, Nothing)

                    ' r_is_virtual_doc is set by a second Update only when no embedded parts
                    ' follow; with embedded parts the flag is not set here.
                    If (oDocument.NonImageDocumentParts.Count = 0 AndAlso bIsVDoc) Then
                        pkg.DataObjects(0).Properties.Set(Of Integer)("r_is_virtual_doc", 1)
                        pkg = objectService.Update(pkg, Nothing)
                    End If

                    DocId = DirectCast(pkg.DataObjects(0).Identity.Value, ObjectId).Id
                    If Not String.IsNullOrEmpty(strSymLabel) Then
                        'If checkout is off in the stage when creates the document should be saved as draft.
                        MarkObject(DocId, strSymLabel)
                    End If
                    ' Checkpoint fields are set only after creation and labelling succeed, so if
                    ' either step failed, a later retry creates the main document again.
                    oDocument.MainDocumentCheckPoint.Status = BackendDocumentStatus.Completed
                    oDocument.MainDocumentCheckPoint.Id = DocId
                    oDocument.MainDocumentCheckPoint.IsCreated = True
                Catch ex As Exception
                    ' Errors that IsRetryException recognises are not logged, but both kinds are
                    ' wrapped in CreateDocumentException.
                    If Not IsRetryException(ex) Then
                        Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
                    End If
                    Throw New CreateDocumentException(My.Resources.ERR_CREATEDOCFAILED, ex)
                End Try

            End If
        Else
            DocId = oDocument.MainDocumentCheckPoint.Id
        End If

        'Handles embed documents type
        If (oDocument.NonImageDocumentParts.Count > 0) Then
            Dim listEmbItemId As New List(Of String)
            Dim EmbItemId As String
            For i As Integer = 0 To oDocument.NonImageDocumentParts.Count - 1
                ' Parts finished in an earlier attempt add their ids to the cleanup list but are
                ' not created again.
                If oDocument.NonImageDocumentParts(i).CheckPoint.Status = BackendDocumentStatus.Completed Then
                    listEmbItemId.Add(oDocument.NonImageDocumentParts(i).CheckPoint.Id)
                    Continue For
                End If
                EmbItemId = ""
                Try
                    ' In_progress marks the part while it is being created, and it stays
                    ' In_progress if creation fails.
                    oDocument.NonImageDocumentParts(i).CheckPoint.Status = BackendDocumentStatus.In_progress
                    ' Parts go to the same folder as the main document and are linked under DocId.
                    ' When DocId is empty, the first part is named from the metadata.
                    EmbItemId = CreateEDocument(oDocument.NonImageDocumentParts(i).Name, _
                                                oDocument.NonImageDocumentParts(i).SourcePath, strDocType, _
                                                oDocument.NonImageDocumentParts(i).ContentType, DocId, _
                                                strStorageLoc, strPermission, _
                                                oDocument.MetaData, strSymLabel, nFullText <> 0, bIsUCF, _
                                                String.IsNullOrEmpty(DocId) AndAlso i = 0)
                    oDocument.NonImageDocumentParts(i).CheckPoint.Status = BackendDocumentStatus.Completed
                    oDocument.NonImageDocumentParts(i).CheckPoint.Id = EmbItemId
                Catch ex As Exception
                    ' A non-retryable failure deletes every part id gathered so far, plus the main
                    ' document, and then throws. A retryable one throws without cleanup, so the
                    ' checkpoints let the next attempt resume.
                    If Not IsRetryException(ex) Then
                        Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
                        If Not String.IsNullOrEmpty(DocId) Then listEmbItemId.Add(DocId)
                        DeleteDocuments(listEmbItemId)
                        listEmbItemId.Clear()
                        Throw New CreateDocumentException(My.Resources.ERR_CREATEDOCFAILED, ex)
                    Else
                        Throw New CreateDocumentException(My.Resources.ERR_CREATEDOCFAILED, ex)
                    End If
                End Try
                ' Reached only after success, since every failure path throws.
                listEmbItemId.Add(EmbItemId)
            Next
        End If

        Return DocId
    End Function

    ''' <summary>
    ''' Treats an exception as transient only when its Source is exactly Emc.Documentum.FS.Runtime
    ''' and its message contains one of the listed server error codes, such as DM_OBJ_MGR_E_DB_CONN.
    ''' Nothing, or an exception without a Source, is not retryable.
    ''' </summary>
    Private Function IsRetryException(ByVal ex As Exception) As Boolean
        If ex Is Nothing OrElse ex.Source Is Nothing Then
            Return False
        End If
        Return ((ex.Source = "Emc.Documentum.FS.Runtime") AndAlso _
           ((ex.Message.Contains("[DM_SYSOBJECT_E_VERSION_MISMATCH]") Or _
                ex.Message.Contains("[DM_SYSOBJECT_E_CANT_CREATE_VERSION]") Or _
                ex.Message.Contains("[DM_SYSOBJECT_E_CANT_SAVE]") Or _
                ex.Message.Contains("[DM_OBJ_MGR_E_VERSION_MISMATCH]") Or _
                ex.Message.Contains("[DM_OBJ_MGR_E_SAVE_FAIL]") Or _
                ex.Message.Contains("[DM_CONTENT_E_CONTENT_SAVE_FAILURE]") Or _
                ex.Message.Contains("[DM_CONTENT_E_MIGRATE_CONTENT_UNABLE_TO_SAVE_PARENT]") Or _
                ex.Message.Contains("[DM_CONTENT_E_MIGRATE_CONTENT_UNABLE_TO_SAVE_CONTENT_OBJECT]") Or _
                ex.Message.Contains("[DM_CONTENT_F_SAVE_PROBLEM_MARK_ALL_SKIPPING]") Or _
                ex.Message.Contains("[DM_OBJ_MGR_E_DB_CONN]"))))
    End Function

    ''' <summary>
    ''' Checkpoint concept is added
    ''' </summary>
    Public Function CreateVirtualDocument(ByRef oDocument As IBackendDocument, _
                                          ByVal strDocType As String, ByVal strVDocParent As String, _
                                          ByVal strPermission As String, ByVal nConvertToVDoc As Integer, _
                                          ByVal strSymLabel As String, ByVal nFullText As Integer, _
                                          ByVal bReleaseEDocAsPrimaryDocument As Boolean) As String Implements IConnector.CreateVirtualDocument
        ' Creates a document beside an existing virtual document and adds it as that document's
        ' child, then creates embedded parts under the new document. The storage folder is the
        ' first parent folder of strVDocParent. Unlike CreateDocument, the second image is always
        ' a rendition, and r_is_virtual_doc is set whenever a virtual document is requested.
        ' Checkpoints work the same way as in CreateDocument.
        Dim [dO] As DataObject = Nothing
        Dim contentType As String = String.Empty
        Dim bIsVDoc As Boolean = False
        Dim DocId As String = String.Empty

        Dim objLocation As String = String.Empty
        Dim contentFormat As String

        Dim bIsUCF As Boolean = oDocument.IsUCF
        If (nConvertToVDoc > 0) Then
            bIsVDoc = True
        End If
        ' DESTINATION 
        If oDocument.MainDocumentCheckPoint.Status <> BackendDocumentStatus.Completed Then
            Dim listContent As New List(Of Content)
            'add content of the main document first
            [dO] = Me.CreateDataObject(bIsVDoc, strDocType, strPermission, oDocument.MetaData, strSymLabel, nFullText <> 0)
            'Retrieve parent folder' ID
            Try
                ' An unknown parent yields an empty folder id here rather than an exception; the
                ' catch covers query failures.
                objLocation = GetParentFolderID(strVDocParent)
            Catch ex As Exception
                Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
                Throw New CreateDocumentException(My.Resources.ERR_CREATEDOCFAILED, ex)
            End Try

            ' Contents are attached only when an image part exists; otherwise the OCR and second
            ' image files are not used.
            If (oDocument.ImageDocumentParts.Count > 0) Then
                Dim documentpart As IBackendDocumentPart = oDocument.ImageDocumentParts(0)
                Dim mainContent As Content = CreateContent(documentpart.SourcePath, False, documentpart.ContentType, bIsUCF)
                contentType = documentpart.ContentType
                listContent.Add(mainContent)
                'handles OCR file
                If Not oDocument.OCRFile Is Nothing Then
                    Dim renditionContent As Content
                    contentFormat = oDocument.OCRFile.ContentType
                    renditionContent = CreateContent(oDocument.OCRFile.SourcePath, True, contentFormat, bIsUCF)
                    listContent.Add(renditionContent)
                End If

                'handle second main doc
                If Not oDocument.SecondImageFile Is Nothing Then
                    Dim renditionContent As Content
                    contentFormat = oDocument.SecondImageFile.ContentType
                    renditionContent = CreateContent(oDocument.SecondImageFile.SourcePath, True, contentFormat, bIsUCF)
                    If contentType = "" Then
                        contentType = oDocument.SecondImageFile.ContentType
                    End If
                    listContent.Add(renditionContent)
                End If

                [dO].Contents = listContent
            End If

            If listContent.Count > 0 OrElse Not bReleaseEDocAsPrimaryDocument Then

                Dim contentPro As New StringProperty
                contentPro.Name = "a_content_type"

                contentPro.Value = IIf(String.IsNullOrEmpty(contentType), "binary", contentType)
                [dO].Properties.Properties.Add(contentPro)

                Dim refshipItem As New ReferenceRelationship()
                Dim objID As New ObjectId(objLocation)
                Dim idStd As New ObjectIdentity(objID, Me.m_strDocBase)
                refshipItem.Target = idStd
                refshipItem.Name = "folder"
                refshipItem.TargetRole = "parent"

                [dO].Relationships = New List(Of Relationship)(New Relationship() {refshipItem})

                Dim dpkg As New DataPackage()
                dpkg.DataObjects.Add([dO])
                Dim objectService As IObjectService = DirectCast(GetService(SERVICE_TYPE.OBJECT_SERVICE, bIsUCF), IObjectService)
                Try
                    ' The checkpoint stays In_progress from before Create until every step,
                    ' including the parent link and the label, has succeeded.
                    oDocument.MainDocumentCheckPoint.Status = BackendDocumentStatus.In_progress
                    Dim pkg As DataPackage = objectService.Create(dpkg, Nothing)

                    If (bIsVDoc) Then
                        pkg.DataObjects(0).Properties.Set(Of Integer)("r_is_virtual_doc", 1)
                        pkg = objectService.Update(pkg, Nothing)
                    End If

                    DocId = DirectCast(pkg.DataObjects(0).Identity.Value, ObjectId).Id

                    Dim vDocRefshipItem As New ReferenceRelationship()
                    ' The parent virtual document is re-read, so the update carries its current
                    ' relationships plus the new child link.
                    Dim vDocDataObj As DataObject = Me.GetObjectByID(strVDocParent)
                    vDocRefshipItem.Target = pkg.DataObjects(0).Identity
                    vDocRefshipItem.Name = "virtual_document"
                    vDocRefshipItem.TargetRole = "child"
                    vDocDataObj.Relationships.Add(vDocRefshipItem)
                    Dim i As Integer = 1
                    ' Same 50-attempt, 100 ms retry rule as CreateEDocument, written as a
                    ' pre-tested loop.
                    Do While i <= 50
                        Try

                            Dim updatedPkg As DataPackage = objectService.Update(New DataPackage(vDocDataObj), Nothing)
                            Exit Do

                        Catch ex As Exception
                            If IsRetryException(ex) AndAlso i < 50 Then

                                Thread.Sleep(100)
                            Else
                                Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
                                Throw New CreateDocumentException(My.Resources.ERR_CREATEDOCFAILED, ex)
                            End If

                        End Try
                        i = i + 1
                    Loop

                    If Not String.IsNullOrEmpty(strSymLabel) Then
                        'If checkout is off in the stage when creates the document should be saved as draft.
                        MarkObject(DocId, strSymLabel)
                    End If
                    oDocument.MainDocumentCheckPoint.Status = BackendDocumentStatus.Completed
                    oDocument.MainDocumentCheckPoint.Id = DocId
                    oDocument.MainDocumentCheckPoint.IsCreated = True
                Catch ex As Exception
                    If Not IsRetryException(ex) Then
                        Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
                    End If

                    Throw New CreateDocumentException(My.Resources.ERR_CREATEDOCFAILED, ex)
                End Try
            End If

        Else
            DocId = oDocument.MainDocumentCheckPoint.Id
        End If



        ' Parts are filed in the same folder as the new document and linked under DocId.
        If (oDocument.NonImageDocumentParts.Count > 0) Then
            Dim listEmbItemId As New List(Of String)
            Dim EmbItemId As String
            For i As Integer = 0 To oDocument.NonImageDocumentParts.Count - 1
                If oDocument.NonImageDocumentParts(i).CheckPoint.Status = BackendDocumentStatus.Completed Then
                    listEmbItemId.Add(oDocument.NonImageDocumentParts(i).CheckPoint.Id)
                    Continue For
                End If
                Try

                    EmbItemId = CreateEDocument(oDocument.NonImageDocumentParts(i).Name, _
                                                 oDocument.NonImageDocumentParts(i).SourcePath, strDocType, _
                                                 oDocument.NonImageDocumentParts(i).ContentType, DocId, _
                                                 objLocation, strPermission, _
                                                 oDocument.MetaData, strSymLabel, nFullText <> 0, bIsUCF, _
                                                 String.IsNullOrEmpty(DocId) AndAlso i = 0)

                    oDocument.NonImageDocumentParts(i).CheckPoint.Status = BackendDocumentStatus.Completed
                    oDocument.NonImageDocumentParts(i).CheckPoint.Id = EmbItemId
                Catch ex As Exception
                    If Not IsRetryException(ex) Then
                        Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
                        ' Cleanup here always includes DocId alongside the parts, and the error is
                        ' then rethrown.
                        listEmbItemId.Add(DocId)
                        Me.DeleteDocuments(listEmbItemId)
                        Throw New CreateDocumentException(My.Resources.ERR_CREATEDOCFAILED, ex)
                    Else
                        Throw New CreateDocumentException(My.Resources.ERR_CREATEDOCFAILED, ex)
                    End If
                End Try
                listEmbItemId.Add(EmbItemId)
            Next
        End If

        Return DocId
    End Function

    ''' <summary>
    ''' Fetches the full object for an identity and returns Nothing after logging any failure,
    ''' unlike GetObjectByID, which rethrows.
    ''' </summary>
    Private Function GetDataObject(ByVal ObjectId As ObjectIdentity) As DataObject
        Dim dataobj As DataObject
        ' Target identity set.
        Dim idSet As New ObjectIdentitySet()
        idSet.Identities = New List(Of ObjectIdentity)(New ObjectIdentity() {ObjectId})

        ' Get properties of the target folder.
        Try
            Dim svTarget As IObjectService = DirectCast(GetService(SERVICE_TYPE.OBJECT_SERVICE), IObjectService)
            Dim pkgtarget As DataPackage = svTarget.[Get](idSet, Nothing)
            dataobj = pkgtarget.DataObjects(0)
        Catch ex As Exception
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
            Return Nothing
        End Try
        Return dataobj
    End Function

    ''' <summary>
    ''' Checkpoint concept is added
    ''' </summary>
    Public Function UpdateDocument(ByRef oDocument As IBackendDocument, ByVal strDocID As String, ByVal strDocType As String, ByVal strPermission As String, ByVal nConvertToVDoc As Integer, ByVal strSymLabel As String, ByVal nFullText As Integer) As Boolean Implements IConnector.UpdateDocument
        ' Updates the existing document's properties and contents, then creates any pending
        ' embedded parts as its children. The main update runs only when there is an image part
        ' whose checkpoint is not Completed. Otherwise, when image parts exist, strDocID is
        ' replaced by the main checkpoint id. Returns True on success; every failure throws.
        Dim retVal As Boolean
        Dim bIsUCF As Boolean = oDocument.IsUCF
        ' The proxy is chosen by the document's UCF flag before anything else, so the fetch and
        ' the update share one transfer mode.
        Dim svcObject As IObjectService = DirectCast(GetService(SERVICE_TYPE.OBJECT_SERVICE, bIsUCF), IObjectService)
        Dim idset As New ObjectIdentitySet()

        ' The id is verified up front, so a missing document throws NotFoundException even when no
        ' update is needed.
        Dim oid As ObjectIdentity = Me.GetSysObjectIdentity(strDocID)

        Dim idList As New List(Of ObjectIdentity)
        Dim bIsVDoc As Boolean = False


        If oDocument.ImageDocumentParts.Count > 0 AndAlso oDocument.ImageDocumentParts(0).CheckPoint.Status <> BackendDocumentStatus.Completed Then


            idList.Add(oid)
            idset.Identities = idList
            ' The current object comes back with every property, and this same package is modified
            ' and then sent back in the Update call.
            Dim pkLocal As DataPackage = svcObject.Get(idset, Nothing)
            Dim dmObjLocal As DataObject = pkLocal.DataObjects(0)
            ' A virtual document is recognised by a NumberProperty named r_is_virtual_doc that
            ' equals 1.
            bIsVDoc = dmObjLocal.Properties.Properties.FirstOrDefault(Function(x) x.Name = "r_is_virtual_doc" AndAlso CInt(DirectCast(x, NumberProperty).Item) = 1) IsNot Nothing

            If Not bIsVDoc Then
                ' Requesting conversion, or having embedded parts, also makes it a virtual
                ' document.
                If nConvertToVDoc > 0 Or oDocument.NonImageDocumentParts.Count() > 0 Then bIsVDoc = True
            End If

            'processes metadata
            Dim attrTmp As New StringProperty
            Dim attr As [Property] = Nothing

            For Each attrMeta As IBackendField In oDocument.MetaData
                Dim bIsFound As Boolean = False
                attr = Nothing
                ' Linear search by exact name; attr ends up as the matching property or as the
                ' last one scanned.
                For i As Integer = 0 To dmObjLocal.Properties.Properties.Count - 1
                    attr = dmObjLocal.Properties.Properties(i)
                    If attr.Name = attrMeta.Name Then
                        bIsFound = True
                        Exit For
                    End If
                Next

                If bIsFound Then
                    ' A field named like object_name overwrites the existing string, and blank
                    ' text becomes Untitled.
                    If Not attr Is Nothing AndAlso attrMeta.Name.IndexOf(DCTM_OBJECT_NAME) >= 0 Then
                        Dim tmp As String = CType(attrMeta.Value, String)

                        If Not String.IsNullOrEmpty(tmp.Trim()) Then
                            DirectCast(attr, StringProperty).Value = tmp
                        Else
                            DirectCast(attr, StringProperty).Value = DCTM_UNTITLED
                        End If
                    Else
                        Select Case attrMeta.Type
                            Case IBackendField.TypeEnum.ArrayOfBooleans, IBackendField.TypeEnum.ArrayOfStrings, IBackendField.TypeEnum.ArrayOfIntegers, _
                                IBackendField.TypeEnum.ArrayOfDoubles, IBackendField.TypeEnum.ArrayOfDates
                                ' Array values replace the existing property at its index with a
                                ' freshly built one, so old elements are not kept.
                                Dim idxArr As Integer = dmObjLocal.Properties.Properties.IndexOf(attr)
                                attr = Nothing
                                If Not SupportArrayDataType(attrMeta, attr) Then
                                    Throw New Exception(String.Format("Cannot convert the type to {0}", attrMeta.Type.ToString()))
                                End If
                                dmObjLocal.Properties.Properties(idxArr) = attr
                            Case IBackendField.TypeEnum.Boolean
                                ' Scalar fields are written into the existing property, which must
                                ' already be of the cast type.
                                DirectCast(attr, BooleanProperty).Value = CBool(attrMeta.Value)
                            Case IBackendField.TypeEnum.Integer, IBackendField.TypeEnum.Double
                                DirectCast(attr, NumberProperty).Item = attrMeta.Value
                            Case IBackendField.TypeEnum.String
                                DirectCast(attr, StringProperty).Value = CStr(attrMeta.Value)
                            Case IBackendField.TypeEnum.Date
                                DirectCast(attr, DateProperty).Value = CDate(attrMeta.Value)
                            Case Else
                                DirectCast(attr, StringProperty).Value = CStr(attrMeta.Value)
                        End Select
                    End If
                Else
                    ' Fields absent from the object are appended as new properties, using the same
                    ' mapping as CreateDataObject.
                    If attrMeta.Name.IndexOf(DCTM_OBJECT_NAME) >= 0 Then
                        Dim attrName As New StringProperty
                        attrName.Name = DCTM_OBJECT_NAME

                        Dim tmp As String = CType(attrMeta.Value, String)
                        If Not String.IsNullOrEmpty(tmp.Trim()) Then
                            attrName.Value = tmp
                        Else
                            attrName.Value = DCTM_UNTITLED
                        End If

                        dmObjLocal.Properties.Properties.Add(attrName)
                    Else
                        Select Case attrMeta.Type
                            Case IBackendField.TypeEnum.ArrayOfBooleans, IBackendField.TypeEnum.ArrayOfStrings, IBackendField.TypeEnum.ArrayOfIntegers, _
                             IBackendField.TypeEnum.ArrayOfDoubles, IBackendField.TypeEnum.ArrayOfDates
                                Dim propAttri As [Property] = Nothing
                                If Not SupportArrayDataType(attrMeta, propAttri) Then
                                    Throw New Exception(String.Format(My.Resources.ERR_CANNOTCONVERTTYPE, attrMeta.Type.ToString()))
                                End If

                                dmObjLocal.Properties.Properties.Add(propAttri)
                            Case IBackendField.TypeEnum.Boolean
                                Dim propAttrii As New BooleanProperty()

                                propAttrii.Name = attrMeta.Name
                                propAttrii.Value = CBool(attrMeta.Value)
                                dmObjLocal.Properties.Properties.Add(propAttrii)
                            Case IBackendField.TypeEnum.Integer, IBackendField.TypeEnum.Double

                                Dim propAttrii As New NumberProperty()

                                propAttrii.Name = attrMeta.Name
                                propAttrii.Item = attrMeta.Value
                                dmObjLocal.Properties.Properties.Add(propAttrii)
                            Case IBackendField.TypeEnum.String
                                Dim propAttrii As New StringProperty

                                propAttrii.Name = attrMeta.Name
                                propAttrii.Value = CStr(attrMeta.Value)
                                dmObjLocal.Properties.Properties.Add(propAttrii)
                            Case IBackendField.TypeEnum.Date
                                Dim propAttrii As New DateProperty

                                propAttrii.Name = attrMeta.Name
                                propAttrii.Value = CDate(attrMeta.Value)
                                dmObjLocal.Properties.Properties.Add(propAttrii)
                            Case Else
                                Dim propAttrii As New StringProperty

                                propAttrii.Name = attrMeta.Name
                                propAttrii.Value = CStr(attrMeta.Value)
                                dmObjLocal.Properties.Properties.Add(propAttrii)
                        End Select
                    End If
                End If

            Next

            'update input permission set
            'for inbox: permission set will always be overridden
            'for public folder : only override permission set if users provide if they provides 
            Dim hasAclNames As Boolean = False
            Dim hasAclDomain As Boolean = False
            Dim hasFullText As Boolean = False

            Dim hasIsVDocument As Boolean = False
            ' The owner is looked up even when strPermission is empty, and acl_name is then set to
            ' that empty text.
            Dim strOwner As String = Me.GetACLOwner(strPermission)

            ' Existing ACL, full-text and virtual-document properties are rewritten in place; the
            ' flags record which ones still need to be appended.
            For i As Integer = 0 To dmObjLocal.Properties.Properties.Count - 1
                Dim attr1 As [Property] = dmObjLocal.Properties.Properties(i)
                If (attr1.Name = "acl_name") Then
                    hasAclNames = True
                    DirectCast(attr1, StringProperty).Value = strPermission
                ElseIf (attr1.Name = "acl_domain") Then
                    hasAclDomain = True
                    DirectCast(attr1, StringProperty).Value = strOwner
                ElseIf (attr1.Name = "a_full_text") Then
                    hasFullText = True

                    Dim bTmp As Boolean = False
                    ' Only nFullText = 1 turns full text on here, whereas creation treats any
                    ' non-zero value as on: nFullText 2 gives True on create and False on update.
                    If (nFullText = 1) Then bTmp = True

                    DirectCast(attr1, BooleanProperty).Value = bTmp
                ElseIf (attr1.Name = "r_is_virtual_doc") Then
                    ' r_is_virtual_doc is only ever raised to 1 here, never cleared.
                    If (bIsVDoc) Then
                        hasIsVDocument = True
                        DirectCast(attr1, NumberProperty).Item = 1
                    End If
                End If

            Next

            If Not hasAclNames Then
                Dim attr1 As New StringProperty
                attr1.Name = "acl_name"
                attr1.Value = strPermission
                dmObjLocal.Properties.Properties.Add(attr1)
            End If

            If Not hasAclDomain Then
                Dim attr1 As New StringProperty
                attr1.Name = "acl_domain"
                attr1.Value = strOwner
                dmObjLocal.Properties.Properties.Add(attr1)
            End If


            If Not hasFullText Then
                Dim attr1 As New BooleanProperty
                attr1.Name = "a_full_text"
                Dim bTmp As Boolean = False
                If (nFullText = 1) Then bTmp = True

                attr1.Value = bTmp
                dmObjLocal.Properties.Properties.Add(attr1)
            End If

            ' Appended only when the object lacked the property and a virtual document is wanted.
            If bIsVDoc And Not hasIsVDocument Then
                Dim attr1 As New NumberProperty
                attr1.Name = "r_is_virtual_doc"
                attr1.Item = 1

                dmObjLocal.Properties.Properties.Add(attr1)
            End If


            'only update the current content if image parts > 0
            If (oDocument.ImageDocumentParts.Count > 0) Then
                ' Contents are appended to the fetched object's content list: the first image part
                ' as primary, then the OCR and second image files as renditions.
                Dim documentPart As IBackendDocumentPart = oDocument.ImageDocumentParts(0)

                Dim mainContent As Content = CreateContent(documentPart.SourcePath, False, documentPart.ContentType, bIsUCF)
                dmObjLocal.Contents.Add(mainContent)

                'handles OCR file
                If Not oDocument.OCRFile Is Nothing Then
                    Dim renditionContent As Content
                    Dim contentFormat As String = oDocument.OCRFile.ContentType
                    renditionContent = CreateContent(oDocument.OCRFile.SourcePath, True, contentFormat, bIsUCF)
                    dmObjLocal.Contents.Add(renditionContent)
                End If

                ' Handle second file
                If Not oDocument.SecondImageFile Is Nothing Then
                    Dim renditionContent As Content
                    Dim contentFormat As String = oDocument.SecondImageFile.ContentType
                    renditionContent = CreateContent(oDocument.SecondImageFile.SourcePath, True, contentFormat, bIsUCF)
                    dmObjLocal.Contents.Add(renditionContent)
                End If

            End If

            Try
                oDocument.MainDocumentCheckPoint.Status = BackendDocumentStatus.In_progress
                ' On success the checkpoint keeps strDocID and IsCreated is False, marking an
                ' update rather than a creation.
                Dim pkg As DataPackage = svcObject.Update(pkLocal, Nothing)
                oDocument.MainDocumentCheckPoint.Status = BackendDocumentStatus.Completed
                oDocument.MainDocumentCheckPoint.Id = strDocID
                oDocument.MainDocumentCheckPoint.IsCreated = False

            Catch ex As Exception
                If Not IsRetryException(ex) Then
                    Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
                End If

                Throw New UpdateDocumentException(My.Resources.ERR_UPDATEDOCUMENTFAILED, ex)
            End Try
        Else
            ' When the main update was already done, the checkpoint's id is used for the embedded
            ' parts.
            If (oDocument.ImageDocumentParts.Count > 0) Then strDocID = oDocument.MainDocumentCheckPoint.Id

        End If

        ' Handle embedded documents
        If (oDocument.NonImageDocumentParts.Count > 0) Then

            Dim listEmbItemId As New List(Of String)
            Dim EmbItemId As String
            For i As Integer = 0 To oDocument.NonImageDocumentParts.Count - 1
                EmbItemId = ""
                Try

                    If oDocument.NonImageDocumentParts(i).CheckPoint.Status = BackendDocumentStatus.Completed Then
                        listEmbItemId.Add(oDocument.NonImageDocumentParts(i).CheckPoint.Id)
                        Continue For
                    End If

                    ' For each part, the storage folder is queried again from the document's first
                    ' parent folder.
                    Dim StorageLoc As String = GetParentFolderID(strDocID)
                    EmbItemId = CreateEDocument(oDocument.NonImageDocumentParts(i).Name, _
                                                oDocument.NonImageDocumentParts(i).SourcePath, strDocType, _
                                                oDocument.NonImageDocumentParts(i).ContentType, strDocID, _
                                                StorageLoc, strPermission, _
                                                oDocument.MetaData, strSymLabel, nFullText <> 0, bIsUCF, _
                                                String.IsNullOrEmpty(strDocID) AndAlso i = 0)
                    oDocument.NonImageDocumentParts(i).CheckPoint.Status = BackendDocumentStatus.Completed
                    oDocument.NonImageDocumentParts(i).CheckPoint.Id = EmbItemId
                Catch ex As Exception
                    ' A non-retryable failure deletes the gathered part ids together with
                    ' strDocID, the updated document itself.
                    If Not IsRetryException(ex) Then
                        Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
                        listEmbItemId.Add(strDocID)
                        Me.DeleteDocuments(listEmbItemId)
                        Throw New CreateDocumentException(My.Resources.ERR_CREATEDOCFAILED, ex)
                    Else
                        Throw New CreateDocumentException(My.Resources.ERR_CREATEDOCFAILED, ex)
                    End If
                End Try
                listEmbItemId.Add(EmbItemId)

            Next
        End If

        retVal = True

        Return retVal
    End Function

    ''' <summary>
    ''' Checks the document in as the next minor version, cancelling child checkouts on the way, and
    ''' returns the new version's id.
    ''' </summary>
    Public Function UpdateVDocInformation(ByVal strDocId As String) As String Implements IConnector.UpdateVDocInformation
        Dim docIdentity As ObjectIdentity = IncreaseVersion(strDocId, VersionStrategy.NextMinorVersion)
        Dim docID As ObjectId = DirectCast(docIdentity.Value, ObjectId)
        Return docID.Id
    End Function

    '' Release method from Lifecycle
    '' Secured Release in 7.1
    Public Sub PromoteDocument(ByVal DocId As String) Implements IConnector.PromoteDocument
        ' Runs one PROMOTE lifecycle operation on the document. The id is verified first, and
        ' service errors propagate unwrapped.
        Dim opt As New LifecycleOperation()
        Dim oId As ObjectIdentity = Me.GetSysObjectIdentity(DocId)

        opt.Name = "PROMOTE"
        opt.Label = "Promote"
        opt.ObjectId = oId
        ' Create Lifecycle service
        Dim svcLifecycle As Emc.Documentum.FS.Services.Core.Lifecycle.ILifecycleService = DirectCast(Me.GetService(SERVICE_TYPE.LIFECYCLE_SERVICE), Emc.Documentum.FS.Services.Core.Lifecycle.ILifecycleService)

        ' Execute promote operation.
        svcLifecycle.Execute(New List(Of LifecycleOperation)(New LifecycleOperation() {opt}), Nothing)
    End Sub

    Public Sub SendToLifecycle(ByVal ObjectId As String, ByVal PolicyId As String, ByVal State As String, ByVal [Alias] As String) Implements IConnector.SendToLifecycle
        ' Attaches the document to a policy at the named state, with Alias as the policy scope.
        ' Lookup and service failures alike become StartLifecycleFailureException.
        Try
            Dim attachLifecycleInfo As New AttachLifecycleInfo
            Dim objectIdentity As ObjectIdentity = Me.GetSysObjectIdentity(ObjectId)
            Dim policyIdentity As ObjectIdentity = Me.GetPolicyObjectIdentity(PolicyId)

            attachLifecycleInfo.ObjectId = objectIdentity
            attachLifecycleInfo.PolicyId = policyIdentity
            attachLifecycleInfo.StateName = State
            attachLifecycleInfo.PolicyScope = [Alias]
            Dim svcLifecycle As Emc.Documentum.FS.Services.Core.Lifecycle.ILifecycleService = DirectCast(Me.GetService(SERVICE_TYPE.LIFECYCLE_SERVICE), Emc.Documentum.FS.Services.Core.Lifecycle.ILifecycleService)
            svcLifecycle.Attach(New List(Of AttachLifecycleInfo)(New AttachLifecycleInfo() {attachLifecycleInfo}), Nothing)
        Catch ex As Exception
            Throw New StartLifecycleFailureException(ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Starts the named process with the document added to every package of its ProcessInfo. The
    ''' process lookup runs before the Try, so an unknown name surfaces as NotFoundException, while
    ''' later failures become StartWorkFlowFailureException.
    ''' </summary>
    Public Sub SendToWorkflow(ByVal Workflow As String, ByVal DocID As String) Implements IConnector.SendToWorkflow
        'Starting WorkFlow'
        Dim oIdentity As ObjectIdentity = Me.FindWorkflow(Workflow)

        Try
            ' The document id is wrapped without verification.
            Dim oid As New ObjectId
            oid.Id = DocID
            Dim oProcessInfo As Bpm.ProcessInfo = Me.GetProcessInfo(oIdentity)
            Dim pPackages As List(Of ProcessPackageInfo) = oProcessInfo.Packages
            For Each oPackageInfo As ProcessPackageInfo In pPackages
                oPackageInfo.Documents.Add(oid)
            Next

            Dim svcWorkflow As IWorkflowService = DirectCast(Me.GetService(SERVICE_TYPE.WORKFLOW_SERVICE), IWorkflowService)
            ' Start Process.
            Dim pkgProcess As ObjectIdentity = svcWorkflow.StartProcess(oProcessInfo)
        Catch ex As Exception
            Throw New StartWorkFlowFailureException(ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Starts the distribution process once per user, each time with that user as supervisor. The
    ''' same ProcessInfo is reused, so every start carries the document and the Instruction note
    ''' once per package. For three users, StartProcess runs three times, and a failure partway
    ''' leaves the earlier processes started.
    ''' </summary>
    Public Sub SendToDistributionList(ByVal DocID As String, ByVal DistributeUserList As List(Of String), ByVal Instruction As String) Implements IConnector.SendToDistributionList
        Try

            ' This check sits inside the Try, so an empty list is reported as
            ' StartWorkFlowFailureException, not NotFoundException.
            If ((DistributeUserList Is Nothing) OrElse (DistributeUserList.Count <= 0)) Then
                Throw New NotFoundException(My.Resources.ERR_COULDNOTLISTUSERS)
            End If
            'Is the string published or defined in workflow metadata?
            Dim strProcessName As String = "dmSendToDistributionList"
            ' Find workflow by name
            Dim oIdentity As ObjectIdentity = Me.FindWorkflow(strProcessName)
            'Starting WorkFlow'
            Dim oProcessInfo As Bpm.ProcessInfo = Me.GetProcessInfo(oIdentity)
            Dim oId As New ObjectId
            oId.Id = DocID


            Dim pPackages As List(Of ProcessPackageInfo) = oProcessInfo.Packages
            For Each oPackageInfo As ProcessPackageInfo In pPackages
                oPackageInfo.Documents.Add(oId)
                Dim notes As New ProcessNoteInfo()
                notes.NoteText = Instruction
                ' The note is marked persistent.
                notes.IsPersistent = True
                oPackageInfo.Notes.Add(notes)
            Next


            Dim svcWorkflow As IWorkflowService
            Dim oProcess As ObjectIdentity
            For Each user As String In DistributeUserList
                oProcessInfo.Supervisor = user
                ' A new proxy is built for each start.
                svcWorkflow = DirectCast(Me.GetService(SERVICE_TYPE.WORKFLOW_SERVICE), IWorkflowService)
                ' Start Process.
                oProcess = svcWorkflow.StartProcess(oProcessInfo)
            Next
        Catch ex As Exception
            Throw New StartWorkFlowFailureException(ex.Message, ex)
        End Try
    End Sub
#End Region

#Region "C360 service reference"

    ''' <summary>
    ''' Lists the repositories available at a site address without connecting. The inquiry proxy is
    ''' built with no service context, so no credentials are sent, and the method is Shared, so it
    ''' needs no instance. Endpoint, fault and malformed-URL errors become
    ''' ConnectionTargetException. An InvalidOperationException is converted only when its Source is
    ''' System.Web.Services and is otherwise rethrown as it is.
    ''' </summary>
    Public Shared Function GetDocBaseList(ByVal strAddress As String) As List(Of String)

        Dim result As New List(Of String)

        Dim serviceFactory As ServiceFactory = ServiceFactory.Instance

        Try
            Dim serviceBehaviors As New List(Of IEndpointBehavior)
            ' Add the wcf binding functionality to compress the large string
            serviceBehaviors.Add(New WcfBindingBehavior(0, 1, 0, 0, 1, 0, False))

            ' The address goes through GetServiceUrl, so it may be given with or without a
            ' trailing slash.
            Dim repositoryInquiryService As Emc.Documentum.FS.Services.Core.IRepositoryInquiryService = serviceFactory.GetRemoteService(Of Emc.Documentum.FS.Services.Core.IRepositoryInquiryService)(Nothing, "core", GetServiceUrl(strAddress), serviceBehaviors)

            ' The list below contains information about each
            ' repository that is accessible to the client calling getRepositoryList 
            ' method.
            Dim repositoryList As List(Of Emc.Documentum.FS.DataModel.Core.Query.Repository) = repositoryInquiryService.GetRepositoryList(Nothing)

            For Each repository As Emc.Documentum.FS.DataModel.Core.Query.Repository In repositoryList
                result.Add(repository.Name)
            Next
            Return result

        Catch ex1 As System.ServiceModel.EndpointNotFoundException
            Throw New ConnectionTargetException(My.Resources.ERR_FAILEDTOACCESS_DCMT, ex1, strAddress, "")
        Catch ex2 As System.ServiceModel.FaultException
            Throw New ConnectionTargetException(My.Resources.ERR_FAILEDTOACCESS_DCMT, ex2, strAddress, "")
        Catch ex3 As System.InvalidOperationException
            If ex3.Source = "System.Web.Services" Then
                Throw New ConnectionTargetException(My.Resources.ERR_FAILEDTOACCESS_DCMT, ex3, strAddress, "")
            Else
                Throw
            End If
        Catch ex4 As System.UriFormatException
            ' A UriFormatException gets a fixed Invalid URL message rather than a resource string.
            Throw New ConnectionTargetException("Invalid URL", ex4, strAddress, "")
        End Try
    End Function

#End Region

End Class
