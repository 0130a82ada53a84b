' Exposes a COM-visible client for the batch catalog database: it holds one database connection,
' opens or adopts it, and runs named stored procedures through command, parameter and recordset
' wrappers to add, count, list, name and delete batches. Creating or editing a batch through
' NewBatch2 or PrepareEdit2 is staged rather than written at once: either call fills a shared
' catalog row and sets a mode. UpdateBatch copies the caller's fields into that same row only
' while a mode is set and the ID matches. CommitBatch then dispatches on the mode and resets it to
' None. Query and transaction methods need an open connection from OpenDatabase,
' OpenDatabaseExclusively or SetDatabase first.
Imports Galtarix.CaptureDataObjects
Imports ACLog

#Region "Release Notes"
'
'   01.00.0003
'       - Fixed a problem when a automatic start/stop error occured
'         during the activation by creating a new Log object each
'         time activate was called.
'
'   01.00.0006
'       - Fixed Init() so that ACLOB errors are properly caught.
'
'   01.00.0007
'       - Updated Init() to make sure the CDOM database object is created.
'
'   01.00.0012
'       - Completely overhauled error handling so that Err.raise is no
'         longer used.
'
'   01.00.0013
'       - Added strStationID to queries.
'
'   01.00.0014
'       - Added Log properties to the interface.
'
'   02.00.0005  March 4 2005
'       - Changed the name of the project from BatchCatDB to BCDBCom.
'
'   02.00.0012  September 12 2005
'       - Made changes to database interface due to database changes.
'
'   02.00.0013  October 12 2005
'       - Added a Path property to this class.
'       - Added support for variable capture.
'       - Updated the version info.
'
'   02.00.0014  November 16 2005
'       - Added OpenDatabaseInPath.
'
'   02.00.0018  May 14 2006
'       - Added delete batch duplicate export entry functionality.
'       - Added GetBatchName
'
'   05.00.0001  Nov 4 2009
'       - Remove all references to acLOB.dll
'       - Added GetBatch2 and GetBatchCount
'
'   05.00.0002  Dec 16 2009
'       - Added DeleteBatchCache
'       - Changed version number to match database schema (Major and Minor versions)
'
'   05.00.0003  Dec 22 2009
'       - Fixed bug in deleting batch from cache
'
'   06.00.0001  Sept 13, 2012
'       - Added new capabilities to work with batch classes. 
'       - Functions modifed: NewBatch2, UpdateBatch, GetBatch2, GetBatches, GetSelectedBatches
'       - Added Functions: NewBatch3, UpdateBatch2, GetBatch3, GetBatchList, GetSelectedBatchList
#End Region

<System.Runtime.InteropServices.Guid("4245E5FA-F5EA-48E5-9818-60C7F099E7D5"), System.Runtime.InteropServices.ProgId("BCDBCom.BatchCatDBClient"), System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None), System.Runtime.InteropServices.ComVisible(True)> _
Partial Public Class BatchCatDBClient
    Implements BCDBCom.IBatchCatDBClient
    Implements IDisposable

#Region "Interface Implementation"

#Region "Class Constants"
    Private Const m_strModule As String = "BatchCatDB"
#End Region

