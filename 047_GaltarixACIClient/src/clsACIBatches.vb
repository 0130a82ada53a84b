Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports CabLibCom
Imports Galtarix.IKdoLib.Interop.KDIKdo

Imports Galtarix.RENLETEC.Interop
Imports Galtarix.ACIServer
Imports KCC = Galtarix.Collection
Imports Galtarix.ACIS.Remote

Imports Galtarix.RENLETEC.Configuration
Imports Galtarix.IKdoLib
Imports Galtarix.DBCopy
Imports Galtarix.AbsDB


''' <summary>
''' Runs one synchronization pass against the server: upload waiting batches, check the status of
''' sent batches, report error batches, send tracking data and report pages remaining. Property
''' access goes through m_oLockerObject so another thread can request a stop while a pass runs.
''' </summary>
Public Class clsACIBatches
    Implements IDisposable


#Region "Variable Declarations"

    'ACI sub component name
    Private Const THIS_FILE = "clsACIBatches"

    'Instance of ACIActivityLog object used to log entries
    Private m_oActivityLog As clsACIActivityLog

    ' Instance of NetworkController object passed from clsACIBatches
    Private m_oNetWorkController As ACINetClientController

    ' Path to the Images folder inside a batch
    Private Const absBatchImageFolder As String = "Images\"

    ' ACI Tracking class
    Private m_oTracking As clsACITracking = Nothing

    ' Flag used to check whether synchronization has to be stopped or not
    Private m_bStopSynchronization As Boolean

    ' Class that handles sending batches to rsn
    Private m_oBatchUpload As New Galtarix.ACIClient.BatchUpload

    ' Object used to single thread access to
    Private m_oLockerObject As New Object

    ' Flag set once the object has been disposed
    Private disposedValue As Boolean = False

#End Region

#Region "Properties"

    ' Property used to set the time when the current synchronization was started.

    Public WriteOnly Property SynchronizeStart() As DateTime
        Set(ByVal Value As DateTime)
            ' ProcessSendBatches overwrites this with the current UTC time when it starts, so a
            ' value set here lasts only until the next upload loop begins.
            m_oBatchUpload.SynchronizeStart = Value
        End Set
    End Property


    ' Property to stop or continue the synchronization
    Public Property StopSynchronization() As Boolean
        Get
            SyncLock m_oLockerObject
                Return m_bStopSynchronization
            End SyncLock
        End Get
        Set(ByVal Value As Boolean)
            ' The flag and its forward to tracking are updated under the same lock.
            SyncLock m_oLockerObject
                m_bStopSynchronization = Value

                ' propogate to tracking
                If (Not m_oTracking Is Nothing) Then
                    ' Forwarded only while the field holds a tracking object; otherwise only the
                    ' local flag changes.
                    m_oTracking.StopSynchronization() = Value
                End If

            End SyncLock
        End Set
    End Property


    ' Property gets and sets the ActivityLog object
    Public Property ActivityLog() As clsACIActivityLog
        Get
            SyncLock m_oLockerObject
                Return m_oActivityLog
            End SyncLock
        End Get
        Set(ByVal Value As clsACIActivityLog)
            SyncLock m_oLockerObject
                m_oActivityLog = Value
            End SyncLock
        End Set
    End Property


    ' Property sets the network controller object
    Public Property NetWorkController() As ACINetClientController
        Get
            SyncLock m_oLockerObject
                Return m_oNetWorkController
            End SyncLock
        End Get
        Set(ByVal Value As ACINetClientController)
            SyncLock m_oLockerObject
                m_oNetWorkController = Value
            End SyncLock
        End Set
    End Property

#End Region
#Region "Sub:Send Batches"
    ' IKdoLib changes
    ' Change 13
    ' Sub updated to send the batches to Rsn
    ' Parameters:
    ' IN:OpsSession,Kdo Database Object,ActivityLog object, NetWorkController object, Session collection,Dialogs Visible flag
    ' OUT:Nil
    ' RETURN VALUES:Nil
    Public Function SendBatches(ByVal oOpsSession As Galtarix.AbsDB.AbsOpsSession, _
                                ByVal oKdoDbACSystem As Galtarix.IKdoLib.KdoDatabase, _
                                ByVal oActivity As clsACIActivityLog, _
                                ByVal oNetWorkController As Galtarix.ACIS.Remote.ACINetClientController, _
                                ByVal oAbsBatchInfoCheckStatusCol As Microsoft.VisualBasic.Collection, _
                                Optional ByVal bDialogsVisible As Boolean = True) As Boolean


        ' Steps run in a fixed order: upload, status check, error-batch report, tracking, pages
        ' remaining. A stop request seen between steps skips every later step, and the function
        ' returns True.
        Try
            ' Both are stored in fields before any step runs, because the helpers read
            ' m_oActivityLog and m_oNetWorkController rather than these parameters.
            ActivityLog = oActivity
            NetWorkController = oNetWorkController
            ActivityLog.StatusWrite(30004, "")

            'call function (Send Batch Files) to send batches to RSN
            ' Assign true/false value to variable based on the result of this function
            SendBatches = ProcessSendBatches(oOpsSession, oKdoDbACSystem, bDialogsVisible)

            ' If true, then function value is returned as true
            If Me.StopSynchronization Then
                Return True
            End If

            ' Change 24 
            ' Have to chck the status for all the batches which were sent to Rsn

            If CheckStatusForAllBatches(oOpsSession, ActivityLog, _
                                       NetWorkController, _
                                       oAbsBatchInfoCheckStatusCol, _
                                       oKdoDbACSystem) <> 0 Then

                ' Nonzero means the status check stopped at the batch limit with batches still
                ' pending, so the pass reports False even when the upload itself finished.
                SendBatches = False
            End If

            ' If true, then function value is returned as true
            If Me.StopSynchronization Then
                Return True
            End If

            'updated for nw 410 batch response changes

            If (isHavingErrorBatches()) Then

                ' Message 1009 is logged once per pass whenever the local database holds any batch
                ' in the error state, whether or not this pass put it there.
                m_oActivityLog.LogWrite(1009, 0, "", "")
            End If

            ' Change 25
            '  After succesful transfer of the batch information , we have to send the tracking data
            SendTrackingData(oOpsSession, oKdoDbACSystem, oActivity, oNetWorkController, bDialogsVisible)

            ' If true, then function value is returned as true
            If Me.StopSynchronization Then
                Return True
            End If

            ' Remember to update presentation layer with the latest synch info
            m_oActivityLog.StatusWrite(30005, "")

            ' Changes done as part of the implementation of cohesion between RSA and StageTwo
            ' Pages remaining is reported to Rsn
            ServerNotifyPages()
            ' End of cohesion changes

        Catch oException As Exception

            ' Inside a Catch block Err is filled from the caught exception, so this description
            ' matches oException.
            Dim sMiscInfo As String = Err.Description

            ' Save to activity log
            m_oActivityLog.StatusWrite(4913, sMiscInfo)

            ' If HandleError returns, the result is whatever SendBatches held when the exception
            ' was thrown; before ProcessSendBatches returns, that is False.
            ACIErrorString.HandleError(oException, _
                                       disposedValue, _
                                       Err.Number, _
                                       0, _
                                       0, _
                                       "clsACIBatches.SendBatches", _
                                       Erl, _
                                       sMiscInfo, _
                                       True)
        End Try
    End Function


#End Region


    ' Function to check whether any error Batches are existing or not
    Private Function isHavingErrorBatches() As Boolean

        ' IKDI Changes
        ' Change 36
        ' Have to create an instance of type Galtarix.IKdoLib.KdoDatabase
        Dim oKdoDb As Galtarix.IKdoLib.KdoDatabase = New Galtarix.IKdoLib.KdoDatabaseClass
        'End of IKDI changes
        Dim bIsHavingErrorBatches As Boolean = False

        ' Opens its own database rather than the one passed to SendBatches. Each Kc wrapper
        ' releases its object at End Using, innermost first, so parameters and the command go
        ' before the database.
        Using oAutomaticDatabase As New Galtarix.DBCopy.KcDatabase(oKdoDb)
            ' IKDI Changes
            ' Change 11
            ' Have to assign the Kdo Password
            oKdoDb.ActivatePassword = "<KDO_ACTIVATE_PASSWORD>"
            'End of IKDI Changes

            oKdoDb.Open()

            ' IKDI Changes
            ' Change 12
            Dim oCommand As Galtarix.IKdoLib.KdoCommand
            oCommand = oKdoDb.GetNewCommand("procGetBatchCollection", Galtarix.IKdoLib.CommandType.StoredProcedure)


            Using oAutomaticCommand As New Galtarix.DBCopy.KcCommand(oCommand)

                Dim oParamWsProfileId As Galtarix.IKdoLib.KdoParameter
                oParamWsProfileId = oCommand.AddParameter("lUserProfileId", 0, 0, Galtarix.IKdoLib.ParameterType.Input)
                Using oAutomaticParamWsProfileId As New Galtarix.DBCopy.KcParameter(oParamWsProfileId)

                    Dim oParamWsId As Galtarix.IKdoLib.KdoParameter
                    oParamWsId = oCommand.AddParameter("lProcessId", 0, 0, Galtarix.IKdoLib.ParameterType.Input)
                    Using oAutomaticParamWsID As New Galtarix.DBCopy.KcParameter(oParamWsId)

                        Dim oParamStates As Galtarix.IKdoLib.KdoParameter
                        ' Only lStates carries a filter, the error state; every other input is
                        ' passed as 0.
                        oParamStates = oCommand.AddParameter("lStates", clsACIBatchData.absBATCH_STATE.absBS_ERROR, 0, Galtarix.IKdoLib.ParameterType.Input)
                        Using oAutomaticParamStates As New Galtarix.DBCopy.KcParameter(oParamStates)

                            Dim oParamInProgressState As Galtarix.IKdoLib.KdoParameter
                            oParamInProgressState = oCommand.AddParameter("lInProgressState", 0, 0, Galtarix.IKdoLib.ParameterType.Input)
                            Using oAutomaticParamInProgressState As New Galtarix.DBCopy.KcParameter(oParamInProgressState)

                                Dim oParamSortPriority As Galtarix.IKdoLib.KdoParameter
                                oParamSortPriority = oCommand.AddParameter("lSortPriority", 0, 0, Galtarix.IKdoLib.ParameterType.Input)
                                Using oAutomaticParamSortPriority As New Galtarix.DBCopy.KcParameter(oParamSortPriority)

                                    Dim oParamSortProbablyInUse As Galtarix.IKdoLib.KdoParameter
                                    oParamSortProbablyInUse = oCommand.AddParameter("lSortProbablyInUse", 0, 0, Galtarix.IKdoLib.ParameterType.Input)
                                    Using oAutomaticParamSortProbablyInUse As New Galtarix.DBCopy.KcParameter(oParamSortProbablyInUse)

                                        Dim oRecordset As Galtarix.IKdoLib.KdoRecordset
                                        oRecordset = oCommand.OpenRecordset()

                                        If (oRecordset IsNot Nothing) Then
                                            Using oSyncRecordset As New Galtarix.DBCopy.KcRecordset(oRecordset)
                                                If (oRecordset.RowCount() > 0) Then
                                                    bIsHavingErrorBatches = True
                                                End If
                                            End Using
                                        End If

                                    End Using
                                End Using

                            End Using
                        End Using

                    End Using

                End Using

            End Using

        End Using


        ' False when the recordset is Nothing or has no rows.
        Return bIsHavingErrorBatches


    End Function

    ' Changes done as part of implementation of cohesion between RSA and STAGE2
    ' Sub to send tracking data
    'Parameters:
    'IN:OpsSession,Database object,activitylog object, NetWorkController object,Dialogs Visible flag
    'OUT:Nil
    'RETURN VALUE:Nil
    Private Sub SendTrackingData(ByVal oOpsSession As Galtarix.AbsDB.AbsOpsSession, _
                                 ByVal oKdoDbACSystem As Galtarix.IKdoLib.KdoDatabase, _
                                 ByVal oActivity As clsACIActivityLog, _
                                 ByVal oNetWorkController As Galtarix.ACIS.Remote.ACINetClientController, _
                                 Optional ByVal bDialogsVisible As Boolean = True)
        Try
            ' A new tracking object per call; the Using disposes it even when Send throws.
            Using oTracking As New clsACITracking()
                m_oTracking = oTracking

                ' propogate stop synchronization 
                m_oTracking.StopSynchronization = Me.StopSynchronization

                ' forward call
                m_oTracking.Send(m_oActivityLog, (CType(oNetWorkController.PrimaryAciNetClient, Galtarix.ACIS.Remote.ACINetClient)), bDialogsVisible)
                Dim oRSADesc As Galtarix.ACIS.Remote.ACINetClient
                ' Tracking data goes only to the primary client, but server TIDs are cleaned up on
                ' every client the controller returns.
                For Each oRSADesc In oNetWorkController.GetAciNetClients()
                    m_oTracking.CleanupServerTIDs(oOpsSession, m_oActivityLog, oRSADesc)
                Next
            End Using
        Catch oException As Exception
            ACIErrorString.HandleError(oException, _
                                                                  disposedValue, _
                                                                  Err.Number, _
                                                                  0, _
                                                                  0, _
                                                                  "clsACIBatches.SendTrackingData", _
                                                                  Erl, _
                                                                  Err.Description, _
                                                                  True)
        Finally
            ' Cleared on every exit path, so StopSynchronization no longer forwards to a tracking
            ' object from this call.
            m_oTracking = Nothing
        End Try
    End Sub
    ' End of cohesion changes
    ' Cohesion between RSA and Stage Two
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)> _
    Private Sub ServerNotifyPages()
        ' used to store the pages remaining in RSN
        Dim iPagesRemaining As Integer

        ' Work happens only when the RsaRemotePages registry value is non-empty; otherwise there
        ' is no login and nothing is sent. There is no Try here, so exceptions reach the handler
        ' in SendBatches.
        Dim oACILogin As New CAbsLogin
        Dim oOpsSession As Galtarix.AbsDB.AbsOpsSession
        Dim strRemotePagesUrl As String
        Dim strFullpath As String

        ' checking for the URL for the remote pages
        ' if found then url will be generated and checked further in rsn
        If Len(Registry.AscentRegKeyGet("RsaRemotePages")) > 0 Then
            ' ComDisposer releases the session at its End Using, before the login object is
            ' released.
            Using oAbsLogin As New ComDisposer(CType(oACILogin, Galtarix.AbsDB.AbsLogin))
                CType(oACILogin, Galtarix.AbsDB.AbsLogin).Login("", "")

                If (Err.Number = 0 Or Err.Number = 438) Then

                    oOpsSession = CType(oACILogin, Galtarix.AbsDB.AbsLogin).OpenOpsSession(8)
                    Using oAbsOpsSession As New ComDisposer(oOpsSession)
                        iPagesRemaining = oOpsSession.GetPagesRemaining
                    End Using
                Else
                    Err.Raise(Err.Number, Source:=Err.Source, Description:=Err.Description)

                End If
            End Using
            'generating url
            strRemotePagesUrl = "RemotePages.asp" & "?SiteID=" & m_oNetWorkController.PrimaryAciNetClient.SiteID & "&StationID=" & AscentInfo.StationIDRaw & "&PagesRemaining=" & iPagesRemaining
            Using oACILogVar As New KDBLog
                oACILogVar.VariableLog("strUrl", strRemotePagesUrl)
            End Using
            ' GetTempFileName creates an empty file with a unique name, which receives the
            ' response; the downloaded content is not read here.
            strFullpath = Path.GetTempFileName

            Try
                m_oNetWorkController.PrimaryAciNetClient.GetFile(strRemotePagesUrl, strFullpath, strFullpath)
            Finally
                File.Delete(strFullpath)
            End Try

        End If
    End Sub
#Region "Sub:ProcessSendBatches"
    ' IKdoLib changes
    ' Change 14
    'Procedure : ProcessSendBatches Method
    'This method sends the batches to Rsn, one at a time, up to the configured batch limit
    'IN:OpsSession,Kdo Database Object,Dialogs Visible flag
    'OUT:Nil
    'RETURN VALUES:False, if the configured batch limit was reached
    '              True, otherwise

#Region "Sub:ProcessSendBatches Method"
    ''' <summary>
    ''' Sends at most RSATaskNumBatches() batches per pass. Example with limit 10: 3 waiting batches
    ''' are sent and the result is True; with 10 or more waiting, 10 are sent and the result is
    ''' False. The limit is tested before asking for another batch, so False is returned even when
    ''' none remain.
    ''' </summary>
    Private Function ProcessSendBatches(ByVal oOpsSession As Galtarix.AbsDB.AbsOpsSession, _
                                        ByVal oKdoDbACSystem As Galtarix.IKdoLib.KdoDatabase, _
                                        Optional ByVal bDialogsVisible As Boolean = True) As Boolean


        Const THIS_METH As String = "clsACIBatches.ProcessSendBatches"

        ' to store the status of the batches
        Dim bFailure As Boolean = False

        ' Counter to count the batches uploaded
        Dim iBatchUploadCounter As Integer

        ' Creating object of KDBLog class
        Using oACILogVar As New KDBLog

            ' Any SynchronizeStart set through the property is replaced by the current time
            ' converted to UTC.
            Try
                ' Remember when the synchronization was started
                m_oBatchUpload.SynchronizeStart = TimeZone.CurrentTimeZone.ToUniversalTime(Now)

                ' Begin a loop to upload each batch
                ' If sending the batches limit reaches ,then exit the loop

                While True

                    If Not (iBatchUploadCounter < RSATaskNumBatches()) Then
                        ' sending limit reached
                        bFailure = True
                        Exit While
                    End If

                    ' Executes other waiting thread which get scheduled by the operating system.
                    Application.DoEvents()

                    ' Read without the lock. The DoEvents call above lets pending UI messages run
                    ' first, and a stop request can be among them. A stop returns True, the same
                    ' as a finished upload.
                    If (m_bStopSynchronization) Then
                        'Synchronization was stopped
                        Return True
                    End If


                    ' False means no batch was left to send; the loop ends without counting it.
                    Dim bBatchSent As Boolean = m_oBatchUpload.SendNextBatch(oOpsSession, oKdoDbACSystem, m_oActivityLog, m_oNetWorkController, bDialogsVisible)

                    If (bBatchSent = False) Then
                        ' no batches were sent - so done
                        Exit While
                    End If

                    iBatchUploadCounter = iBatchUploadCounter + 1
                End While

                ' Log how many batches were sent
                oACILogVar.VariableLog("Batches sent", iBatchUploadCounter)

                ' With a configured limit of 0 nothing is sent, 102 is logged and the result is
                ' False.
                If iBatchUploadCounter = 0 Then
                    m_oActivityLog.LogWrite(102, 0, "", "")
                End If

            Catch oException As Exception

                ACIErrorString.HandleError(oException, _
                                           disposedValue, _
                                           Err.Number, _
                                           0, _
                                           0, _
                                           THIS_METH, _
                                           Erl, _
                                           Err.Description, _
                                           True)
            End Try

        End Using

        ' If HandleError returns, bFailure is still False and the result is True.
        Return Not bFailure
    End Function
#End Region

#End Region

    ' Checks the status of the batches that were sent to Rsn
    Public Function CheckStatusForAllBatches(ByVal oOpsSession As Galtarix.AbsDB.AbsOpsSession, _
                                            ByVal oActivityLog As clsACIActivityLog, _
                                            ByVal oNetWorkController As Galtarix.ACIS.Remote.ACINetClientController, _
                                            ByVal oAbsBatchInfoCheckStatusCol As Microsoft.VisualBasic.Collection, _
                                            ByVal oKdoDb As Galtarix.IKdoLib.KdoDatabase, _
                                            Optional ByVal bApplyRSATaskLimit As Boolean = True) As Integer

        ' RSACheckingBatchStatusMode selects the method: 2 and 3 delegate, and any other value
        ' runs the collection loop below. bApplyRSATaskLimit is not passed on, so modes 2 and 3
        ' always apply their default of True.
        Using oACILogVar As New KDBLog
            Try
                If RSACheckingBatchStatusMode() = 2 Then
                    Return CheckStatusForAllBatches2(oOpsSession, oActivityLog, oNetWorkController)
                ElseIf RSACheckingBatchStatusMode() = 3 Then
                    Return CheckStatusForAllBatches3(oOpsSession, oActivityLog, oNetWorkController, oAbsBatchInfoCheckStatusCol, oKdoDb)
                End If

                ' The caller's collection carries over between calls and is refilled from the
                ' session only when empty, so batches left by a limited run are checked first next
                ' time.
                If oAbsBatchInfoCheckStatusCol.Count = 0 Then
                    For Each oBatch In oOpsSession.GetBatchInfoColl(absBatchState.absBS_WAITING_RECO Or _
                                                                    absBatchState.absBS_WAITING_VERIFY Or _
                                                                    absBatchState.absBS_WAITING_UI_RENAME, 15000, absSortProbablyInUse.absIN_USE, False)
                        oAbsBatchInfoCheckStatusCol.Add(oBatch)
                    Next oBatch
                End If


                Dim iCount As Integer = 0
                While (oAbsBatchInfoCheckStatusCol.Count > 0)

                    ' If deactivate is requested then return else send next batch
                    If (Me.StopSynchronization()) Then
                        Exit While
                    End If
                    ' the definitive batch will be found in this collection
                    Dim refBatch As Galtarix.AbsDB.AbsBatchInfo
                    ' VB Collection indices start at 1; the front item is the one checked and then
                    ' removed.
                    refBatch = oAbsBatchInfoCheckStatusCol.Item(1)
                    Using oBatchInfo As New ComDisposer(refBatch)
                        oACILogVar.StringLog("Checking status for: " + refBatch.Name)
                        ' Only results of zero or more count toward the limit; a negative result
                        ' still removes the batch.
                        If m_oBatchUpload.CheckStatusNextBatch(oOpsSession, oActivityLog, oNetWorkController, refBatch.BatchID, False) >= 0 Then
                            iCount = iCount + 1
                        End If

                        ' The limit is exceeded only by the check after it. Example: limit 10 and
                        ' 25 batches all returning 0; the 11th is checked and removed, and 14 is
                        ' returned.
                        If bApplyRSATaskLimit And iCount > RSATaskNumBatches() Then
                            ' Remember first in collection
                            oAbsBatchInfoCheckStatusCol.Remove(1)
                            Return oAbsBatchInfoCheckStatusCol.Count
                        End If
                        'Done with it
                        oAbsBatchInfoCheckStatusCol.Remove(1)
                    End Using
                End While

            Catch oException As Exception
                ' Exception occured , then clear the collection
                oAbsBatchInfoCheckStatusCol.Clear()
                ' Altered to new error routine - const is holder of function name,don't change it
                ' Error routine check whether true/false condition needs to be considered or not
                ' If considered,then raise the security error
                ' Else Exception will be raised
                ACIErrorString.HandleException(oException, _
                                               disposedValue, _
                                               "clsACIBatches.CheckStatusForAllBatches", _
                                               0, _
                                               True)
            End Try
        End Using

        ' Also returned after a stop request, even with batches left in the collection, and after
        ' an exception once the collection has been cleared, which forces a fresh query on the
        ' next call.
        Return 0
    End Function ' CheckStatusForAllBatches

#Region "CheckStatusForAllBatches2"

    ' NOTE: Only ever called from clsACIBatches.vb, within function CheckStatusForAllBatches
    ' Checks the status of the batches one at a time until no further batch is found
    Private Function CheckStatusForAllBatches2(ByVal oOpsSession As Galtarix.AbsDB.AbsOpsSession, _
                                                ByVal oActivityLog As clsACIActivityLog, _
                                                ByVal oNetWorkController As Galtarix.ACIS.Remote.ACINetClientController, _
                                                Optional ByVal bApplyRSATaskLimit As Boolean = True
                                                ) As Integer

        ' Keeps no collection: CheckStatusNextBatch2 picks the next batch each time, and the loop
        ' ends when it returns False.
        Using oACILogVar As New KDBLog
            Try
                Dim sName As String = ""
                ' Starts at 1 and is raised after each check, so with limit 10 it returns after
                ' the 10th batch, one check sooner than the collection loop in
                ' CheckStatusForAllBatches.
                Dim iCurrentBatchNum As Integer = 1
                While (m_oBatchUpload.CheckStatusNextBatch2(oOpsSession, oActivityLog, oNetWorkController, sName, False))
                    oACILogVar.StringLog("Checking status for: " + sName)
                    iCurrentBatchNum = iCurrentBatchNum + 1
                    If bApplyRSATaskLimit And iCurrentBatchNum > RSATaskNumBatches() Then
                        ' The count comes from a fresh session query of waiting batches, not from
                        ' a list kept here.
                        Return oOpsSession.GetBatchInfoColl(absBatchState.absBS_WAITING_RECO Or _
                                                            absBatchState.absBS_WAITING_VERIFY Or _
                                                            absBatchState.absBS_WAITING_UI_RENAME, 15000, absSortProbablyInUse.absIN_USE, False).Count
                    End If
                End While

            Catch oException As Exception
                ' Altered to new error routine - const is holder of function name,don't change it
                ' Error routine check whether true/false condition needs to be considered or not
                ' If considered,then raise the security error
                ' Else Exception will be raised
                ACIErrorString.LogException(oException, _
                                            "clsACIBatches.CheckStatusForAllBatches2", _
                                            0, _
                                            True)
            End Try

        End Using

        Return 0
    End Function ' CheckStatusForAllBatches
#End Region

    ' NOTE: Only ever called from clsACIBatches.vb, within function CheckStatusForAllBatches
    Private Function CheckStatusForAllBatches3( _
                    ByVal oOpsSession As Galtarix.AbsDB.AbsOpsSession, _
                    ByVal oActivityLog As clsACIActivityLog, _
                    ByVal oNetWorkController As Galtarix.ACIS.Remote.ACINetClientController, _
                    ByVal oAbsBatchInfoCheckStatusCol As Microsoft.VisualBasic.Collection, _
                    ByVal oKdoDb As Galtarix.IKdoLib.KdoDatabase, _
                    Optional ByVal bApplyRSATaskLimit As Boolean = True
                    ) As Integer

        Dim bFoundBatch As Boolean = False

        ' Spreads checks over RSANumBatchGroups() groups, grouping by BatchID Mod group count.
        ' Example with 32 groups: BatchID 70 falls in group 6.
        Using oACILogVar As New KDBLog

            Try
                ' Same carry-over rule as in CheckStatusForAllBatches: refilled only when empty.
                If oAbsBatchInfoCheckStatusCol.Count = 0 Then
                    For Each oBatch In oOpsSession.GetBatchInfoColl(absBatchState.absBS_WAITING_RECO Or _
                                                                    absBatchState.absBS_WAITING_VERIFY Or _
                                                                    absBatchState.absBS_WAITING_UI_RENAME, 15000, absSortProbablyInUse.absIN_USE, False)
                        oAbsBatchInfoCheckStatusCol.Add(oBatch)
                    Next oBatch
                End If

                ' With 0 groups the outer loop never runs and 0 is returned, so the Mod below is
                ' never reached with a zero divisor.
                Dim iNumBatchGroups As Integer = RSANumBatchGroups()

                Dim iCurrentBatchGroup As Integer = 0
                Dim iCurrentCallNum As Integer = 0

                ' At most iNumBatchGroups passes. Batches still left after that stay in the
                ' collection for the next call, while 0 is returned.
                While (oAbsBatchInfoCheckStatusCol.Count > 0 And iCurrentBatchGroup < iNumBatchGroups)

                    ' Each pass visits every group once and checks that group's batches in
                    ' collection order until one returns a negative result.
                    For iBatchGroup = 0 To iNumBatchGroups - 1
                        bFoundBatch = False

                        Dim iCol As Integer = 1
                        While (iCol <= oAbsBatchInfoCheckStatusCol.Count And Not bFoundBatch)
                            ' the definitive batch will be found in this collection
                            Dim refBatch As Galtarix.AbsDB.AbsBatchInfo
                            refBatch = oAbsBatchInfoCheckStatusCol.Item(iCol)

                            If refBatch.BatchID Mod iNumBatchGroups = iBatchGroup Then

                                Using oBatchInfo As ComDisposer = New ComDisposer(refBatch)
                                    oACILogVar.StringLog("Checking status for: " + refBatch.Name)
                                    If m_oBatchUpload.CheckStatusNextBatch(oOpsSession, oActivityLog, oNetWorkController, refBatch.BatchID, False) >= 0 Then
                                        iCurrentCallNum = iCurrentCallNum + 1
                                    Else
                                        ' A negative result ends this group's turn for the pass;
                                        ' the batch is still removed below.
                                        bFoundBatch = True
                                    End If

                                    ' Same limit rule as CheckStatusForAllBatches: the check after
                                    ' the limit is the last one, and its batch is removed before
                                    ' the remaining count is returned.
                                    If bApplyRSATaskLimit And iCurrentCallNum > RSATaskNumBatches() Then
                                        ' Remember first in collection
                                        oAbsBatchInfoCheckStatusCol.Remove(iCol)
                                        Return oAbsBatchInfoCheckStatusCol.Count
                                    End If
                                    'Done with it
                                    oAbsBatchInfoCheckStatusCol.Remove(iCol)
                                    ' Steps back after Remove so the increment below lands on the
                                    ' item that shifted into this slot.
                                    iCol = iCol - 1
                                End Using
                            End If

                            iCol = iCol + 1
                        End While
                    Next iBatchGroup

                    iCurrentBatchGroup = iCurrentBatchGroup + 1
                End While

            Catch oException As Exception
                ' Exception occured , then clear the collection
                oAbsBatchInfoCheckStatusCol.Clear()
                ' Altered to new error routine - const is holder of function name,don't change it
                ' Error routine check whether true/false condition needs to be considered or not
                ' If considered,then raise the security error
                ' Else Exception will be raised
                ACIErrorString.LogException(oException, _
                                            "clsACIBatches.CheckStatusForAllBatches3", _
                                            0, _
                                            True)
            End Try
        End Using

        Return 0
    End Function ' CheckStatusForAllBatches


#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(disposing As Boolean).
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Calls after the first do nothing.
        If Not (disposedValue) Then
            If disposing Then

                ' free other state (managed objects).
                If Not m_oBatchUpload Is Nothing Then
                    ' Only an explicit Dispose call reaches this branch and disposes
                    ' m_oBatchUpload.
                    m_oBatchUpload.Dispose()
                    m_oBatchUpload = Nothing
                End If

            End If

            ' Makes an upload loop still running on this object leave at its next check of the
            ' flag.
            m_bStopSynchronization = True

        End If
        disposedValue = True
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
