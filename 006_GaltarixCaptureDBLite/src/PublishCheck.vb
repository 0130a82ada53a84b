' Runs a fixed set of named validation queries against a batch-class database and records each one
' that fails. Results go into caller-supplied error and warning hashtables. Check stores the
' database and batch definition ID in fields, runs the error checks and then the warning checks,
' clears both fields, and returns the combined count of entries. Each check builds a query name
' from its numeric ID and passes BatchDefID. A returned row or an exception counts as a failure,
' which is logged under the ID with a resource message. The caller must set ErrorCollection and
' WarningCollection before calling Check; a table left as Nothing causes its group of checks to be
' skipped and counted as zero.
Option Strict On
Option Explicit On
Imports Galtarix.Capture.SDK.CustomModule

Friend Class PublishCheck

#Region "Declarations"
  'Changed string constants to integers for query ID's so they
  '   can be compared to nonexistent query ID's without an error
  Private Const nErrorMessageStart As Short = 351
  ''' <summary>
  ''' Each value is both the numeric suffix of a named query, padded to three digits, and the key
  ''' its failure is logged under. For example, 4 runs qryPublishCheck_004 and logs under "4".
  ''' </summary>
  Private Const QueryPublishCheck_QueueDefined As Short = 3
  Private Const QueryPublishCheck_DocumentDefined As Short = 4
  Private Const QueryPublishCheck_FormTypeDefined As Short = 5
  Private Const QueryPublishCheck_SampleDefinedforAutoSep As Short = 6
  Private Const QueryPublishCheck_SampleDefinedforFormID As Short = 7
  Private Const QueryPublishCheck_OrderCorrectForFormIDandQC As Short = 9
  Private Const QueryPublishCheck_ZoneDefinedforAutoSep As Short = 10
  Private Const QueryPublishCheck_ZoneDefinedforFormID As Short = 11
  Private Const QueryPublishCheck_ReleaseScriptForReleaseQ As Short = 12
  Private Const QueryPublishCheck_ReleaseQForReleaseScript As Short = 13
  Private Const QueryPublishCheck_2CompatibleOnlyOneDoc As Short = 14
  Private Const QueryPublishCheck_2CompatibleOnlyOneForm As Short = 15
  Private Const QueryPublishCheck_SamplesRegForSeparation As Short = 16
  Private Const QueryPublishCheck_SamplesReqForRegAllPages As Short = 17
  Private Const QueryPublishCheck_SamplesReqForQCVerifyFormID As Short = 18
  Private Const QueryPublishCheck_OCRQueueRequiresFullTextOCRChecked As Short = 19
  Private Const QueryPublishCheck_SamplesReqForAutoIndexZones As Short = 20
  Private Const QueryPublishCheck_IndexFieldsRequireSamples As Short = 21
  Private Const QueryPublishCheck_FullTextOCRRequiresOCRQueue As Short = 22
  Private Const QueryPublishCheck_IndexQueueDefinedNoIndexFields As Short = 23
  Private Const QueryPublishCheck_ReleaseSetupNotInitialized As Short = 24
  Private Const QueryPublishCheck_GaltarixRecogReqFormsProcesing As Short = 25
  Private Const QueryPublishCheck_ScanProcessRequired As Short = 26
  Private Const QueryPublishCheck_DocumentSortingQNotAdded As Short = 27
  Private Const QueryPublishCheck_TooManySamplePages As Short = 28
  Private Const QueryPublishCheck_TooManySamplePagesRegisterAll As Short = 29
  Private Const QueryPublishCheck_IndexFieldMissingIndexOrFPQ As Short = 30
  Private Const QueryPublishCheck_IndexFieldMissingIndexQ As Short = 31
  Private Const QueryPublishCheck_FormTypeHasTooManySamples As Short = 32
  Private Const QueryPublishCheck_FormTypeRegAllSamplesCountWrong As Short = 33
  Private Const QueryPublishCheck_VerifyFieldsButNoVerifyQueue As Short = 34
  Private Const QueryPublishCheck_VerifyQueueButNoVerifyFields As Short = 35
  Private Const QueryPublishCheck_RegisterAllPagesNoFPQueue As Short = 36
  Private Const QueryPublishCheck_FormIDZoneNotUsed As Short = 37
  Private Const QueryPublishCheck_SepZoneNotUsed As Short = 38


  ''' <summary>
  ''' These two fields are valid only while Check runs. The private check methods read them instead
  ''' of receiving parameters.
  ''' </summary>
  Private m_db As Galtarix.IKdoLib.KdoDatabase
  Private m_nBatchDefID As Integer
  ''' <summary>
  ''' Both tables belong to the caller and are cleared and refilled in place by each Check.
  ''' </summary>
  Private m_oErrorCollection As System.Collections.Hashtable
  Private m_oWarningCollection As System.Collections.Hashtable

#End Region

#Region "Constructors / Destructors"
  Public Sub New()
    MyBase.New()
  End Sub
#End Region

#Region "Methods and Properties"
  ''' <summary>
  ''' Clears the table in place, so the caller's reference sees only the current results. A Nothing
  ''' table is left untouched.
  ''' </summary>
  Private Sub InitCollections(ByRef oCol As Hashtable)
    If oCol IsNot Nothing Then
      oCol.Clear()
    End If
  End Sub

  ''' <summary>
  ''' Must be set before Check for the error checks to run at all.
  ''' </summary>
  Public Property ErrorCollection() As System.Collections.Hashtable
    Get
      Return m_oErrorCollection
    End Get
    Set(ByVal Value As System.Collections.Hashtable)
      m_oErrorCollection = Value
    End Set
  End Property

  Public Property WarningCollection() As System.Collections.Hashtable
    Get
      Return m_oWarningCollection
    End Get
    Set(ByVal Value As System.Collections.Hashtable)
      m_oWarningCollection = Value
    End Set
  End Property

  'Perform publish checks
  Public Function Check(ByRef db As Galtarix.IKdoLib.KdoDatabase, ByVal nBatchDefID As Integer) As Short

    m_db = db
    m_nBatchDefID = nBatchDefID

    ' Both results are counts of logged failures. For example, 2 errors and 1 warning return 3.
    Check = CShort(CheckForPublishErrors() + CheckForPublishWarnings())

    m_db = Nothing
    ' Resetting the fields keeps a later call from reusing this database.
    m_nBatchDefID = 0
  End Function

  'Check for publishing errors
  'Run the correct queries to determine if the current batch class is in a state ready for production

  Private Function CheckForPublishErrors() As Short
    Dim bOK As Boolean

    ' With no table to write to, none of the error queries run, and the count is 0.
    If m_oErrorCollection Is Nothing Then
      Return 0
    End If

    InitCollections(m_oErrorCollection)

    'Definition Errors (exactly one form type, one doc type, the correct queues defined)
    'Check these first, if this passes then check the other errors:
    'Note: These checks are global.In the client they were specific for the currently selected form or doc type
    bOK = RunQuery(QueryPublishCheck_DocumentDefined, m_oErrorCollection)
    RunQuery(QueryPublishCheck_FormTypeDefined, m_oErrorCollection)
    RunQuery(QueryPublishCheck_SampleDefinedforAutoSep, m_oErrorCollection)
    RunQuery(QueryPublishCheck_SampleDefinedforFormID, m_oErrorCollection)
    RunQuery(QueryPublishCheck_ZoneDefinedforAutoSep, m_oErrorCollection)

    If bOK Then
      RunQuery(QueryPublishCheck_ReleaseScriptForReleaseQ, m_oErrorCollection)
      RunQuery(QueryPublishCheck_ReleaseQForReleaseScript, m_oErrorCollection)
      RunQuery(QueryPublishCheck_2CompatibleOnlyOneDoc, m_oErrorCollection)
      RunQuery(QueryPublishCheck_2CompatibleOnlyOneForm, m_oErrorCollection)
      RunQuery(QueryPublishCheck_SamplesRegForSeparation, m_oErrorCollection)
      RunQuery(QueryPublishCheck_SamplesReqForRegAllPages, m_oErrorCollection)
      RunQuery(QueryPublishCheck_SamplesReqForQCVerifyFormID, m_oErrorCollection)
      RunQuery(QueryPublishCheck_IndexFieldsRequireSamples, m_oErrorCollection)
      RunQuery(QueryPublishCheck_ReleaseSetupNotInitialized, m_oErrorCollection)
      RunQuery(QueryPublishCheck_GaltarixRecogReqFormsProcesing, m_oErrorCollection)
      RunQuery(QueryPublishCheck_FormTypeHasTooManySamples, m_oErrorCollection)
      RunQuery(QueryPublishCheck_FormTypeRegAllSamplesCountWrong, m_oErrorCollection)
      RunQuery(QueryPublishCheck_RegisterAllPagesNoFPQueue, m_oErrorCollection)
    End If

    ' Each failing query adds one key, so the count equals the number of failed checks.
    CheckForPublishErrors = CShort(m_oErrorCollection.Count)
  End Function

  'Check for publishing warnings
  Private Function CheckForPublishWarnings() As Short
    Dim bOK As Boolean

    If m_oWarningCollection Is Nothing Then
      Return 0
    End If

    InitCollections(m_oWarningCollection)

    ' A failure here skips query 031. Queries 037 and 038 run regardless.
    bOK = RunQuery(QueryPublishCheck_IndexFieldMissingIndexOrFPQ, m_oWarningCollection)

    If bOK Then
      RunQuery(QueryPublishCheck_IndexFieldMissingIndexQ, m_oWarningCollection)
    End If

    RunQuery(QueryPublishCheck_FormIDZoneNotUsed, m_oWarningCollection)
    RunQuery(QueryPublishCheck_SepZoneNotUsed, m_oWarningCollection)

    CheckForPublishWarnings = CShort(m_oWarningCollection.Count)
  End Function

  ''' <summary>
  ''' Returns True only when the named query returns no rows. Rows and exceptions both return False
  ''' after logging a failure under nQueryID in oCollection.
  ''' </summary>
  Private Function RunQuery(ByVal nQueryID As Short, ByRef oCollection As Hashtable) As Boolean
    Dim strQueryName As String
    Dim oCmd As Galtarix.IKdoLib.IKdoCommand
    Dim oParm As Galtarix.CaptureDataObjects.KcParameter
    Dim rs As Galtarix.IKdoLib.IKdoRecordset
    Dim success As Boolean = True

    Try
      ' For example, ID 12 is padded to "012", giving the query name qryPublishCheck_012.
      strQueryName = "qryPublishCheck_" & FormatNum(nQueryID, 3)

      success = True
      oCmd = m_db.GetNewCommand(strQueryName, Galtarix.IKdoLib.CommandType.kdoCmdNamedQuery)
      Using New Galtarix.CaptureDataObjects.KcCommand(oCmd)
        ' Every publish-check query is filtered by the batch definition ID captured in Check.
        oParm = New Galtarix.CaptureDataObjects.KcParameter(oCmd.AddParameter("BatchDefID", m_nBatchDefID))
        Try
          rs = oCmd.OpenRecordset()
          Using New Galtarix.CaptureDataObjects.KcRecordset(rs)
            ' A non-empty recordset means the query found the problem it looks for. An empty one
            ' means the check passed.
            If rs.EOF = False Then
              LogFailure(nQueryID, "", oCollection)
              success = False
            End If
          End Using
        Finally
          ' Runs even when OpenRecordset throws, so the parameter wrapper is always disposed
          ' before the exception reaches the outer Catch.
          oParm?.Dispose()
        End Try
      End Using

      RunQuery = success

    Catch e As Exception
      ' The error number and description become the extra text of the logged message, so a failed
      ' query still appears as a failure rather than passing silently.
      LogFailure(nQueryID, CStr(Err().Number) & " " & Err().Description, oCollection)
      RunQuery = False
    End Try
  End Function