#Region "Class Data"
    ''' <summary>
    ''' The single connection shared by every query and transaction method; the open methods and
    ''' SetDatabase replace it, and CloseDatabase closes and releases it.
    ''' </summary>
    Private m_oConnection As Galtarix.IKdoLib.KdoDatabase
    ''' <summary>
    ''' Staging state for the catalog row: NewBatch2 sets Add, PrepareEdit2 sets Edit, and
    ''' CommitBatch returns it to None; UpdateBatch and CommitBatch raise errors when it is neither
    ''' Add nor Edit.
    ''' </summary>
    Private m_eBatchCatalogMode As BatchCatalogMode
    Private m_strCapturePath As String
    ''' <summary>
    ''' Width given to the batch name string parameter in AddBatch, so names are bound as up to 128
    ''' characters.
    ''' </summary>
    Private Const m_lBatchNameWidth As Short = 128
    Private Const m_lMaxSequenceNumber As Integer = 2000000000
    ''' <summary>
    ''' Type used by NewBatch2 to expand batch names containing braces; it is created by reflection
    ''' and read only after GetVariableInterfaceType returns something other than Nothing.
    ''' </summary>
    Private m_oVariableInterfaceType As Type
#End Region

#Region "Object Properties"

    ''' <summary>
    ''' Write-only for COM callers: they can set the capture path here but cannot read it back
    ''' through this property.
    ''' </summary>
    Public WriteOnly Property Path() As String Implements BCDBCom.IBatchCatDBClient.Path
        Set(ByVal Value As String)
            m_strCapturePath = Value
        End Set
    End Property

#End Region

#Region "Database Methods"
    ''' <summary>
    ''' Closes any current connection first so the client never holds two, then creates a fresh
    ''' database object, sets its activation password and opens it under the client name
    ''' "BatchCatDBClient".
    ''' </summary>
    Public Sub OpenDatabase() Implements BCDBCom.IBatchCatDBClient.OpenDatabase
        Try

            Call CloseDatabase()

            m_oConnection = New Galtarix.IKdoLib.KdoDatabase
            With m_oConnection
                .ActivatePassword = "<DATABASE_ACTIVATE_PASSWORD>"

                .OpenWithName("BatchCatDBClient")
            End With

        Catch _Exception As System.Exception
            ' On any failure the half-built COM object is released before the exception is
            ' rethrown unchanged, so callers see the original error and no COM reference is left
            ' behind in the field.
            Utility.ReleaseComObject(m_oConnection)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Passes straight through to the connection; both accessors call CheckDatabaseOpen before
    ''' touching m_oConnection.
    ''' </summary>
    Public Property DisabledResourceLookup() As Boolean Implements BCDBCom.IBatchCatDBClient.DisabledResourceLookup
        Get
            CheckDatabaseOpen()

            Return m_oConnection.DisabledResourceLookup
        End Get

        Set(ByVal Value As Boolean)
            CheckDatabaseOpen()
            m_oConnection.DisabledResourceLookup() = Value
        End Set
    End Property

    ''' <summary>
    ''' Adopts a connection created elsewhere instead of opening one. The current connection is
    ''' closed and released only when a non-Nothing replacement is passed; passing Nothing skips
    ''' CloseDatabase and just sets the field to Nothing.
    ''' </summary>
    Sub SetDatabase(ByRef oConnection As Object) Implements BCDBCom.IBatchCatDBClient.SetDatabase
        Try
            If oConnection Is Nothing = False Then
                Call CloseDatabase()
            End If
            m_oConnection = oConnection
        Catch _Exception As System.Exception
            Utility.ReleaseComObject(m_oConnection)
            Throw
        End Try
    End Sub



    ''' <summary>
    ''' Same sequence as OpenDatabase (close, create, set password), but opens with OpenExclusive
    ''' instead of opening by client name.
    ''' </summary>
    Public Sub OpenDatabaseExclusively() Implements BCDBCom.IBatchCatDBClient.OpenDatabaseExclusively
        Try
            Call CloseDatabase()

            m_oConnection = New Galtarix.IKdoLib.KdoDatabase
            With m_oConnection
                .ActivatePassword = "<DATABASE_ACTIVATE_PASSWORD>"

                .OpenExclusive()
            End With

        Catch _Exception As System.Exception
            Utility.ReleaseComObject(m_oConnection)
            Throw
        End Try
    End Sub

    Public Sub OpenDatabaseInPath(ByRef strCapturePath As String) Implements BCDBCom.IBatchCatDBClient.OpenDatabaseInPath

        Throw New System.Runtime.InteropServices.COMException("TBD - Galtarix.BCDBCOM::OpenDatabaseInPath not implemented", -1)

    End Sub

    ''' <summary>
    ''' Closes only a connection that exists and reports itself open. The Finally releases the COM
    ''' object even when Close throws, so it can be called before any open or repeatedly, and the
    ''' open methods rely on it to drop the previous connection.
    ''' </summary>
    Public Sub CloseDatabase() Implements BCDBCom.IBatchCatDBClient.CloseDatabase
        Try

            If m_oConnection Is Nothing = False Then
                If m_oConnection.IsOpen Then
                    m_oConnection.Close()
                End If
            End If
        Finally
            Utility.ReleaseComObject(m_oConnection)
        End Try
    End Sub

    ''' <summary>
    ''' Reports False when no connection has been set rather than failing on Nothing; otherwise the
    ''' connection's own IsOpen decides.
    ''' </summary>
    Public Function IsDatabaseOpen() As Boolean Implements BCDBCom.IBatchCatDBClient.IsDatabaseOpen
        Dim fIsOpen As Boolean

        fIsOpen = False

        If Not m_oConnection Is Nothing Then

            fIsOpen = m_oConnection.IsOpen

        End If

        Return fIsOpen

    End Function


    ''' <summary>
    ''' Transaction calls go straight to the connection with no open check, so a connection must
    ''' already exist; pair each Begin with CommitTransaction or RollbackTransaction.
    ''' </summary>
    Public Sub BeginTransaction() Implements BCDBCom.IBatchCatDBClient.BeginTransaction

        m_oConnection.BeginTransaction()

    End Sub

    ''' <summary>
    ''' Same precondition as BeginTransaction: the connection must have been set before this call.
    ''' </summary>
    Public Sub BeginTransactionWithoutRetries() Implements BCDBCom.IBatchCatDBClient.BeginTransactionWithoutRetries

        m_oConnection.BeginTransactionWithoutRetries()

    End Sub

    Public Sub CommitTransaction() Implements BCDBCom.IBatchCatDBClient.CommitTransaction

        m_oConnection.CommitTransaction()

    End Sub

    Public Sub RollbackTransaction() Implements BCDBCom.IBatchCatDBClient.RollbackTransaction

        m_oConnection.RollbackTransaction()

    End Sub
#End Region

#Region "Pubic Methods"
    ''' <summary>
    ''' Runs the parameterless procReset procedure; the Using disposes the command wrapper even when
    ''' Execute throws.
    ''' </summary>
    Public Sub Reset() Implements BCDBCom.IBatchCatDBClient.Reset

        Using oCommand As New KcCommand(InitCommand("procReset"))
            oCommand.Execute(True)
        End Using

    End Sub

    ''' <summary>
    ''' Inserts a complete batch row in one call, without the NewBatch2/UpdateBatch/CommitBatch
    ''' staging. The requested name first goes through GetUniqueBatchName, and the resulting name is
    ''' what gets stored. Each argument is then bound by name with fixed widths: 128 for the name,
    ''' 32 for the station ID and site names, 38 for GUIDs and 254 for time zone names. The new
    ''' external batch ID comes back from an output parameter.
    ''' </summary>
    Public Function AddBatch(ByVal strBatchName As String _
                            , ByVal strClassName As String _
                            , ByVal lBatchDefID As Integer _
                            , ByVal lProcessID As Integer _
                            , ByVal lState As Integer _
                            , ByVal lPriority As Integer _
                            , ByVal strStationID As String _
                            , ByVal bContainsErrors As Boolean _
                            , ByVal strBatchGuid As String _
                            , ByVal dateCreate As Date _
                            , ByVal lCreationTimeZone As Integer _
                            , ByVal strCreationSiteGUID As String _
                            , ByVal strCreationSiteName As String _
                            , ByVal strCreationSiteTZName As String _
                            , ByVal dateReceived As Date _
                            , ByVal lReceivedTimeZone As Integer _
                            , ByVal strReceivedSiteGUID As String _
                            , ByVal strReceivedSiteName As String _
                            , ByVal strReceivedSiteTZName As String _
                            , ByVal lValProfileKey As Integer _
                                ) As Integer Implements BCDBCom.IBatchCatDBClient.AddBatch

        Dim strFinalBatchName As String

        strFinalBatchName = GetUniqueBatchName(strBatchName)

        ' The nested Using blocks dispose every parameter wrapper and then the command in reverse
        ' order, even when Execute throws.
        Using oCommand As New KcCommand(InitCommand("procAddBatch"))
            Using pStr As New KcParameter(AddStringParameter(oCommand, "strBatchName", strFinalBatchName, m_lBatchNameWidth))
                Using pCreateTimeZone As New KcParameter(AddIntegerParameter(oCommand, "lBatchDefID", lBatchDefID))
                    Using pCreate As New KcParameter(AddDateParameter(oCommand, "dateCreate", dateCreate))
                        Using pProcessID As New KcParameter(AddIntegerParameter(oCommand, "lProcessID", lProcessID))
                            Using pState As New KcParameter(AddIntegerParameter(oCommand, "lState", lState))
                                Using pPrty As New KcParameter(AddIntegerParameter(oCommand, "lPriority", lPriority))
                                    Using pStr2 As New KcParameter(AddStringParameter(oCommand, "strStationID", strStationID, 32))
                                        Using pCont As New KcParameter(AddBooleanParameter(oCommand, "bContainsErrors", bContainsErrors))
                                            Using pGuid As New KcParameter(AddStringParameter(oCommand, "strBatchGUID", strBatchGuid, 38))
                                                Using pCTz As New KcParameter(AddIntegerParameter(oCommand, "lCreationTimeZone", lCreationTimeZone))
                                                    Using pCSiteGuid As New KcParameter(AddStringParameter(oCommand, "strCreationSiteGUID", strCreationSiteGUID, 38))
                                                        Using pCSiteName As New KcParameter(AddStringParameter(oCommand, "strCreationSiteName", strCreationSiteName, 32))
                                                            Using pCSiteTzName As New KcParameter(AddStringParameter(oCommand, "strCreationSiteTZName", strCreationSiteTZName, 254))
                                                                Using pRDate As New KcParameter(AddDateParameter(oCommand, "dtReceivedDate", dateReceived))
                                                                    Using pRTz As New KcParameter(AddIntegerParameter(oCommand, "lReceivedTimeZone", lReceivedTimeZone))
                                                                        Using pRSiteGuid As New KcParameter(AddStringParameter(oCommand, "strReceivedSiteGUID", strReceivedSiteGUID, 38))
                                                                            Using pRSiteName As New KcParameter(AddStringParameter(oCommand, "strReceivedSiteName", strReceivedSiteName, 32))
                                                                                Using pRSiteTzName As New KcParameter(AddStringParameter(oCommand, "strReceivedSiteTZName", strReceivedSiteTZName, 254))
                                                                                    Using pValKey As New KcParameter(AddIntegerParameter(oCommand, "lValProfileKey", lValProfileKey))
                                                                                        Dim lExternalBatchID As Integer = 0
                                                                                        ' Output parameter for the new ID; its Value is read
                                                                                        ' only after Execute, because only then does it hold
                                                                                        ' the procedure's result.
                                                                                        Using pExternalBatchID As New KcParameter(oCommand.AddParameter("lExternalBatchID", 0, 0, 2))
                                                                                            oCommand.Execute(True)

                                                                                            lExternalBatchID = pExternalBatchID.Value
                                                                                        End Using

                                                                                        ' Returning from inside the Using blocks still
                                                                                        ' disposes every wrapper on the way out.
                                                                                        Return lExternalBatchID
                                                                                    End Using
                                                                                End Using
                                                                            End Using
                                                                        End Using
                                                                    End Using
                                                                End Using
                                                            End Using
                                                        End Using
                                                    End Using
                                                End Using
                                            End Using
                                        End Using
                                    End Using
                                End Using
                            End Using
                        End Using
                    End Using
                End Using
            End Using
        End Using

    End Function

    ''' <summary>
    ''' Reads the BatchCount column of the current row of the procGetBatchCount recordset; the count
    ''' stays 0 only if that read returns 0.
    ''' </summary>
    Public Function GetBatchCount() As Integer Implements BCDBCom.IBatchCatDBClient.GetBatchCount
        Dim lCount As Integer = 0

        Using oCommand As New KcCommand(InitCommand("procGetBatchCount"))
            Using oRecordset As New KcRecordset(oCommand.OpenRecordset())
                lCount = oRecordset.get_FieldValueLong("BatchCount")
            End Using
        End Using

        Return lCount
    End Function

    ''' <summary>
    ''' Removes the exported entry for one batch through procDeleteBatchExported2, keyed only by the
    ''' external batch ID.
    ''' </summary>
    Public Sub DeleteBatchExported(ByVal lExternalBatchID As Integer) Implements BCDBCom.IBatchCatDBClient.DeleteBatchExported
        Using oCommand As New KcCommand(InitCommand("procDeleteBatchExported2"))
            Using pExternalBatchID As New KcParameter(AddIntegerParameter(oCommand, "lExternalBatchID", lExternalBatchID))
                oCommand.Execute(True)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Deletes one batch through procDeleteBatch, keyed by the external batch ID; no staging mode
    ''' is consulted or changed.
    ''' </summary>
    Public Sub DeleteBatch(ByVal lExternalBatchID As Integer) Implements BCDBCom.IBatchCatDBClient.DeleteBatch
        Using oCommand As New KcCommand(InitCommand("procDeleteBatch"))
            Using pExternalBatchID As New KcParameter(AddIntegerParameter(oCommand, "lExternalBatchID", lExternalBatchID))
                oCommand.Execute(True)
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' The whole recordset is turned into a collection while it is still open, because the Using
    ''' disposes the recordset as soon as the block ends.
    ''' </summary>
    Public Function GetBatches() As Galtarix.Collection.IKfxCollection Implements BCDBCom.IBatchCatDBClient.GetBatches

        Dim oBatchCollection As Galtarix.Collection.IKfxCollection

        Using oCommand As New KcCommand(InitCommand("procGetBatches"))
            Using oRecordset As New KcRecordset(oCommand.OpenRecordset())
                oBatchCollection = MakeBatchCatalogCollection(oRecordset)
            End Using
        End Using

        Return oBatchCollection
    End Function
    ''' <summary>
    ''' Returns the BatchName field of the recordset's current row; the Return inside the Using
    ''' blocks still disposes the recordset, parameter and command.
    ''' </summary>
    Public Function GetBatchName(ByVal lExternalBatchID As Integer) As String Implements BCDBCom.IBatchCatDBClient.GetBatchName

        Using oCommand As New KcCommand(InitCommand("procGetBatchName"))
            Using pExternalBatchID As New KcParameter(AddIntegerParameter(oCommand, "lExternalBatchID", lExternalBatchID))
                Using oRecordset As New KcRecordset(oCommand.OpenRecordset())
                    Return oRecordset.get_FieldValueString("BatchName")
                End Using
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Stages an edit of an existing batch. One procedure call returns two counts through output
    ''' parameters: how many batches match the ID and how many match the ID with this lock ID. A
    ''' zero batch count raises one error and a zero lock count raises another, with the existence
    ''' check made first. The row then holds only the ID and lock ID, and mode Edit lets UpdateBatch
    ''' and CommitBatch proceed for this ID.
    ''' </summary>
    Public Sub PrepareEdit2(ByVal lExternalBatchID As Integer, ByVal strLockID As String) Implements BCDBCom.IBatchCatDBClient.PrepareEdit2
        Dim lCount As Integer
        Dim lLockCount As Integer
        Using oCommand As New KcCommand(InitCommand("procCheckBatchExistance"))
            Using pExternalBatchID As New KcParameter(AddIntegerParameter(oCommand, "lExternalBatchID", lExternalBatchID))
                Using pLockID As New KcParameter(AddStringParameter(oCommand, "strLockID", strLockID, 38))
                    Using pCount As New KcParameter(oCommand.AddParameter("lBatchCount", 0, 0, 2))
                        Using pLockCount As New KcParameter(oCommand.AddParameter("lLockCount", 0, 0, 2))
                            oCommand.Execute(True)

                            lCount = pCount.Value
                            lLockCount = pLockCount.Value
                        End Using
                    End Using
                End Using
            End Using
        End Using


        If lCount = 0 Then
            Call RaiseError(-2147212497)
        End If

        If lLockCount = 0 Then
            Call RaiseError(-2147212482)
        End If

        m_oBatchCatalogRow.ExternalBatchID = lExternalBatchID
        m_oBatchCatalogRow.LockID = strLockID
        m_eBatchCatalogMode = BatchCatalogMode.Edit
    End Sub


    Public Function GetSelectedBatches(ByVal lUserProfileID As Integer, ByVal lOptions As Integer, ByVal lProcessID As Integer, ByVal lStates As Integer, ByVal bUserFilter As Boolean, ByVal lInProgressState As Integer) As Galtarix.Collection.IKfxCollection Implements BCDBCom.IBatchCatDBClient.GetSelectedBatches

        Return Nothing
    End Function

    ''' <summary>
    ''' Stages a new batch without writing it; nothing reaches the database until CommitBatch. A
    ''' name without braces is checked for duplicates at once, before any ID is taken. A name
    ''' containing "{" or "}" is treated as a template and can only be checked after expansion,
    ''' because expansion needs the new batch ID. The expanded name is written back to the caller
    ''' through the ByRef strBatchName.
    ''' </summary>
    Public Function NewBatch2(ByRef strBatchName As String _
                    , ByVal strClassName As String _
                    , ByVal lBatchDefID As Integer _
                    , ByVal strBatchGuid As String _
                    , ByVal dateCreate As Date _
                    , ByVal lCreationTimeZone As Integer _
                    , ByVal strCreationSiteGUID As String _
                    , ByVal strCreationSiteName As String _
                    , ByVal strCreationSiteTZName As String _
                    , ByVal lInternalFlags As Integer _
                    ) As Integer Implements BCDBCom.IBatchCatDBClient.NewBatch2

        Dim lExternalBatchID As Integer
        Dim strTmp As String

        ' Keeps the name as passed, so the brace test below still sees the unexpanded template.
        strTmp = strBatchName

        If strTmp.IndexOfAny("{}".ToCharArray()) < 0 Then

            If DoesBatchNameExist(strBatchName) Then
                Call RaiseError(-2147212492)
            End If

        End If

        ' The ID is taken before expansion because the expander is given it as BatchID.
        lExternalBatchID = GetNextExternalBatchID()

        If strTmp.IndexOfAny("{}".ToCharArray()) >= 0 Then
            ' When no expander type is available the name keeps its braces, and only the duplicate
            ' check below runs on it.
            If Not GetVariableInterfaceType() Is Nothing Then
                Try
                    Dim oGaltarixVar As Object

                    oGaltarixVar = Activator.CreateInstance(m_oVariableInterfaceType)

                    ' BindingFlags include both Instance and Static, so BatchID binds whichever
                    ' way the expander type declares it.
                    m_oVariableInterfaceType.InvokeMember("BatchID", _
                                                              Reflection.BindingFlags.SetProperty Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public, _
                                                              Type.DefaultBinder, _
                                                              oGaltarixVar, _
                                                              New Object() {lExternalBatchID})

                    ' The name is passed inside an array because InvokeMember copies a ByRef
                    ' argument's new value back into args(0), which is how the expanded name is
                    ' retrieved.
                    Dim args() As Object
                    args = New Object() {strBatchName}
                    m_oVariableInterfaceType.InvokeMember("Expand", _
                                               Reflection.BindingFlags.InvokeMethod Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.Public, _
                                               Type.DefaultBinder, _
                                               oGaltarixVar, _
                                               args)

                    strBatchName = CType(args(0), String)
                Catch excp As System.Reflection.TargetInvocationException

                End Try
            End If

            ' A TargetInvocationException from BatchID or Expand is caught above, leaving the name
            ' as it was before that step; the duplicate check then runs on whatever name results.
            If DoesBatchNameExist(strBatchName) Then
                Call RaiseError(-2147212492)
            End If

        End If

        ' Fills the staged row from the arguments and gives every field the caller did not supply
        ' a fixed starting value.
        With m_oBatchCatalogRow

            .ExternalBatchID = lExternalBatchID
            .BatchName = strBatchName
            .ClassName = strClassName
            .BatchDefID = lBatchDefID
            .BatchGUID = strBatchGuid
            .CreationDate = dateCreate
            .CreationTimeZone = lCreationTimeZone
            .CreationSiteGUID = strCreationSiteGUID
            .CreationSiteName = strCreationSiteName
            .CreationSiteTZName = strCreationSiteTZName
            .InternalFlags = lInternalFlags

            ' DateTime.FromOADate(2) is midnight on January 1, 1900, two days after the OLE
            ' Automation date zero.
            .ReceivedDate = DateTime.FromOADate(2)
            .ReceivedTimeZone = 0

            .ReceivedSiteGUID = ""
            .ReceivedSiteName = ""
            .ReceivedSiteTZName = ""

            .RelVersion = 0
            .RelTiming = 0
            .ActualPages = 0
            .ActualDocs = 0
            ' CDate(Nothing) yields the default Date value, midnight on January 1 of year 1.
            .RelStartDateTime = CDate(Nothing)
            .RelEndDateTime = CDate(Nothing)
            .Description = ""
            .ImageDir = ""
            .ScanStationID = ""
            .ScanUserID = ""
            .Reserved01 = 0
        End With

        ' Mode Add makes the next CommitBatch call CommitNewBatch; the caller must pass the
        ' returned ID to UpdateBatch.
        m_eBatchCatalogMode = BatchCatalogMode.Add

        Return lExternalBatchID
    End Function

    ''' <summary>
    ''' Copies the caller's values into the staged row; it works only after NewBatch2 or
    ''' PrepareEdit2 and only for the same ID. A missing staged operation raises one error and a
    ''' different ID raises another. It neither writes to the database nor changes the mode, so
    ''' repeated calls before CommitBatch simply overwrite the row, and the last call's values are
    ''' the ones committed.
    ''' </summary>
    Public Sub UpdateBatch(ByVal lExternalBatchID As Integer _
                            , ByVal lProcessID As Integer _
                            , ByVal lState As Integer _
                            , ByVal strNextSiteGUID As String _
                            , ByVal strNextSiteName As String _
                            , ByVal lPriority As Integer _
                            , ByVal strStationID As String _
                            , ByVal bContainsErrors As Boolean _
                            , ByVal lValProfileKey As Integer _
                            , ByVal lActualPages As Integer _
                            , ByVal lActualDocs As Integer _
                            , ByVal lInternalFlags As Integer _
                            , ByVal strDescription As String _
                            , ByVal strLockID As String _
                            , ByVal lInProgressState As Integer _
                            , ByVal strInProgressString As String _
                            , ByVal lBatchType As Integer _
                            , ByVal strScanStationID As String _
                            , ByVal strScanUserID As String _
                            , ByVal lReserved01 As Integer _
                            ) Implements BCDBCom.IBatchCatDBClient.UpdateBatch

        If (m_eBatchCatalogMode <> BatchCatalogMode.Add) And (m_eBatchCatalogMode <> BatchCatalogMode.Edit) Then
            Call RaiseError(-2147212495)
        End If

        If lExternalBatchID <> m_oBatchCatalogRow.ExternalBatchID Then
            Call RaiseError(-2147212496)
        End If

        With m_oBatchCatalogRow

            .ProcessID = lProcessID
            .State = lState
            .Priority = lPriority
            .StationID = strStationID
            .ContainsErrors = bContainsErrors
            .ValProfileKey = lValProfileKey
            .ActualPages = lActualPages
            .ActualDocs = lActualDocs
            .InternalFlags = lInternalFlags
            .Description = strDescription
            .NextSiteGUID = strNextSiteGUID
            .NextSiteName = strNextSiteName
            .LockID = strLockID
            .InProgressState = lInProgressState
            .InProgressString = strInProgressString
            .BatchType = lBatchType
            .ScanStationID = strScanStationID
            .ScanUserID = strScanUserID
            .Reserved01 = lReserved01
        End With

    End Sub

    ''' <summary>
    ''' Writes the staged row with CommitNewBatch or CommitEditBatch according to the mode, and
    ''' raises an error when nothing is staged.
    ''' </summary>
    Public Sub CommitBatch() Implements BCDBCom.IBatchCatDBClient.CommitBatch
        Select Case m_eBatchCatalogMode
            Case BatchCatalogMode.Add
                Call CommitNewBatch()
            Case BatchCatalogMode.Edit
                Call CommitEditBatch()
            Case Else
                Call RaiseError(-2147212494)
        End Select

        ' The mode returns to None only after the commit call returns, so a second CommitBatch
        ' needs new staging. If the commit throws, this line is skipped and the mode stays as it
        ' was.
        m_eBatchCatalogMode = BatchCatalogMode.None

    End Sub
#End Region

#End Region

#Region "IDisposable Support"
#End Region
End Class
