' Runs a release processor over one batch at a time, mirrors its progress into the shared
' ApplicationState singleton and writes each event to the application log. Create must be called
' first: it captures the session and builds the processor whose events are wired to the handlers
' below. StartNextBatch or StartBatch then run a batch, and both clear the shared batch state
' afterwards. While a batch runs, each handler updates status and counters, then calls
' CheckEvents, which turns a pending Cancel into a suspend request and may pump the UI message
' loop. Handlers that receive batch or document objects release them as COM objects in their
' Finally blocks.
Imports System.Configuration.Install
Imports System.Runtime.InteropServices
Imports System.ServiceProcess
Imports System.Windows.Forms
Imports Galtarix.Ascent
Imports Galtarix.AscRApp
Imports Galtarix.UnattendedModules

Friend Class CImp
    Implements IDisposable

    Private aSession As Session
    ''' <summary>
    ''' Set only by Cancel; read by CheckEvents to suspend processing and by StartNextBatch to
    ''' report failure.
    ''' </summary>
    Private bCancel As Boolean = False
    ''' <summary>
    ''' Page count of the most recently opened document, held back until the next document opens or
    ''' the batch closes, so PageCount counts only documents already passed.
    ''' </summary>
    Private lLastDocPageCount As Integer
    Private WithEvents releaseProcessor As ReleaseProcessor
    ''' <summary>
    ''' Last waiting-document count shown, so Waiting logs and updates the status only when the
    ''' number changes.
    ''' </summary>
    Private lLastWaitDocCount As Integer

    Public ReadOnly Property Pid() As Short
        Get
            Return 7
        End Get
    End Property

    ''' <summary>
    ''' Must run before either Start method, because both use the session and processor stored here.
    ''' </summary>
    Public Sub Create(ByVal oSession As AscentSession)
        aSession = oSession.Session
        releaseProcessor = New ReleaseProcessor
    End Sub

    Public Sub Cancel()
        bCancel = True
    End Sub

    ''' <summary>
    ''' Returns True only when the processor handled a batch and no cancel was requested; the shared
    ''' state is cleared whatever the outcome.
    ''' </summary>
    Public Function StartNextBatch() As Boolean
        Dim bSuccess As Boolean = False

        If CType(releaseProcessor, IBatchProcessor).ProcessNextBatch(aSession) Then
            bSuccess = Not bCancel
        End If
        StopRun()
        Return bSuccess
    End Function

    ''' <summary>
    ''' Any exception from the processor is turned into a False result, so StopRun still runs and
    ''' clears the shared state.
    ''' </summary>
    Public Function StartBatch(ByRef lBatch As Integer) As Boolean
        Dim bSuccess As Boolean = True

        Try
            bSuccess = CType(releaseProcessor, IBatchProcessor).ProcessBatch(aSession, lBatch)
        Catch ex As Exception
            bSuccess = False
        End Try
        StopRun()
        Return bSuccess
    End Function

    Private Sub StopRun()
        ResetBatch()
    End Sub

    ''' <summary>
    ''' Clears every batch-level and document-level value in ApplicationState plus both local
    ''' counters, so totals from one batch never carry into the next; Status is left as it is.
    ''' </summary>
    Private Sub ResetBatch()
        ApplicationState.Instance.BatchClass = String.Empty
        ApplicationState.Instance.BatchName = String.Empty
        ApplicationState.Instance.DocumentClass = String.Empty
        ApplicationState.Instance.FormType = String.Empty
        ApplicationState.Instance.PageCount = 0
        ApplicationState.Instance.PageTotal = 0
        ApplicationState.Instance.DocumentCount = 0
        ApplicationState.Instance.DocumentTotal = 0
        lLastDocPageCount = 0
        lLastWaitDocCount = 0
    End Sub

    ''' <summary>
    ''' The suspend flag is only ever raised here, never lowered, so a handler cannot undo a suspend
    ''' set by the processor.
    ''' </summary>
    Private Sub CheckEvents(ByRef suspend As Boolean)
        If bCancel Then
            suspend = True
        End If
        ' Pumping messages lets the UI repaint and lets a Cancel click reach this object while
        ' processing runs on the same thread.
        If AppStateHolder.AllowDoEvents Then
            Application.DoEvents()
        End If
    End Sub

    Private Sub AfterBatchOpened(batch As Batch, ByRef suspend As Boolean) Handles releaseProcessor.AfterBatchOpened
        Try
            ' Starts from a clean state before filling in the new batch's name, class and totals.
            ResetBatch()
            ApplicationState.Instance.BatchClass = CType(CType(batch, IBatch).BatchClass, IBatchClass).Name
            ApplicationState.Instance.BatchName = CType(batch, IBatch).Name
            ApplicationState.Instance.PageTotal = CType(batch, IBatch).TotalDocumentPageCount
            ApplicationState.Instance.DocumentTotal = CType(batch, IBatch).DocumentCount
            ApplicationState.Instance.Status = My.Resources.strStatSearching
            ' Attaches the batch to the list log listeners before the opening entry is written, so
            ' that entry belongs to this batch.
            SetBatch(batch)
            My.Application.Log.WriteEntry(String.Format("{0} ""{1}"", {2} ""{3}""", My.Resources.strBatchOpened, ApplicationState.Instance.BatchName, My.Resources.strClass, ApplicationState.Instance.BatchClass))
            CheckEvents(suspend)
        Finally
            If batch IsNot Nothing AndAlso Marshal.IsComObject(batch) Then
                Marshal.FinalReleaseComObject(batch)
                batch = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Every ListLogTraceListener among the log's listeners gets the same batch; passing Nothing,
    ''' as BeforeBatchClosed does, detaches them.
    ''' </summary>
    Private Sub SetBatch(batch As Batch)
        For Each listener As System.Diagnostics.TraceListener In My.Application.Log.TraceSource.Listeners
            If TypeOf listener Is ListLogTraceListener Then
                DirectCast(listener, ListLogTraceListener).Batch = batch
            End If
        Next
    End Sub


    ''' <summary>
    ''' Resets only the per-document counters and status; the batch name, class and totals set when
    ''' the batch opened are kept.
    ''' </summary>
    Private Sub Restart(ByRef suspend As Boolean) Handles releaseProcessor.Restart
        ApplicationState.Instance.DocumentCount = 0
        lLastDocPageCount = 0
        lLastWaitDocCount = 0
        ApplicationState.Instance.DocumentClass = String.Empty
        ApplicationState.Instance.FormType = String.Empty
        ApplicationState.Instance.PageCount = 0
        ApplicationState.Instance.Status = My.Resources.strStatSearching
        CheckEvents(suspend)
    End Sub

    Private Sub AfterDocumentOpened(document As KCDocument, completed As Boolean, ByRef suspend As Boolean) Handles releaseProcessor.AfterDocumentOpened
        Try
            ApplicationState.Instance.DocumentCount = ApplicationState.Instance.DocumentCount + 1
            ApplicationState.Instance.DocumentClass = CType(CType(document, IKCDocument).DocumentClass, IDocumentClass).Name
            ApplicationState.Instance.FormType = CType(CType(document, IKCDocument).FormType, IFormType).Name
            ' Adds the previous document's pages before storing this one's. For documents of 3 and
            ' 5 pages: the first open gives 0+0=0 and stores 3, the second gives 0+3=3 and stores
            ' 5, and BeforeBatchClosed adds 5 for a total of 8.
            ApplicationState.Instance.PageCount = ApplicationState.Instance.PageCount + lLastDocPageCount
            lLastDocPageCount = CType(document, IKCDocument).PageCount
            ' A document already marked completed is not logged and leaves the status at
            ' searching; otherwise the status shows that a release is in progress.
            If Not completed Then
                My.Application.Log.WriteEntry(String.Format("{0} #{1}, {2} ""{3}"", {4} ""{5}""", My.Resources.strDocumentOpened, CType(document, IKCDocument).Index, My.Resources.strClass, ApplicationState.Instance.DocumentClass, My.Resources.strForm, ApplicationState.Instance.FormType))
                ApplicationState.Instance.Status = My.Resources.strStatRelease
            Else
                ApplicationState.Instance.Status = My.Resources.strStatSearching
            End If
            CheckEvents(suspend)
        Finally
            If document IsNot Nothing AndAlso Marshal.IsComObject(document) Then
                Marshal.FinalReleaseComObject(document)
                document = Nothing
            End If
        End Try
    End Sub

    Private Sub AfterDocumentQueued(document As KCDocument, message As String, ByRef suspend As Boolean) Handles releaseProcessor.AfterDocumentQueued
        Try
            ApplicationState.Instance.Status = My.Resources.strStatSearching
            My.Application.Log.WriteEntry(String.Format("{0} #{1}, {2}", My.Resources.strDocumentQueued, CType(document, IKCDocument).Index, message))
            CheckEvents(suspend)
        Finally
            If document IsNot Nothing AndAlso Marshal.IsComObject(document) Then
                Marshal.FinalReleaseComObject(document)
                document = Nothing
            End If
        End Try
    End Sub

    Private Sub AfterDocumentReleased(document As KCDocument, message As String, ByRef suspend As Boolean) Handles releaseProcessor.AfterDocumentReleased
        Try
            ApplicationState.Instance.Status = My.Resources.strStatSearching
            My.Application.Log.WriteEntry(String.Format("{0} #{1}, {2}", My.Resources.strDocumentReleased, CType(document, IKCDocument).Index, message))
            CheckEvents(suspend)
        Finally
            If document IsNot Nothing AndAlso Marshal.IsComObject(document) Then
                Marshal.FinalReleaseComObject(document)
                document = Nothing
            End If
        End Try
    End Sub

    Private Sub BeforeBatchClosed(batch As Batch, ByRef suspend As Boolean) Handles releaseProcessor.BeforeBatchClosed
        Try
            ' Adds the pages of the last opened document, which AfterDocumentOpened had not yet
            ' counted.
            ApplicationState.Instance.PageCount = ApplicationState.Instance.PageCount + lLastDocPageCount
            ApplicationState.Instance.Status = String.Empty
            My.Application.Log.WriteEntry(String.Format("{0} ""{1}""", My.Resources.strBatchClosed, ApplicationState.Instance.BatchName))
            ' Detaches the batch from the log listeners after the closing entry is written, so
            ' later entries are not tied to this batch.
            SetBatch(Nothing)
            CheckEvents(suspend)
        Finally
            If batch IsNot Nothing AndAlso Marshal.IsComObject(batch) Then
                Marshal.FinalReleaseComObject(batch)
                batch = Nothing
            End If
        End Try
    End Sub

    Private Sub DocError(document As KCDocument, message As String, ByRef suspend As Boolean) Handles releaseProcessor.DocError
        Try
            My.Application.Log.WriteEntry(My.Resources.strDocumentError & " #" & CStr(CType(document, IKCDocument).Index) & ", " & message)
            ApplicationState.Instance.Status = My.Resources.strStatSearching
            CheckEvents(suspend)
        Finally
            If document IsNot Nothing AndAlso Marshal.IsComObject(document) Then
                Marshal.FinalReleaseComObject(document)
                document = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Unlike DocError, this has no document to release and only logs the message and resets the
    ''' status.
    ''' </summary>
    Private Sub ReleaseProcessorError(message As String, ByRef suspend As Boolean) Handles releaseProcessor.Error
        My.Application.Log.WriteEntry(My.Resources.strGeneralError + message)
        ApplicationState.Instance.Status = My.Resources.strStatSearching
        CheckEvents(suspend)
    End Sub

    Private Sub Message(strMessage As String, ByRef suspend As Boolean) Handles releaseProcessor.Message
        ApplicationState.Instance.Status = My.Resources.strStatSearching
        My.Application.Log.WriteEntry(My.Resources.strMessage + strMessage)
        CheckEvents(suspend)
    End Sub

    Private Sub Waiting(numberOfDocuments As Integer, ByRef suspend As Boolean) Handles releaseProcessor.Waiting
        ' Repeated calls with the same count only pump events; nothing is logged. For example, 4
        ' waiting documents with DocumentCount at 10 gives the waiting text followed by "( 4 / 10
        ' )".
        If lLastWaitDocCount <> numberOfDocuments Then
            Dim strStatus As String = My.Resources.strStatWaiting
            ' With zero waiting documents the status is the bare waiting text, without counts.
            If numberOfDocuments > 0 Then
                strStatus = String.Format("{0} ( {1} / {2} )", strStatus, numberOfDocuments, ApplicationState.Instance.DocumentCount)
            End If
            lLastWaitDocCount = numberOfDocuments
            ApplicationState.Instance.Status = strStatus
            My.Application.Log.WriteEntry(strStatus)
        End If
        CheckEvents(suspend)
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ''' <summary>
    ''' The processor and session are released as COM objects only when they are COM objects;
    ''' disposedValue stops a second call from releasing them again.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' The processor and the session are .NET objects here, not COM objects.
                If Marshal.IsComObject(releaseProcessor) Then Marshal.FinalReleaseComObject(releaseProcessor)
                If Marshal.IsComObject(aSession) Then Marshal.FinalReleaseComObject(aSession)
            End If
        End If
        Me.disposedValue = True
    End Sub

    ''' <summary>
    ''' Suppressing finalization is harmless here, because the class declares no finalizer.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