#End Region

#Region " Log Publishing Errors"
  'contains error from all DB info including qryPublishCheckError#
  Private Sub LogFailure(ByVal nQueryID As Short, ByVal strInfo As String, ByVal oColl As Hashtable)
    Dim strMsg As String
    strMsg = ""

    ' This is the fallback text, for example "[4]" with any extra info appended directly.
    strMsg = "[" & nQueryID & "]" & strInfo

    Try
      ' The resource name is "str" followed by 351 plus the query ID, for example "str355" for
      ' query 4. The bracketed text is kept when this lookup throws or finds no resource.
      Dim strRes As String = My.Resources.ResourceManager.GetString("str" & (nErrorMessageStart + nQueryID))
      If strRes IsNot Nothing Then
        ' Extra info is appended after a single space only when it is non-empty.
        strMsg = strRes & If(strInfo = "", "", " " & strInfo)
      End If
    Catch e As Exception
    End Try

    ' Hashtable.Add throws on a duplicate key. Each ID is logged at most once per run, because the
    ' table is cleared at the start of each group.
    oColl.Add(CStr(nQueryID), strMsg)

  End Sub
#End Region

  ''' <summary>
  ''' Left-pads nNumber with zeros to nMax characters, with at most eight zeros: 7 with nMax 3 gives
  ''' "007". If the number already has more than nMax digits, the length passed to Left is negative
  ''' and Left throws.
  ''' </summary>
  Private Function FormatNum(ByVal nNumber As Integer, ByVal nMax As Integer) As String
    Dim strNum As String = "00000000"
    Dim strTemp As String = CStr(nNumber)

    Return Left(strNum, nMax - Len(strTemp)) & strTemp

  End Function

End Class
