Option Compare Text

Imports System.Runtime.InteropServices
Imports Galtarix.IKdoLib
Imports Galtarix.Capture.SDK.Data
Imports Galtarix.DBCopy
Imports Galtarix.Capture.ReportingCom.Interfaces
Imports CaptureDataObjectsCom = Galtarix.AscentCapture.CaptureDataObjectsCom

Public Class ACDataConnection
    Implements IACDataConnection

    ' Objects that are initialized by the class.
    Private m_oKdoDatabase As KdoDatabase
    Private m_oBatchStatCache As BatchStatCache
    Private m_oCustomRoutines As ACDataCustomRoutines
    Private m_oTranslator As ACDataTranslator
    Private m_oACBatchEditor As ACBatchEditor

    Private m_nPubBatchDefID As Integer
    Private m_nBatchID As Integer

    ' Database connection to be used for reporting.
    Private m_oReportingEditSession As IBatchEditSession

    Private m_oCachedRecordsets As CaptureDataObjectsCom.IKdoRecordsetArray

    ' Reporting event queue
    Private m_oReportingRejectQueue As Queue(Of String)

    ' Reporting event DataTable
    Private m_oReportingDataTable As Dictionary(Of String, ReportingData)

    ' timing offset of database to UTC
    Private m_lDbTimeOffset As Integer

    Private Const cm_strSetupRootElementName As String = "AscentCaptureSetup"
    Private Const cm_strRuntimeRootElementName As String = "AscentCaptureRuntime"

    ''' <summary>
    ''' DATEDIFF counts whole seconds, and integer division turns them into minutes.
    ''' </summary>
    Private Const cm_strDateOffsetSQL As String = "SELECT DATEDIFF(SECOND, GETUTCDATE(), GETDATE())/60"
    Private Const cm_strDateOffsetDB2 As String = "SELECT (HOUR(CURRENT TIMEZONE)*60 + MINUTE(CURRENT TIMEZONE)) from sysibm.sysdummy1"
    Private Const cm_strDateOffsetOracle As String = "SELECT (SYSDATE - CAST(SYSTIMESTAMP AT TIME ZONE 'UTC' AS DATE))*1440 from dual"

#Region "Method: ACDataConnection"
    ''' <summary>
    ''' This is the constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
    End Sub
#End Region

    ''' <summary>
    ''' This function will be deprecated.
    ''' Please use the new function.
    ''' </summary>
    ''' <remarks></remarks>
    <Obsolete("Method Init(ByRef oKdoDatabase As Galtarix.IKdoLib.IKdoDatabase, ByRef oBatchStatCache As Galtarix.DBCopy.BatchStatCache) is obsoleted. Uses method Init2 instead.")>
    Public Sub Init(ByRef oKdoDatabase As IKdoDatabase, ByRef oBatchStatCache As BatchStatCache) Implements IACDataConnection.Init
        ' Init always throws, so Init2 is the only way to initialize this class.
        Dim strMessage As String
        strMessage = Utility.GetErrorMessage(11001, "Deprecated")
        Throw New OptimizedCustomModuleException(strMessage, CType(11001, ACDataElementErrorValue))
    End Sub

    Public Sub Init2(ByRef oKdoDatabase As KdoDatabase,
                                        ByRef oBatchStatCache As BatchStatCache,
                                        ByRef nPubBatchDefID As Integer,
                                        ByRef nBatchID As Integer,
                                        Optional ByRef recordsetArray As CaptureDataObjectsCom.IKdoRecordsetArray = Nothing,
                                        Optional ByRef oReportingEditSession As IBatchEditSession = Nothing) Implements IACDataConnection.Init2

        m_oKdoDatabase = oKdoDatabase
        m_oBatchStatCache = oBatchStatCache
        m_nPubBatchDefID = nPubBatchDefID
        m_nBatchID = nBatchID

        m_oCustomRoutines = New ACDataCustomRoutines
        m_oTranslator = New ACDataTranslator()

        ' Without a database the translator is left uninitialized, and the time offset stays
        ' local.
        If oKdoDatabase IsNot Nothing Then
            m_oTranslator.Init(oKdoDatabase.Schema)
        End If

        m_oACBatchEditor = New ACBatchEditor

        m_oCachedRecordsets = recordsetArray
        m_oReportingEditSession = oReportingEditSession

        ' Init timing offset to UTC.
        InitDbTimeOffset()
    End Sub

    ''' <summary>
    ''' determine KC Database offset to UTC
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitDbTimeOffset()
        ' initialized to local offset to UTC
        m_lDbTimeOffset = TimeZoneInfo.Local.GetUtcOffset(DateTime.UtcNow).TotalMinutes

        If m_oKdoDatabase IsNot Nothing Then
            Dim sqlTZOffset As String = ""
            ' Any other DBMS, or no database, keeps the machine's local offset.
            Select Case m_oKdoDatabase.Dbms.GetDataArchitecture()
                Case KfxDbmsType.kfxDbmsSQLServer
                    sqlTZOffset = cm_strDateOffsetSQL
                Case KfxDbmsType.kfxDbmsDB2
                    sqlTZOffset = cm_strDateOffsetDB2
                Case KfxDbmsType.kfxDbmsOracle
                    sqlTZOffset = cm_strDateOffsetOracle
            End Select

            If Not String.IsNullOrEmpty(sqlTZOffset) Then
                Dim kdoRs As KdoRecordset = Nothing
                Try
                    kdoRs = m_oKdoDatabase.OpenRecordset(sqlTZOffset)
                    ' An empty result also keeps the local offset. CInt rounds Oracle's fractional
                    ' day difference, for example 0.0833 days × 1440 = 119.95, which becomes 120.
                    If Not kdoRs.EOF Then
                        Dim kValue As Object = kdoRs.FieldValue(0)
                        m_lDbTimeOffset = CInt(kValue)
                    End If
                Finally
                    If kdoRs IsNot Nothing Then
                        ' This releases the COM recordset right away, even when the query throws,
                        ' instead of waiting for garbage collection.
                        If Marshal.IsComObject(kdoRs) Then Marshal.ReleaseComObject(kdoRs)
                    End If
                End Try
            End If
        End If
    End Sub

    Friend ReadOnly Property DbTimeOffset() As Integer
        Get
            Return m_lDbTimeOffset
        End Get
    End Property

    ''' <summary>
    ''' Table and parent column are matched ignoring case, and the first match wins. The result is
    ''' Nothing when nothing is cached or nothing matches.
    ''' </summary>
    Friend Function CachedRecordset(ByVal strTableName As String, ByVal strParentColumnName As String) As IKdoRecordset
        If m_oCachedRecordsets Is Nothing Then
            Return Nothing
        End If

        ' Find the recordset.
        Dim nCount As Integer
        For nCount = 0 To m_oCachedRecordsets.Count - 1
            Dim oKdoRecordset As IKdoRecordset
            oKdoRecordset = m_oCachedRecordsets.GetItem(nCount)
            If String.Compare(oKdoRecordset.Table, strTableName, StringComparison.OrdinalIgnoreCase) = 0 AndAlso
            String.Compare(oKdoRecordset.ParentIDFieldName, strParentColumnName, StringComparison.OrdinalIgnoreCase) = 0 Then
                Return oKdoRecordset
            End If
        Next

        ' If we hit here it indicates that we don't need this recordset.
        Return Nothing
    End Function

    Public ReadOnly Property CachedRecordSets() As CaptureDataObjectsCom.IKdoRecordsetArray Implements IACDataConnection.CachedRecordSets
        Get
            ' The empty array is created on first access. After that, CachedRecordset scans it
            ' instead of returning early.
            If m_oCachedRecordsets Is Nothing Then
                m_oCachedRecordsets = New CaptureDataObjectsCom.KdoRecordsetArray()
            End If
            Return m_oCachedRecordsets
        End Get
    End Property


    Public Function GetRootNode(ByRef strRootName As String, ByRef nHints As Integer, ByVal bReadOnlyMode As Boolean) As IACDataElement Implements IACDataConnection.GetRootNode
        ' If a root element other than "AscentCaptureSetup" or "AscentCaptureRuntime" is used or these are not
        ' used properly (i.e. "AscentCaptureSetup" with hints or "AscentCaptureRuntime" with the wrong hints)
        ' then raise an error.
        ValidateRootNameAndHints(strRootName, nHints)

        Dim bReadOnly As Boolean = False
        Dim bLockOnLoad As Boolean = False

        ' Under Option Compare Text this comparison ignores case, as validation does. Only a
        ' runtime root with no hints locks on load. A setup root is always read-only, and
        ' bReadOnlyMode can only add read-only, never remove it.
        If strRootName = cm_strRuntimeRootElementName Then
            If nHints = 0 Then
                bLockOnLoad = True
            End If
        Else
            bReadOnly = True
        End If

        Dim oElement As New ACDataElement
        oElement.InitRootNode(strRootName, bReadOnly Or bReadOnlyMode, bLockOnLoad, Me)

        If strRootName = cm_strRuntimeRootElementName Then
            ' The batch editor gets the database only when a runtime tree is built.
            m_oACBatchEditor.KdoDatabase = m_oKdoDatabase
        End If

        Return oElement
    End Function

    Public Sub FlushLicensing() Implements IACDataConnection.FlushLicensing
        m_oACBatchEditor.FlushLicensing()
    End Sub

    Friend ReadOnly Property KdoDatabase() As KdoDatabase
        Get
            Return m_oKdoDatabase
        End Get
    End Property

    Friend ReadOnly Property BatchStatCache() As BatchStatCache
        Get
            ' A missing cache is an error here rather than a Nothing result.
            If m_oBatchStatCache Is Nothing Then
                Dim strMessage As String
                strMessage = Utility.GetErrorMessage(11038, "")
                Throw New InvalidOperationException(strMessage, CType(11038, ACDataElementErrorValue))
            End If

            Return m_oBatchStatCache
        End Get
    End Property

    Friend ReadOnly Property ReportingEditSession() As IBatchEditSession
        Get
            Return m_oReportingEditSession
        End Get
    End Property

    Friend ReadOnly Property CustomRoutines() As ACDataCustomRoutines
        Get
            Return m_oCustomRoutines
        End Get
    End Property

    Friend ReadOnly Property Translator() As ACDataTranslator
        Get
            Return m_oTranslator
        End Get
    End Property

    Friend ReadOnly Property ACBatchEditor() As ACBatchEditor
        Get
            Return m_oACBatchEditor
        End Get
    End Property

    Friend ReadOnly Property BatchID() As Integer
        Get
            Return m_nBatchID
        End Get
    End Property

    Friend ReadOnly Property PubBatchDefID() As Integer
        Get
            Return m_nPubBatchDefID
        End Get
    End Property

    '-------------------------------------------------------------------------------
    ' primary key reading
    ' Use this function to read a key by proper name, not external name!
    '-------------------------------------------------------------------------------
    Friend Function RetrievePrimaryKeyField(ByRef oKfxTable As KfxTableWrapper) As KfxFieldWrapper
        Dim oPrimaryKeyField As KfxFieldWrapper

        oPrimaryKeyField = RetrievePrimaryKeyFieldIfExists(oKfxTable)
        ' This throws 11002 with the table name; RetrievePrimaryKeyFieldIfExists returns Nothing
        ' instead.
        If oPrimaryKeyField Is Nothing Then
            Dim strMessage As String
            strMessage = Utility.GetErrorMessage(11002, oKfxTable.Name)
            Throw New InvalidArgumentException(strMessage, CType(11002, ACDataElementErrorValue))
        End If
        Return oPrimaryKeyField
    End Function

    Friend Function RetrievePrimaryKeyFieldIfExists(ByRef oKfxTable As KfxTableWrapper) As KfxFieldWrapper
        Dim oPrimaryKeyField As KfxFieldWrapper

        ' Retrieve the corresponding table associated with the element.
        Dim strTempName As String = oKfxTable.ExternalName
        ' Under VB string rules a Nothing external name also equals "", so it falls back to Name
        ' as well.
        If strTempName = "" Then
            strTempName = oKfxTable.Name
        End If
        oPrimaryKeyField = m_oTranslator.RetrieveTableMap(strTempName).PrimaryKeyField
        Return oPrimaryKeyField
    End Function

    Friend Function RetrieveNaturalKeyName(ByRef strTableName As String) As String
        Dim oKfxTable As KfxTableWrapper

        ' Retrieve the corresponding table associated with the element.
        oKfxTable = m_oTranslator.RetrieveKfxTableByTableName(strTableName)
        Return oKfxTable.NaturalKeyName
    End Function


    '-------------------------------------------------------------------------------
    ' Natural Key Link Reading
    ' Use this function to read a natural key link by proper name, not external name!
    '-------------------------------------------------------------------------------
    Friend Function RetrieveNaturalKeyLinkField(ByRef strTableName As String) As KfxFieldWrapper
        ' Retrieve the corresponding table associated with the element.
        Dim oKfxTable As KfxTableWrapper
        oKfxTable = Translator.RetrieveKfxTableByTableName(strTableName)
        Return oKfxTable.NaturalKeyLink
    End Function

    Friend Function RetrieveKdoRecordset(ByVal oCommand As KdoCommand) As KdoRecordset
        Return m_oKdoDatabase.OpenCommandRecordset(oCommand)
    End Function


    Friend Sub UpdateDatabase(ByRef strSQLStatement As String)
        m_oKdoDatabase.Execute(strSQLStatement, False)
    End Sub

