' Exposes one batch's workflow routing to workflow agents through the IACWorkflowData interface:
' the next state, module and site, the possible central and remote sites, error values, custom
' storage strings and user or group access grants. Init must run first; it stores the batch
' package values, builds the site and module collections, picks any default next site and resolves
' the current module. The routing getters and setters share m_lNextState, m_lNextQueue,
' m_lNextProcess and the two site fields, so setting NextState or NextModule changes what NextSite
' returns later. The main database is opened lazily on first need and is released in Dispose,
' together with the other objects this class created. Option Compare Text makes every string = and
' <> in the file case-insensitive, including the site GUID comparisons.
Option Compare Text

Imports Galtarix.ACIS.ACISConfiguration
Imports Galtarix.Capture.DBLiteOpt
Imports Galtarix.Capture.SDK.Workflow
Imports Galtarix.Capture.SDK.Data
Imports Galtarix.Capture.Utils


Imports Galtarix.IKdoLib
Imports Galtarix.CaptureDataObjects
Imports Galtarix.AscentCapture.CaptureDataObjectsCom


''' <exclude/> 
Public Class ACWorkflowData
    Implements Galtarix.Capture.SDK.Workflow.IACWorkflowData


#Region " Private Constants "
    ''' <summary>
    ''' Passed as the error source to Err.Raise when the NextModule setter and the grant methods
    ''' report a failure.
    ''' </summary>
    Const THIS_FILE As String = "ACWorkflowData.vb"
#End Region


#Region "Private Variables"

    Private m_oWFModules As ACWorkflowModules
    Private m_oWFStates As ACWorkflowStates
    ''' <summary>
    ''' Module whose ProcessID matches the current process given to Init, or a specially initialized
    ''' module when none matches, so it is not Nothing once Init has run.
    ''' </summary>
    Private m_oCurrentModule As ACWorkflowModule
    Private m_oWFCentralSites As ACWorkflowCentralSites
    ''' <summary>
    ''' Separate collection returned by PossibleCentralSites in place of the full list when it holds
    ''' more than one site and there is no enterprise license; it then holds only the primary
    ''' central site.
    ''' </summary>
    Private m_oWFPrimaryCentralSite As ACWorkflowCentralSites

    ''' <summary>
    ''' Supplied by Init and not opened here, so Dispose only drops the reference.
    ''' </summary>
    Private m_oBatchDatabase As KdoDatabase
    ''' <summary>
    ''' Opened on demand by InitMainDatabase and closed or released in Dispose.
    ''' </summary>
    Private m_oMainDatabase As KdoDatabase
    ''' <summary>
    ''' Created on the first call to GetACDataConnection and reused by both Extract methods.
    ''' </summary>
    Private m_oACDataConnection As ACDataConnection
    ''' <summary>
    ''' When False, the grant setters without the 2 suffix do nothing.
    ''' </summary>
    Private m_bProcessChange As Boolean
    Private m_lCurrentProcess As Integer
    Private m_lNextProcess As Integer
    ''' <summary>
    ''' Raw state ID. The value 1024 blocks the NextState setter and makes NextModule and NextSite
    ''' return Nothing.
    ''' </summary>
    Private m_lNextState As Integer
    ''' <summary>
    ''' Queue ID used to look up NextModule in m_oWFModules. The NextModule setter changes it.
    ''' </summary>
    Private m_lNextQueue As Integer
    Private m_lBatchType As Integer
    Private m_lErrorCode As Integer
    Private m_strErrorText As String

    ''' <summary>
    ''' Site set explicitly through the NextSite setter. It takes precedence over m_oDefaultNextSite
    ''' and is never cleared by the module or state setters.
    ''' </summary>
    Private m_oNextSite As IACWorkflowSite
    ''' <summary>
    ''' Default next site, either chosen in Init or computed and cached by the NextSite getter.
    ''' Setting NextModule clears it so it is computed again.
    ''' </summary>
    Private m_oDefaultNextSite As IACWorkflowSite
    Private m_oWFSites As ACWorkflowSites
    Private m_oAcAdConfig As AcisProfileManager

    Private m_bIsMonitoringEnabled As Boolean
    Private m_oBatchInfo As BatchInfo

    ''' <summary>
    ''' Not used here directly; it is passed through, with the reporting session, to the data
    ''' connection built in GetACDataConnection.
    ''' </summary>
    Private m_oRecordsetArray As IKdoRecordsetArray
    Private m_oReportingEditSession As Galtarix.Capture.ReportingCom.Interfaces.IBatchEditSession
    Private m_bDisposedValue As Boolean = False ' To detect redundant calls
    ''' <summary>
    ''' Feature numbers reported by FeatureSupported. The constructor seeds it with 1 and nothing
    ''' else adds to it.
    ''' </summary>
    Private m_oFeatureCol As List(Of Integer)

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Creates empty collections up front so the properties and Dispose find objects and not
    ''' Nothing before Init fills them.
    ''' </summary>
    Public Sub New()
        m_oWFModules = New ACWorkflowModules
        m_oWFStates = New ACWorkflowStates
        m_oWFSites = New ACWorkflowSites
        m_oWFCentralSites = New ACWorkflowCentralSites
        m_oWFPrimaryCentralSite = New ACWorkflowCentralSites
        m_oFeatureCol = New List(Of Integer)
        m_oFeatureCol.Add(1)
    End Sub

#End Region



#Region " Friend Methods "

    ''' <summary>
    ''' Must run before any property is used. The ByRef parameters are only read and stored, not
    ''' reassigned, so the caller's variables are left as they were.
    ''' </summary>
    Friend Sub Init(ByRef oBatchDatabase As KdoDatabase, ByRef oBatchInfo As BatchInfo, bProcessChange As Boolean, lNextState As Integer, lCurrentProcess As Integer, bIsMonitoringEnabled As Boolean, lNextQueue As Integer, lNextProcess As Integer, _
         strNextSiteGuid As String, strNextSiteName As String, lBatchType As Integer, lErrorCode As Integer, strErrorText As String, ByRef oAciAdCfg As AcisProfileManager, ByRef recordsetArray As IKdoRecordsetArray, reportingEditSession As Galtarix.Capture.ReportingCom.Interfaces.IBatchEditSession)


        ' Get information from Batch Package
        m_bIsMonitoringEnabled = bIsMonitoringEnabled
        m_oBatchDatabase = oBatchDatabase
        m_oBatchInfo = oBatchInfo
        m_bProcessChange = bProcessChange
        m_lCurrentProcess = lCurrentProcess
        m_lNextState = lNextState
        m_lNextQueue = lNextQueue
        m_lNextProcess = lNextProcess
        m_lBatchType = lBatchType
        m_lErrorCode = lErrorCode
        m_strErrorText = strErrorText

        m_oAcAdConfig = oAciAdCfg
        m_oRecordsetArray = recordsetArray
        m_oReportingEditSession = reportingEditSession

        ' Initialize the workflow modules collection

        InitMainDatabase()

        ' The site collection is initialized before the modules because IsAtRemoteSite, used on
        ' the next line, reads its CentralSite and CurrentSite.
        m_oWFSites.Init(m_oBatchDatabase, m_oMainDatabase, oAciAdCfg, m_oBatchInfo.BatchDefID, m_oBatchInfo.RescanLocation, m_oBatchInfo.CreationSiteGUID, m_oBatchInfo.CreationSiteName, m_oBatchInfo.Recalled)

        m_oWFModules.Init(m_oBatchDatabase, m_oBatchInfo.BatchDefID, IsAtRemoteSite(), m_oWFSites)

        ' A blank or whitespace-only GUID leaves m_oDefaultNextSite as Nothing, and the NextSite
        ' getter then computes the site from the next state and module.
        strNextSiteGuid = Trim$(strNextSiteGuid)
        If Len(strNextSiteGuid) <> 0 Then
            Dim tempSite As String = String.Empty
            ' VB And does not short-circuit, so both site checks are evaluated even when the state
            ' is not ERROR. The rescan override applies only to error-bound batches at the central
            ' site that were also created there.
            If lNextState = ACWFLibGlobals.AbsBatchState.absBS_ERROR And IsAtCentralSite() And IsBatchCreatedAtCentralSite() Then
                ' GetRescanSiteOverride fills tempSite by reference; a True result means an
                ' override site is configured for this batch definition.
                If oAciAdCfg.GetRescanSiteOverride(oBatchInfo.BatchDefID, tempSite) Then
                    Try
                        m_oDefaultNextSite = m_oWFSites.Item(tempSite)
                    Catch ex As Exception
                        ' A failed lookup of the override site is logged and not raised, so the
                        ' code falls through and creates the site from the passed GUID and name.
                        ACWFLibGlobals.LogErrorToCaptureLog("", 0, 0, 12011, 0, 0, ex.Message, tempSite, "")
                    End Try

                End If
            End If

            If m_oDefaultNextSite Is Nothing Then
                m_oDefaultNextSite = m_oWFSites.CreateWorkflowSite(strNextSiteGuid, strNextSiteName)
            End If
        End If

        Dim currentModule As ACWorkflowModule
        ' The first module whose ProcessID equals the current process wins; any later matches are
        ' ignored.
        For Each currentModule In m_oWFModules
            If currentModule.ProcessID = lCurrentProcess Then
                m_oCurrentModule = currentModule
                Exit For
            End If
        Next
        'SCR 42296. Init current module since we may dispose it and OCR agent relies on it.
        If (m_oCurrentModule Is Nothing) Then
            m_oCurrentModule = New ACWorkflowModule
            ' InitSpecial builds the module from the batch database and process ID alone, without
            ' a matching entry in the workflow modules collection.
            m_oCurrentModule.InitSpecial(m_oBatchDatabase, lCurrentProcess)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Implementation of IDisposable.Dispose
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The flag makes repeated Dispose calls no-ops, and SuppressFinalize is called only on the
        ' first.
        If Not m_bDisposedValue Then
            Dispose(True)
            GC.SuppressFinalize(Me)
        End If
    End Sub

    ''' <summary>
    ''' Dispose any class resources/members.
    ''' </summary>
    ''' <param name="disposing">True when called from Dispose</param>
    ''' <remarks></remarks>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not m_bDisposedValue Then
            If disposing Then
            End If

            ' The module collection is only dropped, while the state, site and central-site
            ' collections are disposed first.
            m_oWFModules = Nothing
            If m_oWFStates IsNot Nothing Then
                m_oWFStates.Dispose()
            End If
            m_oWFStates = Nothing
            If m_oWFSites IsNot Nothing Then
                m_oWFSites.Dispose()
            End If
            m_oWFSites = Nothing
            m_oDefaultNextSite = Nothing
            m_oNextSite = Nothing
            ' The batch database came from Init and is only dropped here. The main database was
            ' opened by this class and is released as a COM object, or closed when it is none.
            m_oBatchDatabase = Nothing
            ' A COM-backed main database has its runtime wrapper released. Otherwise Close is
            ' called, so the connection is closed exactly one way.
            If (m_oMainDatabase IsNot Nothing) AndAlso Runtime.InteropServices.Marshal.IsComObject(m_oMainDatabase) Then
                Runtime.InteropServices.Marshal.ReleaseComObject(m_oMainDatabase)
            ElseIf m_oMainDatabase IsNot Nothing Then
                m_oMainDatabase.Close()
            End If
            m_oMainDatabase = Nothing
            If m_oAcAdConfig IsNot Nothing Then
                m_oAcAdConfig.Dispose()
            End If
            m_oAcAdConfig = Nothing
            If m_oACDataConnection IsNot Nothing Then
                m_oACDataConnection.Dispose()
            End If
            m_oACDataConnection = Nothing
            If m_oWFCentralSites IsNot Nothing Then
                m_oWFCentralSites.Dispose()
            End If
            m_oWFCentralSites = Nothing
            If m_oWFPrimaryCentralSite IsNot Nothing Then
                m_oWFPrimaryCentralSite.Dispose()
            End If
            m_oWFPrimaryCentralSite = Nothing
        End If
        ' Set outside the If, so it is True after any call, including the first.
        m_bDisposedValue = True
    End Sub

