' Drives a FormsProcessor over the batches of a session and turns its callbacks into shared
' progress state. Create must run first to take the session and build the processor. StartBatch
' and StartNextBatch then process synchronously, and both clear ApplicationState and
' ConfidenceState when they return. While a batch runs, the Handles methods below fill
' ApplicationState (names, counts, status) and ConfidenceState (per-stage scores), write log
' entries and call CheckEvents, which passes a Cancel request back to the processor through the
' suspend flag. Dispose releases the two COM objects.
Imports Galtarix.Ascent
Imports Galtarix.AscForm
Imports Galtarix.UnattendedModules

Friend Class CImp
	Implements IDisposable
	''' <summary>
	''' Standard COM HRESULT for an aborted operation; StartBatch treats it as a normal end rather
	''' than an error.
	''' </summary>
	Private E_ABORT As Integer = &H80004004
	Private E_FAIL As Integer = -2147467259
	Private aSession As Session
	Private WithEvents formsProcessor As FormsProcessor
	''' <summary>
	''' Set only by Cancel and cleared nowhere in this class, so once set every later CheckEvents
	''' asks for suspension and StartNextBatch returns False.
	''' </summary>
	Dim bCancel As Boolean = False
	''' <summary>
	''' Page count of the most recently created document, held back until the next document arrives
	''' or the batch closes; see AfterDocumentCreated.
	''' </summary>
	Dim lLastDocPageCount As Integer

	Public ReadOnly Property Pid() As Short
		Get
			Return 3
		End Get
	End Property

	''' <summary>
	''' Must be called before either Start method; keeps the inner session of oSession and creates
	''' the processor whose events reach the handlers below through WithEvents.
	''' </summary>
	Public Sub Create(ByVal oSession As AscentSession)
		aSession = oSession.Session
		formsProcessor = New FormsProcessorClass()
	End Sub

    ''' <summary>
    ''' Only raises a flag; the processor is asked to stop when the next event handler runs
    ''' CheckEvents and returns suspend = True.
    ''' </summary>
    Public Sub Cancel()
        bCancel = True
    End Sub

	''' <summary>
	''' Returns True only when the processor reports a processed batch and Cancel has not been
	''' called, so a caller looping on it stops on either. State is reset afterwards whatever the
	''' result, but an exception from ProcessNextBatch skips the reset because there is no Finally
	''' here.
	''' </summary>
	Public Function StartNextBatch() As Boolean
		Dim b As Boolean = False
        If formsProcessor.ProcessNextBatch(aSession) Then b = Not bCancel
        StopRun()
		Return b

	End Function

	''' <summary>
	''' An E_ABORT COMException is reported as True; any other COM error is rethrown, and in every
	''' case the Finally block resets the state first.
	''' </summary>
	Public Function StartBatch(ByRef lBatch As Integer) As Boolean
		Dim b As Boolean
		Try
			b = formsProcessor.ProcessBatch(aSession, lBatch)
		Catch ex As System.Runtime.InteropServices.COMException
			If ex.ErrorCode = E_ABORT Then
				b = True
			Else
				Throw
			End If
		Finally
            StopRun()
		End Try
		Return b
	End Function

	Private Sub StopRun()
		ResetBatch()
	End Sub

	''' <summary>
	''' Clears batch-level names, counters and the held-back page count, then the confidence values.
	''' ResetDocument has no other caller, so scores persist from one document to the next within a
	''' batch until a handler overwrites them.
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

        ResetDocument()
	End Sub

    Private Sub ResetDocument()
        ConfidenceState.Instance.DocumentSeparation = 0
        ConfidenceState.Instance.DocumentSeparationMax = 0
        ConfidenceState.Instance.FormIdentification = 0
        ConfidenceState.Instance.FormIdentificationMax = 0
        ConfidenceState.Instance.PageRegistration = 0
        ConfidenceState.Instance.PageRegistrationMax = 0
        ConfidenceState.Instance.Indexing = 0
        ConfidenceState.Instance.IndexingMax = 0
    End Sub

    ''' <summary>
    ''' Common tail of every event handler: a pending cancel becomes suspend = True for the
    ''' processor, and when allowed, Application.DoEvents processes queued window messages so the UI
    ''' can repaint and accept input during the run.
    ''' </summary>
    Private Sub CheckEvents(ByRef suspend As Boolean)
		If bCancel Then
			suspend = True
		End If
		If AppStateHolder.AllowDoEvents Then
			System.Windows.Forms.Application.DoEvents()
		End If
	End Sub

    Private Sub formsProcessor_AfterBatchOpened(ByVal batch As Ascent.Batch, ByRef suspend As Boolean) Handles formsProcessor.AfterBatchOpened
        ' Clears the previous batch's values before this batch's are filled in.
        ResetBatch()
        ApplicationState.Instance.BatchName = batch.Name
        ApplicationState.Instance.BatchClass = batch.BatchClass.Name

        Dim nLooseCount As Integer = batch.LoosePageCount
        Dim nTotalCount As Integer = nLooseCount + batch.TotalDocumentPageCount

        ' Loose pages plus pages inside documents, e.g. 4 loose and 10 in documents gives a total
        ' of 14.
        ApplicationState.Instance.PageTotal = batch.LoosePageCount + batch.TotalDocumentPageCount
        ' The document total is published only when there are no loose pages; otherwise it stays 0
        ' from ResetBatch.
        If (batch.LoosePageCount = 0) Then
            ApplicationState.Instance.DocumentTotal = batch.DocumentCount
        End If

        ' A cancel request sets suspend here, but the rest of the handler still runs.
        CheckEvents(suspend)
        SetBatch(batch)
        My.Application.Log.WriteEntry(String.Format("{0}, {1} ""{2}"", {3} ""{4}""", My.Resources.strBatchOpened, My.Resources.strBatchName, ApplicationState.Instance.BatchName, My.Resources.strClass, ApplicationState.Instance.BatchClass))
        ApplicationState.Instance.Status = My.Resources.strStatSearching
    End Sub

	''' <summary>
	''' Hands the batch to every ListLogTraceListener on the log's trace source; BeforeBatchClosed
	''' passes Nothing to detach it.
	''' </summary>
	Private Sub SetBatch(ByVal batch As Ascent.Batch)
		For Each traceListener As System.Diagnostics.TraceListener In My.Application.Log.TraceSource.Listeners
			If TypeOf traceListener Is ListLogTraceListener Then
				CType(traceListener, ListLogTraceListener).Batch = batch
			End If
		Next
	End Sub

    Private Sub formsProcessor_AfterDocumentCreated(ByVal document As Ascent.KCDocument, ByVal confidence As Integer, ByVal difference As Integer, ByVal completed As Boolean, ByRef suspend As Boolean) Handles formsProcessor.AfterDocumentCreated
        ' Page counting lags one document: the previous document's pages are added now and this
        ' one's are held until the next document or BeforeBatchClosed. With documents of 3 and 2
        ' pages, PageCount is 0 after the first, 3 after the second and 5 once the batch closes.
        ApplicationState.Instance.DocumentCount += 1
        ApplicationState.Instance.PageCount += lLastDocPageCount
        lLastDocPageCount = document.PageCount

        If (completed) Then
            ApplicationState.Instance.Status = My.Resources.strStatSearching
        Else
            ' A negative confidence means no separation score is reported; the document is then
            ' logged as opened and the status depends on whether it is already identified. A score
            ' of 0 or more is shown against a maximum of 100.
            If confidence < 0 Then
                Dim formType As Ascent.FormType = document.FormType
                If document.Identified Then
                    Dim formName As String = document.FormType.Name
                    Dim documentClass As String = document.FormType.DocumentClass.Name
                    ApplicationState.Instance.FormType = document.FormType.Name
                    ApplicationState.Instance.DocumentClass = document.DocumentClass.Name
                    My.Application.Log.WriteEntry(String.Format("{0} #{1}, {2} ""{3}"", {4} ""{5}""", My.Resources.strDocumentOpened, document.Index, My.Resources.strClass, documentClass, My.Resources.strForm, formName))
                    If formType.RegisterAllPages Then
                        ApplicationState.Instance.Status = My.Resources.strStatRegistrationAll
                    Else
                        ApplicationState.Instance.Status = My.Resources.strStatRegistration
                    End If
                Else
                    My.Application.Log.WriteEntry(My.Resources.strDocumentOpened & " #" & document.Index)
                    ApplicationState.Instance.Status = My.Resources.strStatIdentification
                End If
            Else
                ' The maximum is set before the score so listeners see the 0 to 100 range first.
                ConfidenceState.Instance.DocumentSeparationMax = 100
                ConfidenceState.Instance.DocumentSeparation = confidence
                My.Application.Log.WriteEntry(String.Format("{0} #{1}, ( {2}% {3}, {4}% {5} )", My.Resources.strDocumentSeparated, document.Index, confidence, My.Resources.strConfidence, difference, My.Resources.strDifference))
                ApplicationState.Instance.Status = My.Resources.strStatIdentification
            End If
        End If

        CheckEvents(suspend)
    End Sub

    Private Sub formsProcessor_AfterDocumentEnhanced(ByVal document As Ascent.KCDocument, ByRef suspend As Boolean) Handles formsProcessor.AfterDocumentEnhanced
        My.Application.Log.WriteEntry(My.Resources.strDocumentEnhanced)
        ApplicationState.Instance.Status = My.Resources.strStatSeparation
        CheckEvents(suspend)
    End Sub

	Private Sub formsProcessor_AfterDocumentIdentified(ByVal document As Ascent.KCDocument, ByVal confidence As Integer, ByVal difference As Integer, ByRef suspend As Boolean) Handles formsProcessor.AfterDocumentIdentified
        ApplicationState.Instance.DocumentClass = document.DocumentClass.Name
        ApplicationState.Instance.FormType = document.FormType.Name
        ConfidenceState.Instance.FormIdentificationMax = 100
        ConfidenceState.Instance.FormIdentification = confidence
        My.Application.Log.WriteEntry(String.Format("{0}, {1} ""{2}"", {3} ""{4}"" ( {5}% {6}, {7}% {8} )", My.Resources.strDocumentIdentified, My.Resources.strClass, ApplicationState.Instance.DocumentClass, My.Resources.strForm, ApplicationState.Instance.FormType, confidence, My.Resources.strConfidence, difference, My.Resources.strDifference))
        If document.FormType.RegisterAllPages Then
            ApplicationState.Instance.Status = My.Resources.strStatRegistrationAll
        Else
            ApplicationState.Instance.Status = My.Resources.strStatRegistration
        End If
        CheckEvents(suspend)
    End Sub

    Private Sub formsProcessor_AfterDocumentIndexed(ByVal document As Ascent.KCDocument, ByVal confidence As Integer, ByRef suspend As Boolean) Handles formsProcessor.AfterDocumentIndexed
        ' A negative confidence means no indexing score; only the status changes.
        If confidence >= 0 Then
            ConfidenceState.Instance.IndexingMax = 100
            ConfidenceState.Instance.Indexing = confidence
            My.Application.Log.WriteEntry(String.Format("{0} ( {1}% {2} {3} )", My.Resources.strDocumentIndexed, confidence, My.Resources.strAverage, My.Resources.strConfidence))
        End If
        ApplicationState.Instance.Status = My.Resources.strStatImgProc
        CheckEvents(suspend)
    End Sub

	Private Sub formsProcessor_AfterDocumentRegistered(ByVal document As Ascent.KCDocument, ByVal confidence As Integer, ByRef suspend As Boolean) Handles formsProcessor.AfterDocumentRegistered
        ' A negative confidence means no registration score; only the status changes.
        If confidence >= 0 Then
            ConfidenceState.Instance.PageRegistrationMax = 100
            ConfidenceState.Instance.PageRegistration = confidence
            Dim stateString As String = My.Resources.strDocumentRegistered
            ' The log wording depends on whether the form type registers all pages.
            If (document.FormType.RegisterAllPages) Then
                stateString = My.Resources.strDocumentRegisteredAll
            End If
            My.Application.Log.WriteEntry(String.Format("{0} ( {1}% {2} {3} )", stateString, confidence, My.Resources.strAverage, My.Resources.strConfidence))
        End If

        ApplicationState.Instance.Status = My.Resources.strStatIndexing
        CheckEvents(suspend)
    End Sub

    ''' <summary>
    ''' Processor errors are only logged and the status returns to searching; nothing is thrown from
    ''' here.
    ''' </summary>
    Private Sub formsProcessor_Error(ByVal message As String, ByRef suspend As Boolean) Handles formsProcessor.Error
        My.Application.Log.WriteEntry(My.Resources.strGeneralError + message)
        ApplicationState.Instance.Status = My.Resources.strStatSearching
        CheckEvents(suspend)
    End Sub

	Private Sub formsProcessor_BeforeBatchClosed(ByVal batch As Ascent.Batch, ByRef suspend As Boolean) Handles formsProcessor.BeforeBatchClosed
		' Adds the held-back page count of the last document so PageCount covers the whole batch.
		ApplicationState.Instance.PageCount += lLastDocPageCount
		ApplicationState.Instance.Status = String.Empty
		My.Application.Log.WriteEntry(My.Resources.strBatchClosed)
		SetBatch(Nothing)
		CheckEvents(suspend)
	End Sub


	Private disposedValue As Boolean = False        ' To detect redundant calls

	' IDisposable
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		If Not Me.disposedValue Then
			If disposing Then
                ' FinalReleaseComObject drops every reference held by the runtime wrapper, so
                ' neither object can be used afterwards; the IsComObject check skips instances
                ' that are not COM objects.
                If Not formsProcessor Is Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(formsProcessor) Then
                    System.Runtime.InteropServices.Marshal.FinalReleaseComObject(formsProcessor)
                End If
                If Not aSession Is Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(aSession) Then
                    System.Runtime.InteropServices.Marshal.FinalReleaseComObject(aSession)
                End If
            End If
		End If
		' Set on every call, so repeated calls release nothing.
		Me.disposedValue = True
	End Sub

#Region " IDisposable Support "
	' Do not change this code. Put cleanup code in Dispose(ByVal disposing As Boolean) above.
	Public Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code. Put cleanup code in Dispose(ByVal disposing As Boolean) above.
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
#End Region

End Class