#Region "Method: ReportingUnreject"
    ''' <summary>
    ''' unreject by using the BatchEditSession
    ''' </summary>
    ''' <param name="strPageGUID">The GUID of Page</param>
    ''' <param name="strDocGUID">The GUID of Document</param>
    ''' <remarks></remarks>
    Friend Sub ReportingUnreject(ByRef strPageGUID As String, ByRef strDocGUID As String)
        ' remove from the ReportingDataTable if exists.
        ' otherwise reference ReportingEditSession directly
        ' if unrejecting a document, need to check if it was rejected.
        If String.IsNullOrEmpty(strPageGUID) Then
            ' A null or empty page GUID means the document itself is unrejected. A pending reject
            ' is sent first so the session sees the reject before the unreject. The entry is
            ' removed so a later flush does not report it again.
            If m_oReportingDataTable IsNot Nothing AndAlso m_oReportingDataTable.ContainsKey(strDocGUID) Then
                ' if previously rejected, reject (no-op)
                ' if note, document was rejected on RC so this is a no-op
                If m_oReportingDataTable(strDocGUID).Type = ReportingData.ReportingDataType.Reject Then
                    m_oReportingEditSession.RejectDocument(strDocGUID, "")
                End If
                m_oReportingDataTable.Remove(strDocGUID)
            End If
            m_oReportingEditSession.UnrejectDocument(strDocGUID)
        Else
            ' Same as the document case, but for one page within its document.
            If m_oReportingDataTable IsNot Nothing AndAlso m_oReportingDataTable.ContainsKey(strPageGUID) Then
                ' if previously rejected, reject (no-op)
                ' if note, page was rejected on this RC so this is a no-op
                If m_oReportingDataTable(strPageGUID).Type = ReportingData.ReportingDataType.Reject Then
                    m_oReportingEditSession.RejectPage(strPageGUID, "", strDocGUID)
                End If
                m_oReportingDataTable.Remove(strPageGUID)
            End If
            m_oReportingEditSession.UnrejectPage(strPageGUID, strDocGUID)
        End If
    End Sub