#Region " Public Methods "

    Public Function ExtractSetupACDataElement(ByVal lHints As Integer) As IACDataElement Implements IACWorkflowData.ExtractSetupACDataElement
        Dim conn As IACDataConnection = GetACDataConnection()
        ' Uses the shared lazy connection. The final False is passed where the runtime variant
        ' below passes its monitor check.
        Return conn.GetRootNode("AscentCaptureSetup", lHints, False)
    End Function

    Public Function ExtractRuntimeACDataElement(ByVal lHints As Integer) As IACDataElement Implements IACWorkflowData.ExtractRuntimeACDataElement
        Dim conn As IACDataConnection = GetACDataConnection()
        ' The third argument is True only when the next state is 1024. For any other state this
        ' call matches the setup variant apart from the root node name.
        Return conn.GetRootNode("AscentCaptureRuntime", lHints, m_lNextState = 1024)
    End Function

#End Region

#Region " Public Properties "

    Public ReadOnly Property PossibleStates() As IACWorkflowStates Implements IACWorkflowData.PossibleStates
        Get
            Return m_oWFStates
        End Get
    End Property

    Public Property NextState() As IACWorkflowState Implements IACWorkflowData.NextState
        Get
            ' The INPROGRESS2 state is fetched through its own accessor and not by ID lookup.
            ' Every other ID goes through ItemByStateID.
            If m_lNextState = ACWFLibGlobals.AbsBatchState.absBS_INPROGRESS2 Then
                Return m_oWFStates.InProgress2State()
            Else
                Return m_oWFStates.ItemByStateID(m_lNextState)
            End If
        End Get
        Set(Value As IACWorkflowState)

            ' DO NOT let them change the state if K* requested monitor
            If (m_lNextState = 1024) Then Return
            ' A value with state ID 1024 is also rejected, so this setter can neither leave nor
            ' enter the monitor state.
            If Value.StateID = 1024 Then Return

            ' Set it
            m_lNextState = Value.StateID

            ' For Scan State, reset the next module to SCAN
            ' Not to do this is a black hole - wipes out the original NextQueue value.
            If m_lNextState = ACWFLibGlobals.AbsBatchState.absBS_ERROR Then
                ' Assigns through the NextModule property, which also updates m_lNextProcess and
                ' clears the default next site, so NextSite then resolves to the scan module's
                ' site.
                NextModule = PossibleModules.Item(ACWFLibGlobals.AbsProcessID.absPID_SCAN)
            End If


        End Set
    End Property

    Public ReadOnly Property PossibleModules() As IACWorkflowModules Implements IACWorkflowData.PossibleModules
        Get
            Return m_oWFModules
        End Get
    End Property

    Public ReadOnly Property PossibleCentralSites() As IACWorkflowCentralSites Implements IACWorkflowData.PossibleCentralSites
        Get
            InitMainDatabase()
            Dim bRTransferKeyExists As Boolean = True
            ' Looks up this batch's transfer row by its GUID. No row leaves the flag True; a row
            ' keeps it True only when its RemoteSiteExternalBatchID is 0.
            Using oCmd As New KcCommand(m_oMainDatabase.GetNewCommand("procGetAcisRTransfer", CommandType.kCmdQueryDef))
                Using parameter As New KcParameter(oCmd.AddParameter("strBatchGuid", m_oBatchInfo.BatchGuid, 38, ParameterType.kParamInput))
                    Using oRS As New KcRecordset(oCmd.OpenRecordset())
                        bRTransferKeyExists = True
                        If Not oRS.EOF Then
                            bRTransferKeyExists = (oRS.FieldValueLong("RemoteSiteExternalBatchID") = 0)
                        End If
                    End Using
                End Using
            End Using
            If bRTransferKeyExists Then
                m_oWFCentralSites.InternalInit(m_oMainDatabase)
                ' Both sides of And are always evaluated, so the license check runs even with a
                ' single central site. More than one site without an enterprise license narrows
                ' the result to the primary central site only.
                If ((m_oWFCentralSites.Count > 1) And (m_oAcAdConfig.HasEnterpriseLicense() = False)) Then
                    m_oWFPrimaryCentralSite.InternalInitPrimaryOnly(m_oWFSites.CentralSite)
                    Return m_oWFPrimaryCentralSite
                Else
                    Return m_oWFCentralSites
                End If
            Else
                ' A transfer row with a nonzero remote batch ID yields a new, empty collection on
                ' every call, so callers see no selectable central sites.
                Dim emptyCentralSites As New ACWorkflowCentralSites
                Return emptyCentralSites
            End If
        End Get
    End Property

    Public ReadOnly Property CurrentModule() As IACWorkflowModule Implements IACWorkflowData.CurrentModule
        Get
            Return m_oCurrentModule
        End Get
    End Property

    Public Property NextModule() As IACWorkflowModule Implements IACWorkflowData.NextModule
        Get
            ' Returns Nothing during a monitor request; otherwise it looks the module up by
            ' m_lNextQueue, not by process ID.
            If m_lNextState = 1024 Then Return Nothing
            Return m_oWFModules.Item(m_lNextQueue)
        End Get
        Set(Value As IACWorkflowModule)
            Dim nQueue As Integer
            ' A module with a queue sets both queue and process. A queue ID of 0 leaves
            ' m_lNextProcess unchanged and, when a queue is found, updates m_lNextQueue alone.
            If Value.QueueID <> 0 Then
                m_lNextQueue = Value.QueueID
                m_lNextProcess = Value.ProcessID
            Else
                ' -----------------------------------------------------------------------------------------
                ' BEGIN SCR 29470
                ' -----------------------------------------------------------------------------------------
                ' This code will determine the QueueID from the ProcessID (remote site's ERM process).
                ' This should occur when a K* or user script executes a SetProperty(AWF, "NextModule",
                ' remote-site-erm-process) call.
                ' -----------------------------------------------------------------------------------------
                nQueue = 0
                If Value.ProcessID = ACWFLibGlobals.AbsProcessID.absPID_ACIS Then
                    ' Get the current site guid
                    Dim currentSiteGuid As String = Me.AvailableRemoteSites.CurrentSite.SiteGUID
                    Dim foundMatch As Boolean
                    Dim oModule As ACWorkflowModule
                    ' Starts matching at the module that owns the current next queue and takes the
                    ' first module from there on whose default site differs from the current site.
                    ' Example: with modules in queues 5, 6 and 7, next queue 6, and queue 6 local,
                    ' queue 7 is chosen if its site differs.
                    For Each oModule In Me.PossibleModules
                        If oModule.QueueID = m_lNextQueue Then
                            foundMatch = True
                        End If
                        If foundMatch Then
                            If oModule.DefaultSite.SiteGUID <> currentSiteGuid Then
                                nQueue = oModule.QueueID
                                Exit For
                            End If
                        End If
                    Next
                End If
                ' A zero result arises both for a non-ACIS process and for an ACIS process with no
                ' remote module after the current queue; both raise the bad-next-module error.
                If nQueue <> 0 Then
                    m_lNextQueue = nQueue
                Else
                    ' -----------------------------------------------------------------------------------------
                    ' END SCR 29470
                    ' -----------------------------------------------------------------------------------------
                    Dim sMsg As String = My.Resources.ResourceManager.GetString("str" & ACWFLibGlobals.WFAgentErrorValues.ErrWFAgentBadNextModule.ToString("D"))

                    ' WFAgent: The next module is invalid.
                    Err.Raise(ACWFLibGlobals.WFAgentErrorValues.ErrWFAgentBadNextModule, THIS_FILE, sMsg)
                End If
            End If
            ' Passing a module directly resets the site override.
            m_oDefaultNextSite = Nothing
        End Set
    End Property

    Public ReadOnly Property BatchType() As Integer Implements IACWorkflowData.BatchType
        Get
            Return m_lBatchType
        End Get
    End Property

