' Lists batches into a ListView and reads or writes the release settings of one document class of
' a selected batch, all through an ops session opened in the constructor. SetSelectedBatch must
' run before the GetSelBatch members, DBRead, DBWrite and GetSelBatchDocClasses, because they all
' read the stored batch info. DBRead, DBWrite and GetSelBatchDocClasses each lock the batch for
' its properties and release it through UnlockBatch, which hands it back in the state recorded at
' selection. Dispose closes the session's catalog database and releases its COM object.
Imports Galtarix.RENLETEC
Imports Galtarix.AbsDB

Friend Class BatchInfoEditor
    Implements IDisposable
    ''' <summary>
    ''' Assigned only by SetSelectedBatch and Nothing until then, so the selected-batch members
    ''' would throw a NullReferenceException if called first.
    ''' </summary>
    Private m_oAbsBatchInfo As AbsBatchInfo
    ''' <summary>
    ''' Opened in New and closed in Dispose; every lock, unlock and transaction in this class goes
    ''' through it.
    ''' </summary>
    Private m_oAbsOps As AbsOpsSession

    Sub New()
        MyBase.New()
        'passing 0 would cause the OpenOpsSession to open the default site (Site #0)
        m_oAbsOps = AbsLogin.OpenOpsSession(0)
    End Sub

    ''' <summary>
    ''' Rebuilds the list from scratch, one row per catalog row, with columns for name, class,
    ''' process name and status text. The Tag holds the external batch ID so a selected row can be
    ''' mapped back to its batch.
    ''' </summary>
    Public Sub LoadBatches(ByRef lstBIE As ListView)

        Dim batchRow As BCDBCom.BatchCatalogRow
        Dim oBatches As Galtarix.Collection.IKfxCollection
        Dim lvItem As ListViewItem

        lstBIE.Items.Clear()

        ' The client stays open for the whole loop because each row's process name is looked up
        ' through it.
        Using oClient As BatchCatDbClientRtc = New BatchCatDbClientRtc()
            oBatches = oClient.GetBatches()
            For Each batchRow In oBatches
                'Set BatchName
                lvItem = lstBIE.Items.Add(batchRow.BatchName)
                'Set class
                lvItem.SubItems.Add(batchRow.ClassName)
                'Set process
                lvItem.SubItems.Add(oClient.GetProcessName(batchRow.ProcessID))
                'Set status
                lvItem.SubItems.Add(GetStatusString(batchRow.State))
                'Set extern batch id tag
                lvItem.Tag = batchRow.ExternalBatchID
            Next
        End Using


    End Sub

    ''' <summary>
    ''' Turns a batch state into resource text. A state outside the six cases throws
    ''' ArgumentException, so LoadBatches stops at the first such batch and keeps the rows already
    ''' added.
    ''' </summary>
    Private Shared Function GetStatusString(ByRef nStatus As Integer) As String
        Select Case nStatus
            Case AbsBatchState.Completed
                Return My.Resources.Completed
            Case AbsBatchState.Ready
                Return My.Resources.Ready
            Case AbsBatchState.InProgress
                Return My.Resources.InProgress
            Case AbsBatchState.Suspended
                Return My.Resources.Suspended
            Case AbsBatchState.ErrorMessage
                Return My.Resources.ErrorMessage
            Case AbsBatchState.Reserved
                Return My.Resources.Reserved
            Case Else
                Throw New ArgumentException("Invalid parameter passed to GetStatusString (nStatus = " + nStatus.ToString(), "nStatus")
        End Select
    End Function

    Public Sub SetSelectedBatch(ByVal lBatchId As Integer)
        Dim batchInfo As AbsBatchInfo
        batchInfo = m_oAbsOps.GetBatchInfo(lBatchId)

        'GetBatchInfo never throws an exception, instead it returns null or an empty AbsBatchInfo object.
        If batchInfo Is Nothing OrElse String.IsNullOrEmpty(batchInfo.Name) Then
            ' The field is assigned only after this check, so a bad ID leaves the previously
            ' selected batch in place.
            Throw New InvalidBatchIdException()
        End If
        m_oAbsBatchInfo = batchInfo
    End Sub


    Public Function GetSelBatchClass() As String
        'returns the name of the batch class the batch is stored in
        Return m_oAbsBatchInfo.BatchClassName
    End Function

    Public Function GetSelBatchState() As AbsBatchState
        Return CType(m_oAbsBatchInfo.State, AbsBatchState)
    End Function

    Public Function GetSelBatchStatusString() As String
        Return GetStatusString(m_oAbsBatchInfo.State)
    End Function

    Public Function GetSelBatchRelVer() As Integer
        Return m_oAbsBatchInfo.RelVersion
    End Function


    ''' <summary>
    ''' Clears the outputs first, so a caller gets empty strings when no document class has the
    ''' given name or it has no release setup. Only the first release setup of the first matching
    ''' class is read. Exceptions are not caught here and reach the caller after the batch is
    ''' unlocked.
    ''' </summary>
    Public Sub DBRead(ByRef DocClassName As String, _
                  ByRef ConnectString As String, _
                  ByRef ImageRelDir As String, _
                  ByRef OCRFTRelDir As String, _
                  ByRef PDFRelDir As String)

        ConnectString = String.Empty
        ImageRelDir = String.Empty
        OCRFTRelDir = String.Empty
        PDFRelDir = String.Empty

        ' The lock is taken outside the Try, so a failed lock never reaches the Finally with
        ' nothing to unlock.
        Dim oABatch = m_oAbsOps.LockBatch(m_oAbsBatchInfo, CInt(AbsBatchLockFlags.capBatchProperties))
        Try

            Dim oDocumentDefColl = oABatch.BatchDef.GetDocumentDefColl(AbsBatchDefVersion.RBatchDef, AbsCollType.allDocs)
            For Each oDocumentDef As AbsDocumentDef In oDocumentDefColl
                If oDocumentDef.Name = DocClassName Then
                    Dim oRelSetupColl = oABatch.BatchDef.GetReleaseSetupCollFromDocDef(oDocumentDef, AbsBatchDefVersion.RBatchDef, AbsCollType.allObjects)
                    For Each oRelSetup As AbsReleaseSetup In oRelSetupColl
                        ConnectString = oRelSetup.ConnectString
                        ImageRelDir = oRelSetup.ReleaseDir

                        OCRFTRelDir = oRelSetup.TextFileDir
                        PDFRelDir = oRelSetup.GaltarixPDFDir

                        Exit For

                    Next ' oRelSetup 
                    Exit For
                End If
            Next

        Finally
            UnlockBatch(oABatch)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the four values into the release setup of the matching document class inside a
    ''' transaction, with batch class updates allowed. If no class matches, nothing is written and
    ''' no message appears. COM errors are shown in a message box and are not rethrown.
    ''' </summary>
    Public Sub DBWrite(ByRef DocClassName As String, _
                      ByRef ConnectString As String, _
                      ByRef ImageRelDir As String, _
                      ByRef OCRFTRelDir As String, _
                      ByRef PDFRelDir As String)

        Dim oABatch As AbsBatch = Nothing

        Try
            Dim bFound As Boolean = False
            ' Locking inside the Try sends a COM failure here to the Catch as well; oABatch then
            ' stays Nothing, so the Finally skips the unlock.
            oABatch = m_oAbsOps.LockBatch(m_oAbsBatchInfo, CInt(AbsBatchLockFlags.capBatchProperties))
            Dim oDocumentDefColl = oABatch.BatchDef.GetDocumentDefColl(AbsBatchDefVersion.RBatchDef, AbsCollType.allObjects)
            For Each oDocumentDef As AbsDocumentDef In oDocumentDefColl
                If oDocumentDef.Name = DocClassName Then
                    ' Get the one and only ReleaseSetup object which
                    ' should compose the ReleaseSetupCollection.
                    Dim oReleaseSetup As AbsReleaseSetup = oABatch.BatchDef.GetReleaseSetup(oDocumentDef)
                    bFound = True '0.1.5

                    ' A document class without a release setup is left unchanged, and the loop
                    ' still ends.
                    If Not oReleaseSetup Is Nothing Then
                        'Just in case Release Setup is not filled up
                        m_oAbsOps.AllowBatchClassUpdates = True
                        m_oAbsOps.BeginTransaction()
                        'release device info update 
                        oReleaseSetup.ConnectString = ConnectString
                        oReleaseSetup.ReleaseDir = ImageRelDir
                        'text/pdf device info update 
                        oReleaseSetup.TextFileDir = OCRFTRelDir
                        oReleaseSetup.GaltarixPDFDir = PDFRelDir

                        m_oAbsOps.EndTransaction()
                    End If
                    Exit For

                End If
            Next
            ' Unlocking on the success path and clearing the variable keeps the Finally from
            ' unlocking the batch a second time.
            UnlockBatch(oABatch)
            oABatch = Nothing
        Catch exCOM As System.Runtime.InteropServices.COMException
            ShowMsgBox(exCOM.Message, MsgBoxStyle.Exclamation)
        Finally
            ' If an exception came between BeginTransaction and EndTransaction, the transaction is
            ' still open and is cancelled here.
            If m_oAbsOps.InTransaction() Then
                m_oAbsOps.CancelTransaction()
            End If
            If oABatch IsNot Nothing Then
                UnlockBatch(oABatch)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' On a COM error it shows a message and returns the names gathered so far, which may be none.
    ''' The inner Finally unlocks the batch before the outer Catch runs.
    ''' </summary>
    Public Function GetSelBatchDocClasses() As List(Of String)
        Dim listClasses As New List(Of String)

        Try
            Dim oBatchCat As AbsBatch = m_oAbsOps.LockBatch(m_oAbsBatchInfo, CInt(AbsBatchLockFlags.capBatchProperties))
            Try

                Dim oDocumentDefColl = oBatchCat.BatchDef.GetDocumentDefColl(AbsBatchDefVersion.RBatchDef, AbsCollType.allDocs)
                For Each oDocumentDef As AbsDocumentDef In oDocumentDefColl
                    listClasses.Add(oDocumentDef.Name)
                Next

            Finally
                UnlockBatch(oBatchCat)
            End Try

        Catch exCOM As System.Runtime.InteropServices.COMException
            ShowMsgBox(exCOM.Message, MsgBoxStyle.Exclamation)
        End Try

        Return listClasses
    End Function

    ''' <summary>Releases the batch locked for its properties in the state and queue it had.</summary>
    Private Sub UnlockBatch(ByVal oBatch As AbsBatch)
        Const nQueueSame As Integer = 1
        ' The state passed is the one captured when the batch was selected, not a fresh reading.
        m_oAbsOps.UnlockBatch(oBatch, m_oAbsBatchInfo.State, nQueueSame, 0, "")
    End Sub

    ''' <summary>
    ''' Reads DataLen one-character values from the open file hFile, stepping two positions each
    ''' time. For example, StartByte 10 and DataLen 3 read at 10, 12 and 14; DataLen 0 returns an
    ''' empty string.
    ''' </summary>
    Private Function ReadStringFromFile(ByRef hFile As Short, ByRef StartByte As Short, ByRef DataLen As Short) As String
        Dim strRes As String
        Dim i As Integer
        Dim strTemp As String

        strRes = ""

        For i = 0 To DataLen - 1
            strTemp = Space(1)

            FileGet(hFile, strTemp, StartByte + (i * 2))

            strRes = strRes & strTemp
        Next i

        Return strRes
    End Function


#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If m_oAbsOps IsNot Nothing Then
                    m_oAbsOps.CloseBatchCatDb()
                    If Runtime.InteropServices.Marshal.IsComObject(m_oAbsOps) Then Runtime.InteropServices.Marshal.ReleaseComObject(m_oAbsOps)
                End If
            End If
        End If
        ' Set even when disposing is False, so any later call does nothing.
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