#End Region

    Friend Sub QueueReportingData(ByRef oReportingData As ReportingData)
        ' If we already have cached the data for the specified document/page then
        ' we compare them as follows:
        '   - if both are rejected, then we just record the new reject comment value
        '   - if one is one type and the other is the other type, then we commit the first value
        '       and record the new one
        '   - if both are notes, then we just record the new note comment

        If m_oReportingDataTable Is Nothing Then
            m_oReportingDataTable = New Dictionary(Of String, ReportingData)()
        End If

        If m_oReportingRejectQueue Is Nothing Then
            m_oReportingRejectQueue = New Queue(Of String)()
        End If

        ' if the GUID exists in the dictionary, check the types
        If m_oReportingDataTable.ContainsKey(oReportingData.GUID) Then
            Dim oOldReportingData As ReportingData
            oOldReportingData = m_oReportingDataTable(oReportingData.GUID)

            ' if we hit here, then all the types are either reject or note
            If oOldReportingData.Type <> oReportingData.Type Then
                Dim strMessage As String = ""
                If oReportingData.Type = ReportingData.ReportingDataType.Note Then
                    strMessage = oReportingData.Note
                Else
                    strMessage = oOldReportingData.Note
                End If

                If oOldReportingData.IsDocument() Then
                    m_oReportingEditSession.RejectDocument(oOldReportingData.GUID, strMessage)
                Else
                    m_oReportingEditSession.RejectPage(oOldReportingData.GUID, strMessage, oOldReportingData.DocGUID)
                End If
                m_oReportingDataTable.Remove(oReportingData.GUID)
            Else
                ' Same type: the newer data replaces the older one. The GUID is not queued again,
                ' so one document or page produces at most one queued reject.
                m_oReportingDataTable(oReportingData.GUID) = oReportingData
            End If
        Else
            m_oReportingDataTable.Add(oReportingData.GUID, oReportingData)
            ' add to reject queue
            If oReportingData.Type = ReportingData.ReportingDataType.Reject Then
                ' Only rejects are queued. A note stays in the table and is reported only if a
                ' reject for the same GUID arrives later.
                m_oReportingRejectQueue.Enqueue(oReportingData.GUID)
            End If
        End If
    End Sub

    Public Sub ReportQueuedRejectEvents()
        ' call reportReject for each item in queue
        If m_oReportingRejectQueue Is Nothing Then
            Return
        End If

        ' Rejects are reported in the order they were queued, each with an empty message. A queued
        ' GUID that was unrejected or merged in the meantime is no longer in the table and is
        ' skipped. The table is never Nothing here, because it is created together with the queue.
        Do While (m_oReportingRejectQueue.Count > 0)
            Dim strGUID As String = m_oReportingRejectQueue.Dequeue()
            If m_oReportingDataTable.ContainsKey(strGUID) Then
                Dim oData As ReportingData = m_oReportingDataTable(strGUID)
                If oData.IsDocument() Then
                    m_oReportingEditSession.RejectDocument(oData.GUID, "")
                Else
                    m_oReportingEditSession.RejectPage(oData.GUID, "", oData.DocGUID)
                End If
                m_oReportingDataTable.Remove(oData.GUID)
            End If
        Loop
    End Sub

    Private Sub ValidateRootNameAndHints(ByRef strRootName As String, ByRef nHints As Integer)
        If String.Compare(strRootName, cm_strSetupRootElementName, StringComparison.OrdinalIgnoreCase) = 0 Then
            If nHints <> 0 Then
                Dim strMessage As String
                strMessage = Utility.GetErrorMessage(11003, "")
                Throw New InvalidArgumentException(strMessage, CType(11003, ACDataElementErrorValue))
            End If
        ElseIf String.Compare(strRootName, cm_strRuntimeRootElementName, StringComparison.OrdinalIgnoreCase) = 0 Then
            If Not ValidateHints(nHints) Then
                Dim strMessage As String
                strMessage = Utility.GetErrorMessage(11004, "")
                Throw New InvalidArgumentException(strMessage, CType(11004, ACDataElementErrorValue))
            End If
        Else
            ' Should not get here but nice to have the other case error handling.
            Dim strMessage As String
            strMessage = Utility.GetErrorMessage(11005, "")
            Throw New InvalidArgumentException(strMessage, CType(11005, ACDataElementErrorValue))
        End If
    End Sub

    Private Function ValidateHints(ByRef nHints As Integer) As Boolean
        If nHints = 0 Then
            Return True
        Else
            ' Any combination of the low four bits is accepted. For example, 5 passes and 16
            ' fails.
            Return (nHints And Not &HF) = 0
        End If
    End Function

    Friend Function IsDatabaseField(ByRef strElementName As String, ByRef strAttributeName As String) As Boolean
        Dim oKfxField As KfxFieldWrapper
        oKfxField = m_oTranslator.RetrieveKfxField(strElementName, strAttributeName)
        ' An unknown field throws 11001. A known field that is fake returns False.
        If oKfxField Is Nothing Then
            Dim strMessage As String
            strMessage = Utility.GetErrorMessage(11001, "No field found in IsDatabaseField")
            Throw New OptimizedCustomModuleException(strMessage, CType(11001, ACDataElementErrorValue))
        End If
        Return Not oKfxField.IsFake

    End Function

    ' In this function the bookmark has to be reset, otherwise, 
    ' multiple fields in multiple rows might be read.
    Friend Function RetrieveFieldValue(ByVal oKdoRecordset As IKdoRecordset, ByRef strFieldName As String, ByVal oKdoBookMark As KdoBookmark) As String
        ' This repositions the recordset onto the bookmarked row, and it stays there after the
        ' call.
        oKdoRecordset.Bookmark = oKdoBookMark
        Return RetrieveFieldValue(oKdoRecordset, strFieldName)
    End Function

    Friend Function RetrieveFieldValue(ByVal oKdoRecordset As IKdoRecordset, ByRef strFieldName As String) As String
        Dim vValue As Object

        vValue = oKdoRecordset.FieldValue(strFieldName)
        ' DBNull becomes Nothing. Any other value is converted to String by VB's implicit
        ' conversion rules.
        If (IsDBNull(vValue)) Then
            Return Nothing
        Else
            Return vValue
        End If
    End Function

    Friend Function RetrieveFieldValueObject(ByVal oKdoRecordset As IKdoRecordset, ByRef strFieldName As String, ByVal oKdoBookMark As KdoBookmark) As Object
        ' This moves the recordset to the bookmarked row, as in RetrieveFieldValue.
        oKdoRecordset.Bookmark = oKdoBookMark

        Dim vValue As Object
        vValue = oKdoRecordset.FieldValue(strFieldName)
        If (IsDBNull(vValue)) Then
            vValue = Nothing
        End If
        Return vValue
    End Function

    Friend Function RetrieveFieldValueObject(ByVal oKdoRecordset As IKdoRecordset, ByRef strFieldName As String) As Object
        Dim vValue As Object
        vValue = oKdoRecordset.FieldValue(strFieldName)
        If (IsDBNull(vValue)) Then
            Return Nothing
        Else
            Return vValue
        End If
    End Function

    Friend Function GetDocGUID(ByVal strDocID As String) As String
        ' A null or empty ID returns "" without touching the cached recordset.
        If String.IsNullOrEmpty(strDocID) Then
            Return ""
        End If
        ' This is a linear scan of the cached BatchDocument rows keyed by FolderID. It rewinds to
        ' the first row and leaves the cursor on the match or at EOF.
        Dim KRS As IKdoRecordset = CachedRecordset("BatchDocument", "FolderID")
        KRS.MoveFirst()
        While (KRS.EOF = False)
            Dim docId As String = KRS.FieldValueString("DocID")
            Dim docGuid As String = KRS.FieldValueString("BatchDocGUID")
            ' String.Equals is ordinal and case-sensitive, unlike the Option Compare Text used for
            ' the = comparisons in this file.
            If strDocID.Equals(docId) Then
                Return docGuid
            End If
            KRS.MoveNext()
        End While
        Return ""
    End Function

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' This runs before the disposed check, so every Dispose call flushes whatever rejects are
        ' still queued. A repeated call finds the queue empty unless new data was queued in
        ' between.
        ReportQueuedRejectEvents()
        If Not Me.disposedValue Then
            If disposing Then
                If m_oACBatchEditor IsNot Nothing Then
                    m_oACBatchEditor.FlushLicensing()
                    m_oACBatchEditor.Dispose()
                    m_oACBatchEditor = Nothing
                End If
                If m_oTranslator IsNot Nothing Then
                    m_oTranslator.Dispose()
                    m_oTranslator = Nothing
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IACDataConnection.Dispose
        ' Do not change this code. Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
