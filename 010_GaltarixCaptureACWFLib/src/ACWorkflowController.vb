Option Compare Text
Imports System
Imports System.Diagnostics
Imports Galtarix.CaptureDataObjects
Imports Galtarix.IKdoLib
Imports Galtarix.ACIS.ACISConfiguration
Imports Galtarix.AscentCapture
Imports Galtarix.Capture.ReportingCom.Interfaces

''' <summary>
''' Runs the routing agents configured for a batch definition, then turns the shared workflow
''' data into the next state, queue, process, site and error outputs.
''' </summary>
Public Class ACWorkflowController
    Implements System.IDisposable

    Private Enum WorkflowProcessingMode
        UnknowAgent = 0
        CompatibilityAgent
        NetWorkAgent
    End Enum

    Private m_oAciAdConfig As Galtarix.ACIS.ACISConfiguration.AcisProfileManager
    Private m_oWorkflowFactory As Vb6WorkflowFactory = New Vb6WorkflowFactory()

    Public Sub InvokeWorkflowAgents_v3(ByRef oBatchDatabase As Galtarix.IKdoLib.KdoDatabase, ByVal lBatchID As Integer, _
                                       ByVal bProcessChange As Boolean, ByVal lCurrentProcess As Integer, ByVal bIsMonitoringEnabled As Boolean, _
                                       ByRef lNextState As Integer, ByRef lNextQueue As Integer, ByRef lNextProcess As Integer, _
                                       ByRef strNextSiteGuid As String, ByRef strNextSiteName As String, _
                                       ByRef lBatchType As Integer, ByRef lErrorCode As Integer, ByRef strErrorText As String, _
                                       ByRef recordsetArray As Galtarix.AscentCapture.CaptureDataObjectsCom.IKdoRecordsetArray, _
                                       ByVal reportingEditSession As IBatchEditSession, _
                                       Optional ByVal oReserved1 As Object = Nothing, Optional ByVal oReserved2 As Object = Nothing, Optional ByVal oReserved3 As Object = Nothing)

        Dim bNextQueueAvailable As Boolean = False
        Dim strWorkflowAgentProgID As String
        Dim strWorkflowAgentName As String = String.Empty
        Dim bWorkflowAgentSkipIfCantLoad As Boolean = False

        Try
            ' get oBatchInfo for impacted batch
            Dim oBatchInfo As New BatchInfo
            GetBatchInformation(oBatchDatabase, lBatchID, oBatchInfo)

            'Get the AcisConfig object, used to determine the default Rescan site
            Dim oAcisConfig As Galtarix.ACIS.ACISConfiguration.AcisProfileManager = GetAcisConfigObj()

            Using oWorkflowAgentData As New ACWorkflowData()
                'Init workflowData 
                oWorkflowAgentData.Init(oBatchDatabase, oBatchInfo, bProcessChange, lNextState, lCurrentProcess, bIsMonitoringEnabled,
                                        lNextQueue, lNextProcess, strNextSiteGuid, strNextSiteName, lBatchType, lErrorCode, strErrorText,
                                        oAcisConfig, recordsetArray, reportingEditSession)

                'Get the workflow agents which can be processed in this run
                Using oRsWorkflowAgents As New KcCommand(oBatchDatabase.GetNewCommand("qryAsnWorkflowAgent_002", CommandType.cmdQuery))
                    Using oParam As New KcParameter(oRsWorkflowAgents.AddParameter("BatchDefID", oBatchInfo.BatchDefID))
                        Using oRS As New KcRecordset(oRsWorkflowAgents.OpenRecordset())
                            ' Set when the query returns any row, even if every agent is later
                            ' skipped. The Finally only looks up the next process through
                            ' PossibleModules when this is set.
                            If oRS.EOF = False Then
                                bNextQueueAvailable = True
                            End If

                            Dim oWorkflowAgent As Object = Nothing
                            Dim eWorkflowProcessingMode As ACWorkflowController.WorkflowProcessingMode = WorkflowProcessingMode.UnknowAgent

                            Dim bSkipAgent As Boolean = False
                            Dim bLastState As Boolean = (lNextState = 1024)

                            Try
                                Do While (oRS.EOF = False)
                                    strWorkflowAgentProgID = oRS.FieldValueString("WorkflowAgentProgID")
                                    bWorkflowAgentSkipIfCantLoad = CBool(oRS.FieldValue("WorkflowAgentSkipIfCantLoad"))
                                    strWorkflowAgentName = oRS.FieldValueString("Name") 'for possible error
                                    bSkipAgent = (oRS.FieldValueLong("WFAOnBatchDelete") > 0)
                                    ' When the batch came in with state 1024, only rows
                                    ' flagged WFAOnBatchDelete run. None run at all when the
                                    ' current process is 15000.
                                    If (bLastState = True) AndAlso ((bSkipAgent = False) OrElse (lCurrentProcess = ACWFLibGlobals.AbsProcessID.absPID_ACIS)) Then
                                        oRS.MoveNext()
                                        Continue Do
                                    End If

                                    Try
                                        oWorkflowAgent = CreateObject(strWorkflowAgentProgID)
                                    Catch ex2 As Exception
                                        ' With the skip flag set, a load failure is swallowed
                                        ' and the agent stays Nothing, so the row is passed
                                        ' over just below. Without the flag, code 12000 is set
                                        ' and the outer handler takes over.
                                        If (bWorkflowAgentSkipIfCantLoad = False) Then
                                            lErrorCode = ACWFLibGlobals.WFAgentErrorValues.ErrWFAgentLoadFailed
                                            Throw
                                        End If
                                    End Try

                                    If (oWorkflowAgent Is Nothing) Then
                                        oRS.MoveNext()
                                        Continue Do
                                    End If

                                    'Set working agent data
                                    Try
                                        If (TypeOf oWorkflowAgent Is Galtarix.Capture.SDK.Workflow.IACWorkflowAgent) Then
                                            ProcessNetWorkflowAgent(CType(oWorkflowAgent, Galtarix.Capture.SDK.Workflow.IACWorkflowAgent), oWorkflowAgentData)
                                        Else
                                            ProcessCompatibleWorkflow(oWorkflowAgent, oWorkflowAgentData)
                                        End If
                                    Catch ex3 As Exception
                                        ' Any failure inside an agent replaces the error code
                                        ' with 12001 before the error is rethrown.
                                        lErrorCode = ACWFLibGlobals.WFAgentErrorValues.ErrWFAgentFailed
                                        Throw

                                    Finally
                                        ' A COM agent is released on every pass so that it
                                        ' does not live on until garbage collection. Resetting
                                        ' the variable also stops the next row from reusing
                                        ' this agent when its own load fails.
                                        If (oWorkflowAgent IsNot Nothing) AndAlso _
                                              (System.Runtime.InteropServices.Marshal.IsComObject(oWorkflowAgent)) Then
                                            System.Runtime.InteropServices.Marshal.ReleaseComObject(oWorkflowAgent)
                                        End If

                                        oWorkflowAgent = Nothing
                                    End Try

                                    oRS.MoveNext()
                                Loop

                                'I don't want to update the Data if this is the Last last "After Process delete" (LastState)
                                If (bLastState = False) Then
                                    'Retrieve the workflow Data from ACWorkflowData object
                                    lNextState = oWorkflowAgentData.NextState.StateID
                                    ' Outputs are read back only after every agent has run
                                    ' against the same data object, so the last agent to set a
                                    ' value wins. In the 1024 case the ByRef arguments keep
                                    ' the values they came in with.
                                    lNextQueue = oWorkflowAgentData.NextModule.QueueID
                                    strNextSiteGuid = oWorkflowAgentData.NextSite.SiteGUID
                                    strNextSiteName = oWorkflowAgentData.NextSite.Name
                                    lBatchType = oWorkflowAgentData.BatchType
                                    lErrorCode = oWorkflowAgentData.ErrorCode
                                    strErrorText = oWorkflowAgentData.ErrorText

                                    'Should I set the workflow agent in error if the current process is completed(user processing)?
                                    If (lNextState = ACWFLibGlobals.AbsBatchState.absBS_COMPLETED) Then
                                        'Is there a Workflow Completed agent not skipped?
                                        If ((CheckCompletedWorkflow(oBatchDatabase, oBatchInfo.BatchDefID, lNextQueue)) = False) Then
                                            ' State 64 becomes error state 32 with code 12002
                                            ' when CheckCompletedWorkflow reports false. The
                                            ' agent name in the message is the name from the
                                            ' last row read.
                                            lNextState = ACWFLibGlobals.AbsBatchState.absBS_ERROR
                                            lErrorCode = ACWFLibGlobals.WFAgentErrorValues.ErrWFAgentBadCompleted
                                            strErrorText = GetWorkflowAgentError(lErrorCode, strWorkflowAgentName, "")
                                        End If
                                    End If
                                End If

                            Catch ex As Exception
                                ' In the 1024 case the error goes up to the outer handler,
                                ' which sets state 32 and code 12001 unless the state is
                                ' already 32.
                                If (bLastState = True) Then
                                    Throw ex
                                Else
                                    lNextState = ACWFLibGlobals.AbsBatchState.absBS_ERROR
                                    strErrorText = GetWorkflowAgentError(lErrorCode, strWorkflowAgentName, Err.Number & " " & Err.Description)
                                    If (oWorkflowAgentData Is Nothing) Then
                                        strNextSiteGuid = ""
                                        strNextSiteName = ""
                                    Else
                                        ' On failure the batch is sent to the rescan site of
                                        ' the available remote sites.
                                        strNextSiteGuid = oWorkflowAgentData.AvailableRemoteSites.RescanSite.SiteGUID
                                        strNextSiteName = oWorkflowAgentData.AvailableRemoteSites.RescanSite.Name
                                    End If
                                End If

                            Finally
                                If (bLastState = False) Then
                                    If (lNextState = ACWFLibGlobals.AbsBatchState.absBS_ERROR) Then
                                        ' Error state 32 takes its next process from the
                                        ' batch's exception queue row. If that lookup fails,
                                        ' the process is 2 and the failure is added to
                                        ' strErrorText.
                                        lNextProcess = GetBatchInErrorInfo(oBatchDatabase, strErrorText)
                                    Else
                                        If bNextQueueAvailable Then
                                            ' PossibleModules is indexed by queue ID here, so
                                            ' lNextQueue has to be one of its keys.
                                            lNextProcess = CType(oWorkflowAgentData.PossibleModules, ACWorkflowModules)(lNextQueue).ProcessID
                                        End If
                                    End If

                                    'Reset Next Process: Set the next process to Central site processing if the batch needs to be routed to a central site.
                                    'Notes: ODBC ACIS module only supported at Primary so we do not need to check the Central site Config for ACIS-ODBC.
                                    If (Len(strNextSiteGuid) <> 0) Then
                                        ' This must come after the lookups above, because it
                                        ' overrides them. A non-empty next site GUID that
                                        ' differs from the current site's GUID, compared
                                        ' case-insensitively, sets process 15000, and it does
                                        ' so on the error path too.
                                        If (Not strNextSiteGuid.Equals(oWorkflowAgentData.AvailableRemoteSites.CurrentSite.SiteGUID, StringComparison.CurrentCultureIgnoreCase)) Then
                                            lNextProcess = ACWFLibGlobals.AbsProcessID.absPID_ACIS
                                        End If
                                    End If
                                End If
                            End Try
                        End Using
                    End Using
                End Using
            End Using
        Catch ex1 As Exception
            ' Frame 0 is this method. The file name and line number come back empty or zero
            ' when no debug symbols are present.
            Dim strError As String = ex1.Message
            Dim st As StackTrace = New StackTrace(True)
            Dim sf As StackFrame = st.GetFrame(0)

            'Log the error - method signature, line number, error code and error message.
            ACWFLibGlobals.LogErrorToCaptureLog(String.Format("{0}.{1}", sf.GetFileName(), sf.GetMethod().ToString()), _
                                                sf.GetFileLineNumber(), 0, _
                                                ACWFLibGlobals.WFAgentErrorValues.ErrWFAgentFailed, 0, 0, strError, "", "")

            'Update the wfa agent error number and text
            If (lNextState <> ACWFLibGlobals.AbsBatchState.absBS_ERROR) Then
                lNextState = ACWFLibGlobals.AbsBatchState.absBS_ERROR
                lErrorCode = ACWFLibGlobals.WFAgentErrorValues.ErrWFAgentFailed
                strErrorText = strError
            End If
        End Try
    End Sub

    ''' <summary>The batch-level capture values of the batch being routed (name to value), as the caller built them.</summary>
    Public Property CachedGaltarixValues As Object

    ''' <summary>
    ''' Runs the workflow agents when a batch is opened into the system (as the central site
    ''' inserts an uploaded batch): the same run as InvokeWorkflowAgents_v3, without a process change.
    ''' </summary>
    Public Sub InvokeBatchOpen(ByRef oBatchDatabase As Galtarix.IKdoLib.KdoDatabase, ByVal lBatchID As Integer, _
                               ByVal lCurrentProcess As Integer, ByVal bIsMonitoringEnabled As Boolean, _
                               ByRef lNextState As Integer, ByRef lNextQueue As Integer, ByRef lNextProcess As Integer, _
                               ByRef strNextSiteGuid As String, ByRef strNextSiteName As String, _
                               ByRef lBatchType As Integer, ByRef lErrorCode As Integer, ByRef strErrorText As String, _
                               ByRef recordsetArray As Galtarix.AscentCapture.CaptureDataObjectsCom.IKdoRecordsetArray, _
                               ByVal reportingEditSession As IBatchEditSession, _
                               Optional ByVal oReserved1 As Object = Nothing, Optional ByVal oReserved2 As Object = Nothing, Optional ByVal oReserved3 As Object = Nothing)
        InvokeWorkflowAgents_v3(oBatchDatabase, lBatchID, False, lCurrentProcess, bIsMonitoringEnabled, lNextState, lNextQueue, lNextProcess, _
                                strNextSiteGuid, strNextSiteName, lBatchType, lErrorCode, strErrorText, recordsetArray, reportingEditSession)
    End Sub

    ' Is it possible this batch advanced to NextState OR NewQueue = Completed(64?) Workflow in Job
    ' and was this Workflow either not skipped OR already run
    Private Function CheckCompletedWorkflow(ByRef oBatchDatabase As KdoDatabase, ByVal lBatchDefID As Integer, ByVal lNextQueue As Integer) As Boolean

        ' Only the last row's QueueID and OriginalProcessID count. The result is false when
        ' that queue is not lNextQueue, or when its process is 15000 or 7. With no rows both
        ' values stay 0, so the result is true only when lNextQueue is 0.
        Dim bCompletedWorkflowAgentRan As Boolean = True

        Using oRS0 As New KcCommand(oBatchDatabase.GetNewCommand("qryBatchQueue_006", CommandType.cmdQuery))
            Using oParam0 As New KcParameter(oRS0.AddParameter("BatchDefID", lBatchDefID))
                Using oRs As New KcRecordset(oRS0.OpenRecordset())
                    Dim lQueueID As Integer = 0
                    Dim lProcessID As Integer = 0

                    Do While oRs.EOF = False
                        lQueueID = oRs.FieldValueLong("QueueID")
                        lProcessID = oRs.FieldValueLong("OriginalProcessID")

                        oRs.MoveNext()
                    Loop

                    'is next queue the completed one?
                    If (lQueueID <> lNextQueue) Then
                        bCompletedWorkflowAgentRan = False

                        'has completed workflow not/already run?
                    ElseIf ((lProcessID = ACWFLibGlobals.AbsProcessID.absPID_ACIS) Or (lProcessID = ACWFLibGlobals.AbsProcessID.absPID_RELEASE)) Then
                        bCompletedWorkflowAgentRan = False
                    End If
                End Using
            End Using
        End Using

        Return bCompletedWorkflowAgentRan
    End Function

    Private Function GetBatchInErrorInfo(ByRef oBatchDatabase As KdoDatabase, ByRef strErrorText As String) As Integer

        Try
            Using oRs4 As New KcCommand(oBatchDatabase.GetNewCommand("qryExceptionQueueForBatch", CommandType.cmdQueryNoLock))
                Using oRS As New KcRecordset(oRs4.OpenRecordset())
                    ' Reads ExceptionID from the current row only. An empty result or a read
                    ' error falls through to the catch, which returns 2.
                    Return oRS.FieldValueLong("ExceptionID")
                End Using
            End Using
        Catch ex5 As Exception
            strErrorText = strErrorText & " " & Err.Number & " " & Err.Description
            Return 2
        End Try
    End Function

    ''' <summary>
    ''' Fills oBatchInfo from the row of the batch lBatchID, or from the first row when the
    ''' database holds one batch under another ID.
    ''' </summary>
    Private Sub GetBatchInformation(ByVal oBatchDatabase As KdoDatabase, ByVal lBatchID As Integer, ByRef oBatchInfo As BatchInfo)
        Using oSelBatch As New KcCommand(oBatchDatabase.GetNewCommand("qryBatch_FromID"))
            Using oBatchRS As New KcRecordset(oSelBatch.OpenRecordset())
                Do Until oBatchRS.EOF OrElse oBatchRS.FieldValueLong("ExternalBatchID") = lBatchID
                    oBatchRS.MoveNext()
                Loop
                If oBatchRS.EOF Then oBatchRS.MoveFirst()
                oBatchInfo.BatchID = lBatchID
                oBatchInfo.BatchDefID = oBatchRS.FieldValueLong("BatchDefID")
                oBatchInfo.BatchName = oBatchRS.FieldValueString("Name")
                oBatchInfo.BatchGuid = oBatchRS.FieldValueString("BatchGUID")
                oBatchInfo.RescanLocation = oBatchRS.FieldValueShort("RescanLocation")
                oBatchInfo.CreationSiteGUID = oBatchRS.FieldValueString("CreationSiteGUID")
                oBatchInfo.CreationSiteName = oBatchRS.FieldValueString("CreationSiteName")
                oBatchInfo.Recalled = CBool(oBatchRS.FieldValue("CentralSiteRecalled"))
            End Using
        End Using
    End Sub

    Friend Function GetWorkflowAgentError(ByVal lErrorNumber As Integer, ByVal strWorkflowAgentName As String, ByVal strMoreInfo As String) As String
        Dim rtnStr As String

        ' The message reads as [Galtarix.Capture.ACWFLIB], the code, the text of the resource
        ' named "str" plus the code, and the agent name with a period inside quotes. For code
        ' 12002 the resource is str12002. A resource that is not found adds nothing. Any extra
        ' detail goes after this in parentheses.
        rtnStr = "[Galtarix.Capture.ACWFLIB] " & lErrorNumber & " " & My.Resources.Resources.ResourceManager.GetString("str" & lErrorNumber.ToString()) & " " & Chr(34) & strWorkflowAgentName & "." & Chr(34)
        If (strMoreInfo <> "") Then
            rtnStr = rtnStr & " (" & strMoreInfo & ")"
        End If

        Return rtnStr
    End Function

    'To prevent the batch from being started again just because a license is missing, the 
    'soonest the check can be made without generating an uncaught error is here in the RW processing
    'because the RescanLocation returned can be either the Rescan Site or the Error Site, because
    'during SP1, 2 site config is constrained to be CentralSite config 2 must be 0, which says
    'the error site is allowed only to process module 0.  If not SP1, this code may not
    'work.
    Private Sub CheckBatchRouting(ByVal oWorkflowAgentData As ACWorkflowData)
        Dim oAcisCfg As Galtarix.ACIS.ACISConfiguration.AcisProfileManager
        Dim strMessage As String

        oAcisCfg = GetAcisConfigObj()

        strMessage = oAcisCfg.SiteCanProcessBatch(oWorkflowAgentData.NextSite.SiteGUID, oWorkflowAgentData.NextSite.Name)

        ' A non-empty message from SiteCanProcessBatch means the next site cannot take the
        ' batch. The next state is then set to error with code 12004, and the message becomes
        ' the error text.
        If (Len(strMessage) > 0) Then
            oWorkflowAgentData.NextState = CType(oWorkflowAgentData.PossibleStates, ACWorkflowStates).ItemByStateID(ACWFLibGlobals.AbsBatchState.absBS_ERROR)
            oWorkflowAgentData.ErrorCode = 12004
            oWorkflowAgentData.ErrorText = strMessage
        End If
    End Sub

    Private Function GetAcisConfigObj() As Galtarix.ACIS.ACISConfiguration.AcisProfileManager
        ' Created on first use, reused for the life of this controller, and disposed in
        ' Dispose.
        If (m_oAciAdConfig Is Nothing) Then
            m_oAciAdConfig = New Galtarix.ACIS.ACISConfiguration.AcisProfileManager
        End If

        Return m_oAciAdConfig
    End Function

    Private Sub ProcessNetWorkflowAgent(ByRef oWorkflowAgent As Galtarix.Capture.SDK.Workflow.IACWorkflowAgent, ByRef oWorkflowAgentData As ACWorkflowData)
        oWorkflowAgent.ProcessWorkflow(oWorkflowAgentData)
    End Sub

    Private Sub ProcessCompatibleWorkflow(ByVal oCompatibleWAgent As Object, ByRef oWorkflowAgentData As ACWorkflowData)
        m_oWorkflowFactory.ProcessWorkflow(oCompatibleWAgent, oWorkflowAgentData)
    End Sub

    <Obsolete("ProcessVB6Workflow is now obsoleted. Using ProcessCompatibleWorkflow instead.")>
    Private Sub ProcessVB6Workflow(ByVal oObject As Object, ByRef oWorkflowAgentData As ACWorkflowData)
        Dim wrapper1 As Object
        wrapper1 = m_oWorkflowFactory.CreateACWorkflowData(New ACWorkflowDataAdapter(oWorkflowAgentData))

        oObject.ProcessWorkflow(wrapper1)
    End Sub

#Region "IDisposable Support"
    Dim m_bDisposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_bDisposedValue Then
            Dispose(True)
            GC.SuppressFinalize(Me)
        End If
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not m_bDisposedValue Then
            If disposing Then
                ' Dispose other managed resources
                If (m_oWorkflowFactory IsNot Nothing) Then
                    m_oWorkflowFactory.Dispose()
                End If
                m_oWorkflowFactory = Nothing

                If (m_oAciAdConfig IsNot Nothing) Then
                    m_oAciAdConfig.Dispose()
                End If
                m_oAciAdConfig = Nothing
            End If

        End If
        m_bDisposedValue = True
    End Sub
#End Region

End Class