#End Region

    Public Property ErrorCode() As Integer Implements IACWorkflowData.ErrorCode
        Get
            Return m_lErrorCode
        End Get
        Set(ByVal Value As Integer)
            m_lErrorCode = Value
        End Set
    End Property

    Public Property ErrorText() As String Implements IACWorkflowData.ErrorText
        Get
            Return m_strErrorText
        End Get
        Set(ByVal Value As String)
            m_strErrorText = Value
        End Set
    End Property


    Public Property BatchCustomStorageString(ByVal strName As String) As String Implements IACWorkflowData.BatchCustomStorageString
        Get
            InitMainDatabase()
            Dim sValue As String = ""
            ' Reads the stored value for this batch and name; when there is no row, the getter
            ' returns an empty string.
            Using oCmd As New KcCommand(m_oMainDatabase.GetNewCommand("#procGetBatchCSS", CType(9, CommandType)))
                Using parameter As New KcParameter(oCmd.AddParameter("lExternalBatchID", m_oBatchInfo.BatchID, 0, ParameterType.kParamInput))
                    Using parameter2 As New KcParameter(oCmd.AddParameter("strName", strName, 255, ParameterType.kParamInput))
                        Using oRS As New KcRecordset(oCmd.OpenRecordset())
                            If Not oRS.EOF Then
                                sValue = oRS.FieldValueString("Value")
                            End If
                        End Using
                    End Using
                End Using
            End Using
            Return sValue
        End Get
        Set(ByVal Value As String)

            InitMainDatabase()
            ' The setter always deletes first, so assigning an empty string just removes the
            ' entry, and a non-empty value replaces any earlier one.
            Using oCmd As New KcCommand(m_oMainDatabase.GetNewCommand("procDeleteBatchCSS", CommandType.kCmdStoredProcedure))
                Using parameter As New KcParameter(oCmd.AddParameter("lExternalBatchID", m_oBatchInfo.BatchID, 0, ParameterType.kParamInput))
                    Using parameter2 As New KcParameter(oCmd.AddParameter("strName", strName, 255, ParameterType.kParamInput))
                        oCmd.Execute()
                    End Using
                End Using
            End Using

            If (Value <> "") Then
                Using oCmd As New KcCommand(m_oMainDatabase.GetNewCommand("#procAddBatchCSS", CType(9, CommandType)))
                    Using parameter As New KcParameter(oCmd.AddParameter("lExternalBatchID", m_oBatchInfo.BatchID, 0, ParameterType.kParamInput))
                        Using parameter2 As New KcParameter(oCmd.AddParameter("strName", strName, 255, ParameterType.kParamInput))
                            ' The parameter size is taken from the value's own length, not a fixed
                            ' 255 like the name.
                            Using parameter3 As New KcParameter(oCmd.AddParameter("strValue", Value, Len(Value), ParameterType.kParamInput))
                                oCmd.Execute()
                            End Using
                        End Using
                    End Using
                End Using
            End If
        End Set
    End Property

    Private Sub InitMainDatabase()

        ' Opens the main database once. Later calls reuse it until Dispose releases it.
        If m_oMainDatabase Is Nothing Then
            m_oMainDatabase = New KdoDatabase
            m_oMainDatabase.ActivatePassword = "<KDO_ACTIVATE_PASSWORD>"
            m_oMainDatabase.Open()
        End If

    End Sub

    Private Function GetACDataConnection() As IACDataConnection

        If m_oACDataConnection Is Nothing Then
            m_oACDataConnection = New ACDataConnection
            ' Built from the batch database, not the main database, with the batch definition and
            ' batch IDs plus the recordset array and reporting session from Init.
            m_oACDataConnection.Init2(m_oBatchDatabase, Nothing, m_oBatchInfo.BatchDefID, m_oBatchInfo.BatchID, m_oRecordsetArray, m_oReportingEditSession)
        End If
        Return m_oACDataConnection

    End Function

    Public ReadOnly Property AvailableRemoteSites() As IACWorkflowSites Implements IACWorkflowData.AvailableRemoteSites
        Get
            Return m_oWFSites
        End Get
    End Property

    Public Property NextSite() As IACWorkflowSite Implements IACWorkflowData.NextSite
        Get
            ' DO NOT ask for NextSite if K* requested monitor
            If m_lNextState = 1024 Then Return Nothing

            ' Priority order: an explicit site from the setter, then the cached default, then a
            ' site computed from the state and next module.
            If m_oNextSite IsNot Nothing Then
                Return m_oNextSite
            End If

            If m_oDefaultNextSite IsNot Nothing Then
                Return m_oDefaultNextSite
            End If

            Dim site As IACWorkflowSite
            ' A batch going to ERROR is routed to the rescan site; any other state uses the next
            ' module's default site.
            If NextState.StateID <> ACWFLibGlobals.AbsBatchState.absBS_ERROR Then
                site = NextModule.DefaultSite
            Else
                site = m_oWFSites.RescanSite
            End If
            ' Caches the computed site so later reads return it until NextModule is set again.
            m_oDefaultNextSite = site
            Return site
        End Get
        Set(ByVal Value As IACWorkflowSite)
            ' CType requires the concrete ACWorkflowSite; any other IACWorkflowSite implementation
            ' raises an InvalidCastException.
            m_oNextSite = CType(Value, ACWorkflowSite)
        End Set
    End Property

    ' REMS
    Public ReadOnly Property Recalled() As Boolean Implements IACWorkflowData.Recalled
        Get
            ' Reads from the batch database. When the query returns no row, the getter falls
            ' through and returns False, the default for Boolean.
            Using oKdoCmd As New KcCommand(m_oBatchDatabase.GetNewCommand("qryDelocalizeBatch", CommandType.kCmdQueryDef))
                Using oKdocRecordset As New KcRecordset(oKdoCmd.OpenRecordset())
                    If Not oKdocRecordset.EOF Then
                        Return CBool(oKdocRecordset.FieldValue("CentralSiteRecalled"))
                    End If
                End Using
            End Using
        End Get
    End Property

    Public ReadOnly Property ServicePackVersion() As Short Implements IACWorkflowData.ServicePackVersion
        Get
            ' Converts the configured service pack to Short; a value outside the Short range
            ' raises an overflow exception.
            Return CShort(Galtarix.RENLETEC.Configuration.AscentInfo.ServicePack)
        End Get
    End Property


    'SCR 35438 Add user
    'SCR 35643 move the GrantUserAccessToBatch setter implementation
    Public WriteOnly Property GrantUserAccessToBatch() As String Implements IACWorkflowData.GrantUserAccessToBatch
        Set(ByVal Value As String)
            GrantUserAccessToBatchFunc(Value, False)
        End Set
    End Property

    ''' <summary>
    ''' All three conditions are combined with non-short-circuit And, so IsUserProfilesEnabled
    ''' queries the main database even for an empty user or when process change is off.
    ''' </summary>
    Private Sub GrantUserAccessToBatchFunc(user As String, Optional ByVal ignoreProcessChange As Boolean = False)
        ' Avoid granting access if we can't flag on queue tables (avoids crashes). 
        If (user <> "" And (m_bProcessChange Or ignoreProcessChange) And IsUserProfilesEnabled()) Then
            Dim userName As String
            Dim domainName As String
            Dim nPos As Integer

            Try
                Dim strTrimmedUser As String = Trim$(user)
                ' Splits at the first backslash: "CORP\jdoe" gives domain "CORP" and name "jdoe".
                ' A name without a backslash gets domain ".".
                nPos = InStr(1, strTrimmedUser, "\", CompareMethod.Text)
                If (nPos > 0) Then
                    domainName = Left$(strTrimmedUser, nPos - 1)
                    userName = Right$(strTrimmedUser, Len(strTrimmedUser) - nPos)
                Else
                    domainName = "."
                    userName = strTrimmedUser
                End If
                InitMainDatabase()
                Dim processID As String = m_lNextProcess.ToString()
                Dim batchID As String = m_oBatchInfo.BatchID.ToString()
                Using oKdoCmd As KcCommand = New KcCommand(m_oMainDatabase.GetNewCommand("procGrantUserAccessToBatch", CommandType.kCmdStoredProcedure))
                    Using parameter As KcParameter = New KcParameter(oKdoCmd.AddParameter("strName", userName, 32, ParameterType.kParamInput))
                        Using parameter2 As KcParameter = New KcParameter(oKdoCmd.AddParameter("strDomainName", domainName, 32, ParameterType.kParamInput))
                            Using parameter3 As KcParameter = New KcParameter(oKdoCmd.AddParameter("strProcessID", processID, 32, ParameterType.kParamInput))
                                Using parameter4 As KcParameter = New KcParameter(oKdoCmd.AddParameter("lBatchDefID", m_oBatchInfo.BatchDefID, 0, ParameterType.kParamInput))
                                    Using parameter5 As KcParameter = New KcParameter(oKdoCmd.AddParameter("strBatchID", batchID, 32, ParameterType.kParamInput))
                                        oKdoCmd.Execute()
                                    End Using
                                End Using
                            End Using
                        End Using
                    End Using
                End Using
                ' Runs only after the stored procedure succeeds; a failed grant leaves the batch
                ' type unchanged.
                m_lBatchType = 1
            Catch ex As Exception
                ' WFAgent: Failed to grant user '%s' to batch.
                Dim sMsg As String = My.Resources.ResourceManager.GetString("str" & ACWFLibGlobals.WFAgentErrorValues.ErrWFAgentFailtoGrantUserToBatch.ToString("D"))
                ' Any failure, including the database open, becomes a single error whose message
                ' carries the caller's untrimmed user string.
                sMsg = Replace(sMsg, "%s", user)

                Err.Raise(ACWFLibGlobals.WFAgentErrorValues.ErrWFAgentFailtoGrantUserToBatch, THIS_FILE, sMsg)
            End Try
        End If
    End Sub

    'SCR 57481 property of the agent that ignores the "ProcessChange".
    Public WriteOnly Property GrantUserAccessToBatch2() As String Implements IACWorkflowData.GrantUserAccessToBatch2
        Set(ByVal Value As String)
            ' Same as GrantUserAccessToBatch but skips the process-change check, so the grant can
            ' run even when m_bProcessChange is False.
            GrantUserAccessToBatchFunc(Value, True)
        End Set
    End Property

    'SCR 40202
    Public WriteOnly Property GrantGroupAccessToBatch() As String Implements IACWorkflowData.GrantGroupAccessToBatch
        Set(ByVal Value As String)
            GrantGroupAccessToBatchFunc(Value, False)
        End Set
    End Property

    Public WriteOnly Property GrantGroupAccessToBatch2() As String Implements IACWorkflowData.GrantGroupAccessToBatch2
        Set(ByVal Value As String)
            ' Group counterpart of GrantUserAccessToBatch2, ignoring the process-change flag.
            GrantGroupAccessToBatchFunc(Value, True)
        End Set
    End Property

    ''' <summary>
    ''' Mirrors GrantUserAccessToBatchFunc step for step, including the domain split and setting the
    ''' batch type to 1, but calls the group stored procedure and raises the group error.
    ''' </summary>
    Private Sub GrantGroupAccessToBatchFunc(group As String, Optional ByVal ignoreProcessChange As Boolean = False)
        ' Avoid granting access if we can't flag on queue tables (avoids crashes). 
        If (group <> "" And (m_bProcessChange Or ignoreProcessChange) And IsUserProfilesEnabled()) Then
            Dim userName As String
            Dim domainName As String
            Dim nPos As Integer

            Try
                Dim strTrimmedUser As String = Trim$(group)
                nPos = InStr(1, strTrimmedUser, "\", CompareMethod.Text)
                If (nPos > 0) Then
                    domainName = Left$(strTrimmedUser, nPos - 1)
                    userName = Right$(strTrimmedUser, Len(strTrimmedUser) - nPos)
                Else
                    domainName = "."
                    userName = strTrimmedUser
                End If
                InitMainDatabase()
                Dim processID As String = m_lNextProcess.ToString()
                Dim batchID As String = m_oBatchInfo.BatchID.ToString()
                Using oKdoCmd As KcCommand = New KcCommand(m_oMainDatabase.GetNewCommand("procGrantGroupAccessToBatch", CommandType.kCmdStoredProcedure))
                    Using parameter As KcParameter = New KcParameter(oKdoCmd.AddParameter("strName", userName, 32, ParameterType.kParamInput))
                        Using parameter2 As KcParameter = New KcParameter(oKdoCmd.AddParameter("strDomainName", domainName, 32, ParameterType.kParamInput))
                            Using parameter3 As KcParameter = New KcParameter(oKdoCmd.AddParameter("strProcessID", processID, 32, ParameterType.kParamInput))
                                Using parameter4 As KcParameter = New KcParameter(oKdoCmd.AddParameter("lBatchDefID", m_oBatchInfo.BatchDefID, 0, ParameterType.kParamInput))
                                    Using parameter5 As KcParameter = New KcParameter(oKdoCmd.AddParameter("strBatchID", batchID, 32, ParameterType.kParamInput))
                                        oKdoCmd.Execute()
                                    End Using
                                End Using
                            End Using
                        End Using
                    End Using
                End Using
                m_lBatchType = 1
            Catch ex As Exception
                ' WFAgent: Failed to grant group '%s' to batch.
                Dim sMsg As String = My.Resources.ResourceManager.GetString("str" & ACWFLibGlobals.WFAgentErrorValues.ErrWFAgentFailtoGrantGroupToBatch.ToString("D"))
                sMsg = Replace(sMsg, "%s", group)

                Err.Raise(ACWFLibGlobals.WFAgentErrorValues.ErrWFAgentFailtoGrantGroupToBatch, THIS_FILE, sMsg)
            End Try
        End If
    End Sub

    Public Sub UseAlternateCentralSite(ByVal oSite As IACWorkflowSite) Implements IACWorkflowData.UseAlternateCentralSite
        Try
            ' A Nothing site is a silent no-op.
            If (oSite IsNot Nothing) Then
                ' Verify site is valid (throws exception if not)
                VerifyCentralSite(CType(oSite, ACWorkflowSite))
                ' At the central site the call only checks the site; only a remote site records a
                ' transfer row that names the chosen central site for this batch.
                If (IsAtRemoteSite()) Then
                    InitMainDatabase()
                    Using oKdoCmd As KcCommand = New KcCommand(m_oMainDatabase.GetNewCommand("procAddAcisRTransfer", CommandType.kCmdQueryDef))
                        Using parameter As KcParameter = New KcParameter(oKdoCmd.AddParameter("strTID", m_oBatchInfo.BatchGuid, 38, ParameterType.kParamInput))
                            Using parameter6 As KcParameter = New KcParameter(oKdoCmd.AddParameter("nTransferType", 0, 0, ParameterType.kParamInput))
                                Using parameter2 As KcParameter = New KcParameter(oKdoCmd.AddParameter("nCacheNumber", -1, 0, ParameterType.kParamInput))
                                    Using parameter3 As KcParameter = New KcParameter(oKdoCmd.AddParameter("bUploaded", 0, 0, ParameterType.kParamInput))
                                        Using parameter4 As KcParameter = New KcParameter(oKdoCmd.AddParameter("bBatchComplete", 0, 0, ParameterType.kParamInput))
                                            Using parameter5 As KcParameter = New KcParameter(oKdoCmd.AddParameter("nRemoteSiteExternalBatchID", 0, 0, ParameterType.kParamInput))
                                                Using parameter7 As KcParameter = New KcParameter(oKdoCmd.AddParameter("strCentralSiteGUID", oSite.SiteGUID, 38, ParameterType.kParamInput))
                                                    oKdoCmd.Execute()
                                                End Using
                                            End Using
                                        End Using
                                    End Using
                                End Using
                            End Using
                        End Using
                    End Using
                End If
            End If

        Catch ex As Exception
            ' Reads the VB Err description and not ex.Message, so a verification failure is
            ' wrapped again inside the alternate-site error.
            Dim message As String = Err.Description
            Dim sMsg As String = My.Resources.ResourceManager.GetString("str" & ACWFLibGlobals.WFAgentErrorValues.ErrWFAgentFailToSetAlternateSiteOverride.ToString("D"))
            sMsg = Replace(sMsg, "%s", message)

            Err.Raise(ACWFLibGlobals.WFAgentErrorValues.ErrWFAgentFailToSetAlternateSiteOverride, THIS_FILE, sMsg)
        End Try
    End Sub

    Public Sub SendSnmpNotification(strMessage As String) Implements IACWorkflowData.SendSnmpNotification
        ' When monitoring is disabled, the message is silently dropped.
        If (m_bIsMonitoringEnabled) Then
            Dim oSnmpNotification As New Galtarix.Capture.WmiProviderCOM.SnmpNotification
            oSnmpNotification.SendWorkflowAgentNotification(strMessage)
        End If
    End Sub

    Public Function FeatureSupported(nFeatureNumber As Integer) As Boolean Implements IACWorkflowData.FeatureSupported
        ' Only numbers placed in the list are supported; the constructor adds just 1.
        If m_oFeatureCol.Contains(nFeatureNumber) Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function IsUserProfilesEnabled() As Boolean
        Dim b As Boolean

        Try
            InitMainDatabase()
            Using oKdoCmd As KcCommand = New KcCommand(m_oMainDatabase.GetNewCommand("procIsUserProfilesEnabled", CommandType.kCmdStoredProcedure))
                Using oKdocRecordset As New KcRecordset(oKdoCmd.OpenRecordset())
                    ' Reads the first row without an EOF check, so an empty result goes to the
                    ' Catch.
                    b = CBool(oKdocRecordset.FieldValue("EnableUserProfiles"))
                End Using
            End Using
        Catch ex As Exception
            ' Raises the error again with this method's name as the source, keeping its number and
            ' description.
            Err.Raise(Err.Number, "IsUserProfilesEnabled", Err.Description)
        End Try

        Return b
    End Function

    Private Sub VerifyCentralSite(ByRef oSite As ACWorkflowSite)
        Try
            Dim site As IACWorkflowSite
            ' Goes through PossibleCentralSites, so a batch whose transfer row has a nonzero
            ' remote batch ID gets an empty list and every site fails.
            site = CType(PossibleCentralSites, ACWorkflowCentralSites).ItemByGuid(oSite.SiteGUID)
            If (site Is Nothing) Then
                Throw New Exception()
            End If
        Catch ex As Exception
            Dim sMsg As String
            sMsg = My.Resources.ResourceManager.GetString("str" & ACWFLibGlobals.WFAgentErrorValues.ErrWFAgentBadPossibleCentralSite.ToString("D"))
            sMsg = Replace(sMsg, "%s", oSite.Name)

            Err.Raise(ACWFLibGlobals.WFAgentErrorValues.ErrWFAgentBadPossibleCentralSite, , sMsg)
        End Try
    End Sub

    Private Function IsAtRemoteSite() As Boolean
        With m_oWFSites
            ' Compares GUIDs with <>, which Option Compare Text makes case-insensitive.
            IsAtRemoteSite = .CentralSite.SiteGUID <> .CurrentSite.SiteGUID
        End With
    End Function

    ''' <summary>
    ''' Uses String.Compare with ignoreCase True, which is case-insensitive regardless of Option
    ''' Compare.
    ''' </summary>
    Private Function IsBatchCreatedAtCentralSite() As Boolean
        ' SCR 5830 - compare creation site guid with central guid.
        Return String.Compare(m_oBatchInfo.CreationSiteGUID, m_oWFSites.CentralSite().SiteGUID, True) = 0
    End Function

    Private Function IsAtCentralSite() As Boolean
        With m_oWFSites
            ' The exact inverse of IsAtRemoteSite, using the same case-insensitive comparison.
            IsAtCentralSite = .CentralSite.SiteGUID = .CurrentSite.SiteGUID
        End With
    End Function

End Class
