Imports Galtarix.IKdoLib
Imports Galtarix.Collection
Imports System.Runtime.InteropServices

'**************************************************************************************************
'* NAME: IBatchCatDBAdmin
'*
'* DESCRIPTION: Base server administration interface.
'*
'***************************************************************************************************
<ComVisible(True)>
<Guid("A65FA617-B63B-4729-8A68-EFC52DB37637")>
<InterfaceType(ComInterfaceType.InterfaceIsDual)>
Public Interface IBatchCatDBAdmin
    '*- INITIALIZE METHOD -------------------------------------------------------------------------
    '*- DESCRIPTION        : Initializes the object with the data it need in order to open a
    '*-                      connection the a kdo server.
    '*----------------------------------------------------------------------------------------------
    Sub Initialize()

    '*- CHECKDB METHOD ---------------------------------------------------------------------------
    '*- DESCRIPTION        : Performs a series of status verification tests upon the database.
    '*- The test results get stored into a collection and the collection is returned to the
    '*- method caller. This enables methods to perform tests on the database that are reported
    '*- to the caller.
    '*----------------------------------------------------------------------------------------------
    Function Check() As IKfxCollection

    '*- REPAIRDB METHOD --------------------------------------------------------------------------
    '*- DESCRIPTION        : Repair the database that is currently open
    '*----------------------------------------------------------------------------------------------
    Sub Repair()

    '*- COMPACT METHOD ---------------------------------------------------------------------------
    '*- DESCRIPTION        : Compacts the database
    '*----------------------------------------------------------------------------------------------
    Sub Compact()

    '*- SETSERVER METHOD ------------------------------------------------------------------------
    '*- DESCRIPTION        : Sets the server
    '*----------------------------------------------------------------------------------------------
    Function SetServer(ByVal strServer As String) As Object

    '*- GETADMINACCOUNT METHOD ------------------------------------------------------------------
    '*- DESCRIPTION        : Retrieves the Windows account name that the database service on
    '*-                      the computer specified by the ODBC Server Instance shall use to access
    '*-                      the database files
    '*----------------------------------------------------------------------------------------------
    Function GetAdminAccount() As String

    '*- SETADMINACCOUNT METHOD ------------------------------------------------------------------
    '*- DESCRIPTION        : Sets the Windows account name that the database service on
    '*-                     the computer specified by the ODBC Server Instance shall use to
    '*-                     access the database files
    '*-                     Note:  This method shall only work for the admin database repository
    '*----------------------------------------------------------------------------------------------
    Sub SetAdminAccount(ByVal strAdminAccount As String, ByVal strPassword As String)

    '*- OPENOLDKDOBATCHCAT ----------------------------------------------------------------------
    '*- DESCRIPTION        : This method is intended to be used only when upgrading from Ascent
    '*-                      Capture 4.6 or Ascent Capture 5.0 to use kdoserver.exe. Opens the KDO
    '*-                      file only so that the contents can be examined, it does not put it
    '*-                      in a state where the tables in the database can be modified.
    '*-                      the user is responsible for calling "CloseOldKdoBatchCat" when
    '*-                      access to the old data is no longer needed.
    '*----------------------------------------------------------------------------------------------
    Function OpenOldKdoBatchCat(ByVal strPath As String) As KdoDatabase

    '*- CLOSEOLDKDOBATCHCAT ----------------------------------------------------------------------
    '*- DESCRIPTION        : This method is intended to be used only when upgrading from Ascent
    '*-                      Capture 4.6 or Ascent Capture 5.0 . Closes the current K-Server Batch Cat
    '*-                      and should be called if a call to OldOpenKSrvBatchCat hasn't
    '*-                      succeeded.
    '*----------------------------------------------------------------------------------------------
    Sub CloseOldKdoBatchCat()

    '*- ISDATABASEOPEN --------------------------------------------------------------------------
    '*- DESCRIPTION        : Determines if the database is open and available for access.
    '*----------------------------------------------------------------------------------------------
    Function IsDatabaseOpen() As Boolean

    ' *- HASENTERPRISELICENSE PROPERTY (GET/SET)-------------------------------------------------
    '*- DESCRIPTION        : is a way to set an enterprise license for the database session
    '*-                      although it is not enterprise license. 
    '*----------------------------------------------------------------------------------------------
    Property HasEnterpriseLicense() As Boolean

    '*- GETSERVER PROPERTY (GET ONLY)------------------------------------------------------------
    '*- DESCRIPTION        : Gets the name of the ODBC Server Instance in which went to open
    '*-                      a database.
    '*----------------------------------------------------------------------------------------------
    ReadOnly Property Server() As String

    '*- GETDATABASENAME PROPERTY (GET ONLY)------------------------------------------------------------
    '*- DESCRIPTION        : Gets the name of the database the the system is connected to
    '*-
    '*----------------------------------------------------------------------------------------------
    ReadOnly Property DatabaseName() As String

    '*- GETSCHEMA METHOD ------------------------------------------------------------------------
    '*- DESCRIPTION        : Gets the schema tables that contain information needed to create the
    '*-                      BatchCat database.
    '*----------------------------------------------------------------------------------------------
    Function GetSchema() As IKfxCollection

    '*- ISASCENTCAPTURESERVER METHOD ------------------------------------------------------------------------
    '* DESCRIPTION         : To determine if the Sequence table is present in the BatchCat
    '*                       if yes then Ascent Capture, else if no then Ascent Capture Server
    '*----------------------------------------------------------------------------------------------
    Function IsAscentCaptureServer() As Boolean

    '*- DISPOSE METHOD ------------------------------------------------------------------------
    '*- DESCRIPTION        : Disposes the database manager object that holds the connecttion to the
    '*-                      BatchCat
    '*----------------------------------------------------------------------------------------------
    Sub Dispose()

