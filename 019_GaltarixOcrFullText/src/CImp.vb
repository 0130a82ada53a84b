' Runs an OCR processor over capture batches and mirrors its progress into the shared
' ApplicationState singleton, where it can be shown and logged. Create must be called first: it
' stores the form and session and builds the processor. After that, StartBatch or StartNextBatch
' runs one batch, and both end in StopRun, which clears the cancel flag and zeroes the shared
' counters. While a batch runs, the processor raises events whose handlers update counters, status
' text and log entries, and every handler ends in CheckEvents, which turns a pending Cancel into
' the suspend flag handed back to the processor.
Option Explicit On
Imports Galtarix.RENLETEC.Error

''' <summary>
''' CImp is a Transaction Processor object.
''' It is responsible for processing the current Galtarix Ascent Capture batch.
''' CImp will be loaded and initialized as a Galtarix Ascent Capture 'Processor Module'
''' as part of a Galtarix Ascent Capture job step.
''' The batch specified will be passed to a run method during execution of a job step.
''' </summary>
Friend Class CImp
    Implements IDisposable

    Private m_oMainForm As frmAscent            'main form to show cancel/continue
    Private aSession As Galtarix.Ascent.Session    'capture session object
    ''' <summary>
    ''' Set by Cancel, read by CheckEvents and StartNextBatch, and cleared only in StopRun, so a
    ''' cancel requested between runs still applies to the run that follows.
    ''' </summary>
    Private bCancel As Boolean
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below attach to whatever processor is assigned in
    ''' Create.
    ''' </summary>
    Private WithEvents ocrProcessor As Galtarix.AscOCR.OCRProcessor
    Private m_bMultiInstance As Boolean
    ''' <summary>
    ''' Guards Dispose(Boolean) so the processor is released at most once.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls
    Public ReadOnly Property Pid() As Short
        Get
            Return 6
        End Get
    End Property

    ''' <summary>
    ''' Create is the method used to create CImp object.
    ''' </summary>
    ''' <param name="form">MainForm or Configuration Form that contains the statusbar, Go button, and Pause button.</param>
    ''' <param name="session">Capture session object created for the current Galtarix Ascent Capture workstation.</param>
    Public Sub Create(ByRef form As frmAscent, ByRef session As Galtarix.UnattendedModules.AscentSession)
        ' Until this runs, aSession and ocrProcessor are Nothing, so StartBatch and StartNextBatch
        ' cannot be called first.
        m_oMainForm = form
        aSession = session.Session
        ' Assigning the WithEvents field here is what connects all the ocr_ event handlers below.
        ocrProcessor = New Galtarix.AscOCR.OCRProcessor
    End Sub
    Public Sub Cancel()
        bCancel = True
    End Sub

    ''' <summary>
    ''' Returns True only when the processor reports a processed batch and no cancel arrived during
    ''' it. A batch that completes after Cancel was pressed therefore yields False.
    ''' </summary>
    Public Function StartNextBatch() As Boolean
        Dim bRetVal As Boolean = False

        If ocrProcessor.ProcessNextBatch(aSession) Then
            bRetVal = Not bCancel
        End If
        ' Runs whether or not a batch was found, so the cancel flag and counters are reset in both
        ' cases.
        StopRun()
        Return bRetVal
    End Function

    ''' <summary>
    ''' StartBatch is called by Galtarix Ascent Capture when a job step is started.
    ''' </summary>
    ''' <param name="lBatch">Batch object that will be processed by CImp.</param>
    ''' <returns>Boolean value indicating whether the batch was successfully processed or not.</returns>
    Public Function StartBatch(ByRef lBatch As Integer) As Boolean
        Dim bRetVal As Boolean

        ' Unlike StartNextBatch, the processor's result is returned as is, without checking
        ' bCancel.
        bRetVal = ocrProcessor.ProcessBatch(aSession, lBatch)
        StopRun()
        Return bRetVal
    End Function

    Private Sub StopRun()
        bCancel = False
        ResetBatch()
    End Sub

    ''' <summary>
    ''' Zeroes every batch and document field of the shared state; called when a batch opens and
    ''' again after each run, so values from one batch never carry into the next.
    ''' </summary>
    Private Sub ResetBatch()
        Galtarix.UnattendedModules.ApplicationState.Instance.BatchClass = String.Empty
        Galtarix.UnattendedModules.ApplicationState.Instance.BatchName = String.Empty
        Galtarix.UnattendedModules.ApplicationState.Instance.DocumentClass = String.Empty
        Galtarix.UnattendedModules.ApplicationState.Instance.FormType = String.Empty
        Galtarix.UnattendedModules.ApplicationState.Instance.PageCount = 0
        Galtarix.UnattendedModules.ApplicationState.Instance.PageTotal = 0
        Galtarix.UnattendedModules.ApplicationState.Instance.DocumentCount = 0
        Galtarix.UnattendedModules.ApplicationState.Instance.DocumentTotal = 0
        Galtarix.UnattendedModules.ApplicationState.Instance.BatchConfidence = 0
        Galtarix.UnattendedModules.ApplicationState.Instance.BatchConfidenceMax = 0
        Galtarix.UnattendedModules.ApplicationState.Instance.DocumentConfidence = 0
        Galtarix.UnattendedModules.ApplicationState.Instance.DocumentConfidenceMax = 0
    End Sub

    ''' <summary>
    ''' Only ever sets suspend to True, never back to False, so a suspend already requested by the
    ''' processor is kept. When AppStateHolder allows it, DoEvents processes pending UI messages, so
    ''' a cancel request can be handled during long OCR work.
    ''' </summary>
    Private Sub CheckEvents(ByRef suspend As Boolean)
        If bCancel Then suspend = True
        If AppStateHolder.AllowDoEvents Then Application.DoEvents()
    End Sub

    Private Sub ocr_AfterBatchOpened(ByVal batch As Galtarix.Ascent.Batch, ByRef suspend As Boolean) Handles ocrProcessor.AfterBatchOpened
        ' Clears state first so totals and confidence sums from an earlier batch do not add onto
        ' this one.
        ResetBatch()
        Galtarix.UnattendedModules.ApplicationState.Instance.BatchClass = batch.BatchClass.Name
        Galtarix.UnattendedModules.ApplicationState.Instance.BatchName = batch.Name
        Galtarix.UnattendedModules.ApplicationState.Instance.PageTotal = batch.TotalDocumentPageCount
        Galtarix.UnattendedModules.ApplicationState.Instance.DocumentTotal = batch.DocumentCount
        SetBatch(batch)
        My.Application.Log.WriteEntry(String.Format("{0}, {1} ""{2}"", {3} ""{4}""", My.Resources.strBatchOpened, My.Resources.strBatchName, Galtarix.UnattendedModules.ApplicationState.Instance.BatchName, My.Resources.strClass, Galtarix.UnattendedModules.ApplicationState.Instance.BatchClass))
        Galtarix.UnattendedModules.ApplicationState.Instance.Status = My.Resources.strStatSearching
        CheckEvents(suspend)
    End Sub
    ''' <summary>
    ''' Hands the batch to each ListLogTraceListener on the application log's trace source and
    ''' leaves other listeners unchanged; passing Nothing detaches it when the batch closes.
    ''' </summary>
    Private Sub SetBatch(ByVal batch As Galtarix.Ascent.Batch)
        For Each lt As TraceListener In My.Application.Log.TraceSource.Listeners
            If TypeOf lt Is Galtarix.UnattendedModules.ListLogTraceListener Then
                CType(lt, Galtarix.UnattendedModules.ListLogTraceListener).Batch = batch
            End If
        Next
    End Sub

    Private Sub ocr_AfterDocumentOpened(ByVal document As Galtarix.Ascent.KCDocument, ByVal completed As Boolean, ByRef suspend As Boolean) Handles ocrProcessor.AfterDocumentOpened
        ' Document confidence restarts for each document, while the batch sums in
        ' AfterPageConverted keep accumulating.
        Galtarix.UnattendedModules.ApplicationState.Instance.DocumentConfidence = 0
        Galtarix.UnattendedModules.ApplicationState.Instance.DocumentConfidenceMax = 0
        Galtarix.UnattendedModules.ApplicationState.Instance.DocumentCount += 1
        Galtarix.UnattendedModules.ApplicationState.Instance.DocumentClass = document.DocumentClass.Name
        Galtarix.UnattendedModules.ApplicationState.Instance.FormType = document.FormType.Name
        ' For a document already marked completed, status goes back to searching and nothing is
        ' logged; otherwise status shows page reading and the opening is logged.
        If completed Then
            Galtarix.UnattendedModules.ApplicationState.Instance.Status = My.Resources.strStatSearching
        Else
            Galtarix.UnattendedModules.ApplicationState.Instance.Status = My.Resources.strStatReadingPage
            My.Application.Log.WriteEntry(String.Format("{0} #{1}, {2} ""{3}"", {4} ""{5}""", My.Resources.strDocumentOpened, document.Index, My.Resources.strClass, Galtarix.UnattendedModules.ApplicationState.Instance.DocumentClass, My.Resources.strForm, Galtarix.UnattendedModules.ApplicationState.Instance.FormType))
        End If
        CheckEvents(suspend)
    End Sub

    Private Sub ocr_AfterPageConverted(ByVal document As Galtarix.Ascent.KCDocument, ByVal page As Galtarix.Ascent.Page, ByVal characters As Integer, ByVal errors As Integer, ByRef suspend As Boolean) Handles ocrProcessor.AfterPageConverted
        Galtarix.UnattendedModules.ApplicationState.Instance.PageCount += 1
        ' The maximum is characters plus errors. For example, 90 characters and 10 errors add 100
        ' to each Max field and 90 to each confidence field, giving 90% for that page.
        Dim maxconfidence As Integer = characters + errors
        Galtarix.UnattendedModules.ApplicationState.Instance.BatchConfidenceMax += maxconfidence
        Galtarix.UnattendedModules.ApplicationState.Instance.BatchConfidence += characters
        Galtarix.UnattendedModules.ApplicationState.Instance.DocumentConfidenceMax += maxconfidence
        Galtarix.UnattendedModules.ApplicationState.Instance.DocumentConfidence += characters
        ' When the page's DocumentIndex equals the document's PageCount, the status switches to
        ' the document-conversion text.
        If document.PageCount = page.DocumentIndex Then
            Galtarix.UnattendedModules.ApplicationState.Instance.Status = My.Resources.strStatConvDoc
        End If
        CheckEvents(suspend)
    End Sub

    Private Sub ocr_AfterDocumentConverted(ByVal document As Galtarix.Ascent.KCDocument, ByRef suspend As Boolean) Handles ocrProcessor.AfterDocumentConverted
        ' Logs DocumentConfidence*100/DocumentConfidenceMax, rounded by CInt, or 0 when the max is
        ' 0 so nothing divides by zero. For example, 2 of 3 gives 66.67, which is logged as 67.
        My.Application.Log.WriteEntry(String.Format("{0} ( {1}% {2}  )", My.Resources.strDocumentConverted, If(Galtarix.UnattendedModules.ApplicationState.Instance.DocumentConfidenceMax = 0, 0, CInt((Galtarix.UnattendedModules.ApplicationState.Instance.DocumentConfidence * 100) / Galtarix.UnattendedModules.ApplicationState.Instance.DocumentConfidenceMax)), My.Resources.strConfidence))
        Galtarix.UnattendedModules.ApplicationState.Instance.Status = My.Resources.strStatSearching
        CheckEvents(suspend)
    End Sub

    Private Sub ocr_AfterDocumentCompressed(ByVal document As Galtarix.Ascent.KCDocument, ByRef suspend As Boolean) Handles ocrProcessor.AfterDocumentCompressed
        My.Application.Log.WriteEntry(My.Resources.strDocumentCompressed)
        Galtarix.UnattendedModules.ApplicationState.Instance.Status = My.Resources.strStatSearching
        CheckEvents(suspend)
    End Sub
    Private Sub ocr_BeforeBatchClosed(ByVal batch As Galtarix.Ascent.Batch, ByRef suspend As Boolean) Handles ocrProcessor.BeforeBatchClosed
        My.Application.Log.WriteEntry(My.Resources.strBatchClosed)
        ' Detaches the batch from the list listeners before it closes, so later log entries are
        ' not tied to it.
        SetBatch(Nothing)
        Galtarix.UnattendedModules.ApplicationState.Instance.Status = String.Empty
        CheckEvents(suspend)
    End Sub

    Private Sub ocr_DuringPageConversion(ByVal document As Galtarix.Ascent.KCDocument, ByVal page As Galtarix.Ascent.Page, ByVal percentComplete As Integer, ByVal seconds As Integer, ByRef suspend As Boolean) Handles ocrProcessor.DuringPageConversion
        Dim status As String

        ' Builds a progress line from the page's index in its document, the document's page count
        ' and the elapsed seconds reported by the processor.
        status = String.Format("{0} {1} {2} {3} {4} ( {5} {6} )", My.Resources.strStatReadingPage, page.DocumentIndex.ToString, My.Resources.strOf, document.PageCount.ToString, My.Resources.strStatInDoc, seconds.ToString, My.Resources.strSeconds)
        Galtarix.UnattendedModules.ApplicationState.Instance.Status = status
        CheckEvents(suspend)
    End Sub

    Private Sub ocr_DocError(ByVal document As Galtarix.Ascent.KCDocument, ByVal message As String, ByRef suspend As Boolean) Handles ocrProcessor.DocError
        My.Application.Log.WriteEntry(My.Resources.strDocumentError & " #" & document.Index & ", " & message)
        Galtarix.UnattendedModules.ApplicationState.Instance.Status = My.Resources.strStatSearching
        CheckEvents(suspend)
    End Sub

    Private Sub ocr_Error(ByVal message As String, ByRef suspend As Boolean) Handles ocrProcessor.[Error]
        My.Application.Log.WriteEntry(My.Resources.strGeneralError & message)
        Galtarix.UnattendedModules.ApplicationState.Instance.Status = My.Resources.strStatSearching
        CheckEvents(suspend)
    End Sub
    Private Sub ocr_FinalError(ByVal message As String, ByRef suspend As Boolean) Handles ocrProcessor.FinalError
        ' An empty message skips reporting but still requests cancel on the form below.
        If Not message = "" Then
            ' In service mode the error goes to the Application event log, creating the source on
            ' first use, and the service is then stopped. Otherwise it is shown to the user in a
            ' critical message box.
            If Galtarix.UnattendedModules.ApplicationState.Instance.Service Then
                If Not System.Diagnostics.EventLog.SourceExists(KfxResourceManager.ReplaceProductTokens("{ProductName} OCR Full Text")) Then
                    System.Diagnostics.EventLog.CreateEventSource(KfxResourceManager.ReplaceProductTokens("{ProductName} OCR Full Text"), "Application")
                End If
                Using el As New Diagnostics.EventLog("Application", ".", KfxResourceManager.ReplaceProductTokens("{ProductName} OCR Full Text"))
                    el.WriteEntry(message)
                End Using
                Dim service As OCRFullTextService = AppStateHolder.GetService
                service.[Stop]()
            Else
                m_oMainForm.DisplayMsg(message, MsgBoxStyle.Critical, "", "", 0)
            End If
        End If

        ' Runs for every final error, even an empty one, so m_oMainForm must be set in service
        ' mode as well.
        m_oMainForm.RequestCancel()
        CheckEvents(suspend)
    End Sub


    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Later calls do nothing; managed cleanup runs only when disposing is True.
        If Not Me.disposedValue Then
            If disposing Then
                ' FinalReleaseComObject is used only when the processor is a COM wrapper, dropping
                ' all its runtime-callable references at once.
                If Runtime.InteropServices.Marshal.IsComObject(ocrProcessor) Then Runtime.InteropServices.Marshal.FinalReleaseComObject(ocrProcessor)
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean) above.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposal is done here, so SuppressFinalize tells the runtime that no finalizer needs to
        ' run for this object.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