End Interface

' IBatchCatDBClient
' This interface is used by capture client applications
<ComVisible(True)>
<InterfaceType(ComInterfaceType.InterfaceIsDual)>
<Guid("B460FC2A-AC77-4DA9-A419-166B4F8EE5D5")>
Public Interface IBatchCatDBClient
    ''' <summary>
    ''' IBatchCatDBClient is a dual interface with a fixed GUID, so early-bound COM clients
    ''' depend on the order and signatures of these members. Reordering, removing or inserting
    ''' members ahead of others breaks those clients; new members belong at the end or in a new
    ''' interface. Parameter names also matter to IDispatch callers that use named arguments, so
    ''' a name such as strDesription in AddGroup must keep its exact spelling. Path is
    ''' write-only, so a caller cannot read back the value it set.
    ''' </summary>
    WriteOnly Property Path() As String

    Sub OpenDatabase()
    Property DisabledResourceLookup() As Boolean

    ''' <summary>
    ''' oConnection is Object, which crosses COM as a VARIANT, so the signature does not
    ''' restrict the kind of connection passed. ByRef lets the implementation write a different
    ''' object back into the caller's variable.
    ''' </summary>
    Sub SetDatabase(ByRef oConnection As Object)
    Sub OpenDatabaseExclusively()
    ''' <summary>
    ''' strCapturePath is ByRef, so the caller's string may hold a different value when the call
    ''' returns.
    ''' </summary>
    Sub OpenDatabaseInPath(ByRef strCapturePath As String)

    Sub CloseDatabase()
    Function IsDatabaseOpen() As Boolean

    Sub BeginTransaction()
    'Begins the transaction without attempting to resolve blocks/deadlocks
    Sub BeginTransactionWithoutRetries()
    Sub CommitTransaction()
    Sub RollbackTransaction()

    ' Resets the Kdo Object
    Sub Reset()

    ' Batches Table Methods
    Function AddBatch(ByVal strBatchName As String, ByVal strClassName As String, ByVal lBatchDefID As Integer, ByVal lProcessID As Integer, ByVal lState As Integer, ByVal lPriority As Integer, ByVal strStationID As String, ByVal bContainsErrors As Boolean, ByVal strBatchGuid As String, ByVal dateCreate As Date, ByVal lCreationTimeZone As Integer, ByVal strCreationSiteGUID As String, ByVal strCreationSiteName As String, ByVal strCreationSiteTZName As String, ByVal dateReceived As Date, ByVal lReceivedTimeZone As Integer, ByVal strReceivedSiteGUID As String, ByVal strReceivedSiteName As String, ByVal strReceivedSiteTZName As String, ByVal lValProfileKey As Integer) As Integer
    Function GetBatchCount() As Integer
    ''' <summary>
    ''' DeleteBatch and DeleteBatchExported share one signature, so a call to the wrong one
    ''' still compiles and the mix-up shows only at run time.
    ''' </summary>
    Sub DeleteBatch(ByVal lExternalBatchID As Integer)
    Sub DeleteBatchExported(ByVal lExternalBatchID As Integer)
    Function GetBatches() As IKfxCollection
    Function GetBatchName(ByVal lExternalBatchID As Integer) As String
    Sub PrepareEdit2(ByVal lExternalBatchID As Integer, ByVal strLockID As String)
    Function GetSelectedBatches(ByVal lUserProfileID As Integer, ByVal lOptions As Integer, ByVal lProcessID As Integer, ByVal lStates As Integer, ByVal bUserFilter As Boolean, ByVal lInProgressState As Integer) As IKfxCollection
    ''' <summary>
    ''' strBatchName is ByRef here, unlike in AddBatch, so the caller's variable may hold a
    ''' different name after the call. A Date crosses COM as an OLE DATE with no offset, and the
    ''' zone is passed separately in lCreationTimeZone and strCreationSiteTZName.
    ''' </summary>
    Function NewBatch2(ByRef strBatchName As String, ByVal strClassName As String, ByVal lBatchDefID As Integer, ByVal strBatchGuid As String, ByVal dateCreate As Date, ByVal lCreationTimeZone As Integer, ByVal strCreationSiteGUID As String, ByVal strCreationSiteName As String, ByVal strCreationSiteTZName As String, ByVal lInternalFlags As Integer) As Integer
    ''' <summary>
    ''' UpdateBatch takes twenty positional arguments, ending with lReserved01. With late
    ''' binding through IDispatch a shifted argument is not caught at compile time, so each
    ''' position must match the declaration.
    ''' </summary>
    Sub UpdateBatch(ByVal lExternalBatchID As Integer, ByVal lProcessID As Integer, ByVal lState As Integer, ByVal strNextSiteGUID As String, ByVal strNextSiteName As String, ByVal lPriority As Integer, ByVal strStationID As String, ByVal bContainsErrors As Boolean, ByVal lValProfileKey As Integer, ByVal lActualPages As Integer, ByVal lActualDocs As Integer, ByVal lInternalFlags As Integer, ByVal strDescription As String, ByVal strLockID As String, ByVal lInProgressState As Integer, ByVal strInProgressString As String, ByVal lBatchType As Integer, ByVal strScanStationID As String, ByVal strScanUserID As String, ByVal lReserved01 As Integer)
    Sub CommitBatch()
    ''' <summary>
    ''' lInProgressState and strInProgressString also appear as parameters of UpdateBatch.
    ''' </summary>
    Sub SetInProgressInfo(ByVal lExternalBatchID As Integer, ByVal lProcessID As Integer, ByVal lInProgressState As Integer, ByVal strInProgressString As String)
    ' General Settings (setup table)
    Sub EnableUserTracking(ByVal bEnableUserTracking As Boolean)
    Function IsUserTrackingEnabled() As Boolean
    Sub EnableUserProfiles(ByVal bEnableUserProfiles As Boolean)
    Function IsUserProfilesEnabled() As Boolean
    Sub SetBatchSepCode(ByVal lBatchSepCode As Integer)
    Function GetBatchSepCode() As Integer
    Function GetNextModuleLaunchID(ByVal bIncrement As Boolean) As Integer
    Function GetVersion() As Integer
    Function GetNextExternalBatchID() As Integer
    Function RetrieveNextExternalBatchID() As Integer
    Sub UpdateNextExternalBatchID(ByVal lMinNextExternalBatchID As Integer)


    Function IsDirty() As Boolean

    ' Users Tables Methods
    Function AddUser(ByVal strUserID As String, ByVal strPassword As String, ByVal strName As String, ByVal strDescription As String, ByVal bLinked As Boolean, ByVal lDomainID As Integer, ByVal strSID As String, ByVal bTemp As Boolean, ByVal lTimeOut As Integer) As Integer
    Sub DeleteUser(ByVal lProfilePrimaryKey As Integer)
    Sub UpdateUser(ByVal lProfilePrimaryKey As Integer, ByVal strUserID As String, ByVal strPassword As String, ByVal strName As String, ByVal strDescription As String, ByVal lTimeOut As Integer)
    Sub UpdateUserTimeOut(ByVal lProfilePrimaryKey As Integer, ByVal lTimeOut As Integer)
    Function GetUser(ByVal lProfilePrimaryKey As Integer) As IUserRow
    Function GetUserByID(ByVal strUserID As String) As IUserRow
    Sub ChangeUserPassword(ByVal strUserID As String, ByVal strOldPassword As String, ByVal strNewPassword As String)
    Function CheckUserPassword(ByVal strUserID As String, ByVal strPassword As String) As Boolean
    Function UsersCheck(ByVal lTableType As Integer, ByVal strRightID As String) As Boolean
    Function NoUsersWithTwoRights(ByVal lTableType1 As Integer, ByVal strItemID1 As String, ByVal lTableType2 As Integer, ByVal strItemID2 As String) As Boolean

    Function GetAssignedUsers(ByVal lTableType As Integer, ByVal strRightID As String) As IKfxCollection
    ''' <summary>
    ''' Each -Arr member returns a typed array, marshalled as a SAFEARRAY of interface pointers,
    ''' where its unsuffixed twin returns an IKfxCollection. Only the array form fixes the
    ''' element type in the signature.
    ''' </summary>
    Function GetAssignedUsersArr(ByVal lTableType As Integer, ByVal strRightID As String) As IUserRow()

    Function GetAvailableUsers(ByVal lTableType As Integer, ByVal strRightID As String) As IKfxCollection
    Function GetAvailableUsersArr(ByVal lTableType As Integer, ByVal strRightID As String) As IUserRow()

    Function GetUsers() As IKfxCollection
    Function GetUsersArr() As IUserRow()

    Function GetMemberGroups(ByVal lProfilePrimaryKey As Integer) As IKfxCollection
    Function GetMemberGroupsArr(ByVal lProfilePrimaryKey As Integer) As IGroupRow()
    ''' <summary>
    ''' Unlike GetMemberGroups, this member has no array form.
    ''' </summary>
    Function GetNonMemberGroups(ByVal lProfilePrimaryKey As Integer) As IKfxCollection

    Function GetAssignedRights(ByVal lProfileKey As Integer, ByVal lTableType As Integer) As IKfxCollection
    Function GetAssignedRightsArr(ByVal lProfileKey As Integer, ByVal lTableType As Integer) As IRightsRow()

    Function GetAvailableRights(ByVal lProfileKey As Integer, ByVal lTableType As Integer) As IKfxCollection
    'New methods for Multi domain
    Sub DeleteDomainUser(ByVal strUserID As String, ByVal lDomainID As Integer)
    Function GetTempUser(ByVal lDomainID As Integer, ByVal strSID As String) As IUserRow

    ' Groups Tables Methods
    Function AddGroup(ByVal strName As String, ByVal strDesription As String, ByVal bLinked As Boolean, ByVal lDomainID As Integer, ByVal strSID As String, ByVal lTimeOut As Integer) As Integer
    Sub DeleteGroup(ByVal lProfilePrimaryKey As Integer)
    Sub UpdateGroup(ByVal lProfilePrimaryKey As Integer, ByVal strName As String, ByVal strDescription As String, ByVal lTimeOut As Integer)
    Sub UpdateGroupTimeOut(ByVal lProfilePrimaryKey As Integer, ByVal lTimeOut As Integer)
    Function GetGroup(ByVal lProfilePrimaryKey As Integer) As IGroupRow
    Function GetGroupByName(ByVal strName As String) As IGroupRow
    Function GetGroups() As IKfxCollection
    Function GetGroupsArr() As IGroupRow()
    Function GetAdminUsers() As IKfxCollection
    Function GetAssignedGroups(ByVal lTableType As Integer, ByVal strRightID As String) As IKfxCollection
    Function GetAvailableGroups(ByVal lTableType As Integer, ByVal strRightID As String) As IKfxCollection
    Function GetMemberUsers(ByVal lProfilePrimaryKey As Integer) As IKfxCollection
    Function GetNonMemberUsers(ByVal lProfilePrimaryKey As Integer) As IKfxCollection

    ''' <summary>
    ''' The setters take Object, a VARIANT under COM, while both getters return String,
    ''' GetDefaultGroupID included. A caller comparing an ID has to allow for that type change.
    ''' </summary>
    Function GetDefaultGroupName(ByVal lTableType As Integer) As String
    Function GetDefaultGroupID(ByVal lTableType As Integer) As String
    Sub SetDefaultGroupName(ByVal lTableType As Integer, ByVal strDefaultGroupName As Object)
    Sub SetDefaultGroupID(ByVal lTableType As Integer, ByVal lProfilePrimaryKey As Object)
    Sub AddUserGroupRelationship(ByVal lUserPrimaryKey As Integer, ByVal lGroupPrimaryKey As Integer)
    ''' <summary>
    ''' RemoveUserGroupRelationhip takes both keys, while RemoveUserGroupRelationships takes
    ''' only the user key. Both spellings must stay as declared for COM callers.
    ''' </summary>
    Sub RemoveUserGroupRelationhip(ByVal lUserPrimaryKey As Integer, ByVal lGroupPrimaryKey As Integer)
    Sub RemoveUserGroupRelationships(ByVal lUserPrimaryKey As Integer)

    ' BatchDefID's Table Methods
    Sub AddBatchDefID(ByVal lBatchDefID As Integer, ByVal lOriginalBatchDefID As Integer, ByVal strName As String)
    Sub SetBatchDefIDName(ByVal lBatchDefID As Integer, ByVal strName As String)
    Sub SetBatchDefIDDescription(ByVal lBatchDefID As Integer, ByVal strDescription As String)
    Sub SetBatchDefIDDeleted(ByVal lBatchDefID As Integer, ByVal bDeleted As Boolean)
    Sub SetBatchDefIDPublished(ByVal lBatchDefID As Integer, ByVal lPublishedBatchDefID As Integer, ByVal bPublished As Boolean)
    ''' <summary>
    ''' strBatchDefGUID is the third argument, before bPublished. Moving a positional call over
    ''' from SetBatchDefIDPublished means inserting it there, not appending it at the end.
    ''' </summary>
    Sub SetBatchDefIDPublished2(ByVal lBatchDefID As Integer, ByVal lPublishedBatchDefID As Integer, ByVal strBatchDefGUID As String, ByVal bPublished As Boolean)
    Function IsBatchDefIDPublished(ByVal lBatchDefID As Integer) As Boolean
    Function GetPublishedBatchDefNames() As IKfxCollection
    Function GetUserPublishedBatchDefNames(ByVal lUserID As Integer) As IKfxCollection
    Function GetBatchDefID(ByVal strBatchClassName As String) As Integer
    Function GetUserBatchDefID(ByVal lUserID As Integer, ByVal strBatchClassName As String) As Integer

    ' Functions Table Methods
    Function GetFunction(ByVal lFunctionID As Integer) As IFunctionRow
    Function GetFunctions() As IKfxCollection
    Function GetProcessFunctions(ByVal lProcessID As Integer) As IKfxCollection


    ' Processes Table Methods
    Function GetProcess(ByVal lProcessID As Integer) As IProcessRow
    Function GetProcesses() As IKfxCollection
    Function GetFunctionProcesses() As IKfxCollection
    Function GetFunctionProcessesArr() As IProcessRow()
    ''' <summary>
    ''' lAfter comes before lBefore here, the reverse of the Before/After order in ProcessRow,
    ''' so positional callers must not swap them. Boolean arguments cross COM as VARIANT_BOOL,
    ''' where True is -1. AddProcess3 has no bAutoSignOut or bManaged parameter.
    ''' </summary>
    Sub AddProcess3(ByVal lProcessID As Integer, ByVal strName As String, ByVal lVersion As Integer, ByVal strDescription As String, ByVal strFilterName As String, ByVal strProgram As String, ByVal strCLP As String, ByVal strSetupProgram As String, ByVal strSetupCLP As String, ByVal lImageIndex As Integer, ByVal strUniqueID As String, ByVal strVersion As String, ByVal strIconFile As String, ByVal lAfter As Integer, ByVal lBefore As Integer, ByVal bSupportsNonImageFiles As Boolean, ByVal strWorkflowAgentProgID As String, ByVal bWorkflowAgentSkipIfCantLoad As Boolean, ByVal bSupportsTableFields As Boolean, ByVal strSplashScreenFile As String, ByVal lSuppressPanels As Integer, ByVal bUsesExtRecogInfo As Boolean)
    ''' <summary>
    ''' Takes the same twenty-two leading parameters as AddProcess3, in the same order, plus
    ''' bAutoSignOut and bManaged at the end.
    ''' </summary>
    Sub UpdateProcess3(ByVal lProcessID As Integer, ByVal strName As String, ByVal lVersion As Integer, ByVal strDescription As String, ByVal strFilterName As String, ByVal strProgram As String, ByVal strCLP As String, ByVal strSetupProgram As String, ByVal strSetupCLP As String, ByVal lImageIndex As Integer, ByVal strUniqueID As String, ByVal strVersion As String, ByVal strIconFile As String, ByVal lAfter As Integer, ByVal lBefore As Integer, ByVal bSupportsNonImageFiles As Boolean, ByVal strWorkflowAgentProgID As String, ByVal bWorkflowAgentSkipIfCantLoad As Boolean, ByVal bSupportsTableFields As Boolean, ByVal strSplashScreenFile As String, ByVal lSuppressPanels As Integer, ByVal bUsesExtRecogInfo As Boolean, ByVal bAutoSignOut As Boolean, ByVal bManaged As Boolean)
    Sub DeleteProcess(ByVal lProcessID As Integer)
    Function GetProcessName(ByVal lProcessID As Integer) As String
    Function GetProcessID(ByVal strUniqueID As String) As Integer
    Sub AddProcessReplaces(ByVal lProcessID As Integer, ByVal lFunctionID As Integer)
    Sub DeleteProcessReplaces(ByVal lProcessID As Integer, ByVal lFunctionID As Integer)

    ' *- ProfileRights Table Methods
    Sub AddProfileRight(ByVal lProfilePrimaryKey As Integer, ByVal lTableType As Integer, ByVal strRightID As String)
    ''' <summary>
    ''' strRightID is a String, the same type as RightsRow.RightID, which SetData reads from
    ''' colRightID for both the Processes table and the col-prefixed table.
    ''' </summary>
    Sub RemoveProfileRight(ByVal lProfilePrimaryKey As Integer, ByVal lTableType As Integer, ByVal strRightID As String)
    Function DoesProfileHaveRight(ByVal lProfilePrimaryKey As Integer, ByVal lTableType As Integer, ByVal strRightID As String) As Boolean
    ''' <summary>
    ''' Takes an Integer published batch definition ID instead of the lTableType and strRightID
    ''' pair used by its neighbours.
    ''' </summary>
    Function DoesProfileHaveBatchDefRight(ByVal lProfilePrimaryKey As Integer, ByVal lPublishedBatchDefID As Integer) As Boolean
    Sub LinkToDefaultGroup(ByVal lTableType As Integer, ByVal strRightID As String)

    'New methods for Multi Domain

    ' Domains Table Methods
    Function AddDomain(ByVal strName As String, ByVal strSID As String, ByVal bLocal As Boolean) As Integer
    Function UpdateDomain(ByVal lDomainID As Integer, ByVal strName As String, ByVal strSID As String) As Integer
    Function GetDomains() As IKfxCollection

    Function GetLinkedUser(ByVal strUserID As String, ByVal lDomainID As Integer) As IUserRow
    Function GetLinkedUserBySID(ByVal strSID As String) As IUserRow

    Function GetLinkedGroups(ByVal lDomainID As Integer) As IKfxCollection
    Sub DeleteAllLinkedProfiles()

    ' BatchCustomStorageStrings Table Methods
    Function GetBatchCustomStorageStringsColl(ByVal lExternalBatchID As Integer) As IKfxCollection

    ' Function was added to GetStringValue of batches
    Function GetBatchCustomStorageString(ByVal lExternalBatchID As Integer, ByVal strName As String) As String
    Sub AddBatchCustomStorageString(ByVal lExternalBatchID As Integer, ByVal strName As String, ByVal strValue As String)
    Sub UpdateBatchCustomStorageString(ByVal lExternalBatchID As Integer, ByVal strName As String, ByVal strValue As String)
    Sub DeleteBatchCustomStorageString(ByVal lExternalBatchID As Integer, ByVal strName As String)

    ' Function added to GetExternalBatchIDByGuid of batches
    Function GetExternalBatchIDByGuid(ByVal strBatchGuid As String) As Integer

    ' open batch
    Function ClearInUse(ByVal lExternalBatchID As Integer) As Integer

    ' Batch Catalog operations
    Function GetBatchInfo(ByVal lExternalBatchID As Integer) As IBatchCatalogRow
    Function GetBatchCountWithCustomModule(ByVal lProcessID As Integer) As Integer

    'NextSequenceNumber
    Sub UpdateNextSequenceNumber(ByVal lUpdateNextSequenceNumber As Integer)
    ''' <summary>
    ''' GetNextSequenceNumber and RetrieveNextSequencenumber share one signature, as do
    ''' GetNextExternalBatchID and RetrieveNextExternalBatchID. Only the names tell each pair
    ''' apart, so calling the wrong one still compiles.
    ''' </summary>
    Function GetNextSequenceNumber() As Integer
    Function RetrieveNextSequencenumber() As Integer

End Interface
