' A batch catalog record: the row that NewBatch2/UpdateBatch build and the batch queries return.
Imports System.Runtime.InteropServices

''' <summary>
''' ClassInterfaceType.None means COM clients reach the object only through IBatchCatalogRow, and
''' the ProgId lets them create it by the name BCDBCom.BatchCatalogRow.
''' </summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.None), ProgId("BCDBCom.BatchCatalogRow")>
Public Class BatchCatalogRow
    Implements IBatchCatalogRow

    ''' <summary>
    ''' The auto-properties start at their type defaults (0, Nothing, False, Date.MinValue); SetData
    ''' overwrites each one only from a column that is present and not NULL.
    ''' </summary>
    Public Property ExternalBatchID() As Integer Implements IBatchCatalogRow.ExternalBatchID
    Public Property BatchName() As String Implements IBatchCatalogRow.BatchName
    Public Property BatchDefID() As Integer Implements IBatchCatalogRow.BatchDefID
    Public Property ProcessID() As Integer Implements IBatchCatalogRow.ProcessID
    Public Property State() As Integer Implements IBatchCatalogRow.State
    Public Property Priority() As Integer Implements IBatchCatalogRow.Priority
    Public Property ClassName() As String Implements IBatchCatalogRow.ClassName
    Public Property CreationDate() As Date Implements IBatchCatalogRow.CreationDate
    Public Property StationID() As String Implements IBatchCatalogRow.StationID
    Public Property ContainsErrors() As Boolean Implements IBatchCatalogRow.ContainsErrors
    Public Property InProgressState() As Integer Implements IBatchCatalogRow.InProgressState
    Public Property InProgressString() As String Implements IBatchCatalogRow.InProgressString
    Public Property BatchGUID() As String Implements IBatchCatalogRow.BatchGUID
    Public Property CreationTimeZone() As Integer Implements IBatchCatalogRow.CreationTimeZone
    Public Property CreationSiteGUID() As String Implements IBatchCatalogRow.CreationSiteGUID
    Public Property CreationSiteName() As String Implements IBatchCatalogRow.CreationSiteName
    Public Property CreationSiteTZName() As String Implements IBatchCatalogRow.CreationSiteTZName
    Public Property ReceivedDate() As Date Implements IBatchCatalogRow.ReceivedDate
    Public Property ReceivedTimeZone() As Integer Implements IBatchCatalogRow.ReceivedTimeZone
    Public Property ReceivedSiteGUID() As String Implements IBatchCatalogRow.ReceivedSiteGUID
    Public Property ReceivedSiteName() As String Implements IBatchCatalogRow.ReceivedSiteName
    Public Property ReceivedSiteTZName() As String Implements IBatchCatalogRow.ReceivedSiteTZName
    Public Property ValProfileKey() As Integer Implements IBatchCatalogRow.ValProfileKey
    Public Property RelVersion() As Integer Implements IBatchCatalogRow.RelVersion
    Public Property RelTiming() As Integer Implements IBatchCatalogRow.RelTiming
    Public Property RelStartDateTime() As Date Implements IBatchCatalogRow.RelStartDateTime
    Public Property RelEndDateTime() As Date Implements IBatchCatalogRow.RelEndDateTime
    Public Property ImageDir() As String Implements IBatchCatalogRow.ImageDir
    Public Property ActualPages() As Integer Implements IBatchCatalogRow.ActualPages
    Public Property ActualDocs() As Integer Implements IBatchCatalogRow.ActualDocs
    Public Property InternalFlags() As Integer Implements IBatchCatalogRow.InternalFlags
    Public Property Description() As String Implements IBatchCatalogRow.Description
    Public Property LockID() As String Implements IBatchCatalogRow.LockID
    Public Property NextSiteGUID() As String Implements IBatchCatalogRow.NextSiteGUID
    Public Property NextSiteName() As String Implements IBatchCatalogRow.NextSiteName
    Public Property BatchDefGuid() As String Implements IBatchCatalogRow.BatchDefGuid
    Public Property BatchType() As Integer Implements IBatchCatalogRow.BatchType
    Public Property ScanStationID() As String Implements IBatchCatalogRow.ScanStationID
    Public Property ScanUserID() As String Implements IBatchCatalogRow.ScanUserID
    Public Property Reserved01() As Integer Implements IBatchCatalogRow.Reserved01

    ''' <summary>
    ''' Defaults to True, so a row filled from a query without a HaveAccess column counts as
    ''' accessible; only SetData changes it, and the property exposes it read-only.
    ''' </summary>
    Private m_bHaveAccess As Boolean = True

    Public ReadOnly Property HaveAccess() As Boolean Implements IBatchCatalogRow.HaveAccess
        Get
            Return m_bHaveAccess
        End Get
    End Property

    ''' <summary>
    ''' Copies the current record. The batch lists carry the list columns (and HaveAccess where the
    ''' query filters by user); bAllColumns reads every column of the batch catalog.
    ''' </summary>
    Friend Sub SetData(ByVal oRecordSet As Galtarix.IKdoLib.IKdoRecordset, Optional ByVal bAllColumns As Boolean = True)
        ' Each property's current value is passed as the fallback, so a missing or NULL column
        ' leaves it unchanged; the Object that Value returns is converted to the property's type
        ' on assignment. Example: a query with no ImageDir column leaves ImageDir as Nothing.
        ExternalBatchID = Value(oRecordSet, "ExternalBatchID", ExternalBatchID)
        BatchName = Value(oRecordSet, "BatchName", BatchName)
        BatchDefID = Value(oRecordSet, "BatchDefID", BatchDefID)
        ProcessID = Value(oRecordSet, "ProcessID", ProcessID)
        State = Value(oRecordSet, "State", State)
        Priority = Value(oRecordSet, "Priority", Priority)
        ClassName = Value(oRecordSet, "ClassName", ClassName)
        CreationDate = Value(oRecordSet, "CreationDate", CreationDate)
        StationID = Value(oRecordSet, "StationID", StationID)
        ContainsErrors = Value(oRecordSet, "ContainsErrors", ContainsErrors)
        InProgressState = Value(oRecordSet, "InProgressState", InProgressState)
        InProgressString = Value(oRecordSet, "InProgressString", InProgressString)
        BatchGUID = Value(oRecordSet, "BatchGUID", BatchGUID)
        BatchType = Value(oRecordSet, "BatchType", BatchType)
        ' HaveAccess is read only when the column exists; otherwise m_bHaveAccess keeps its
        ' current value, which is True on a fresh row.
        If HasField(oRecordSet, "HaveAccess") Then m_bHaveAccess = CBool(oRecordSet.FieldValue("HaveAccess"))
        ' With bAllColumns False the fill stops here, after the list columns, and every later
        ' property keeps its current value; the Optional default is True.
        If Not bAllColumns Then Return
        CreationTimeZone = Value(oRecordSet, "CreationTimeZone", CreationTimeZone)
        CreationSiteGUID = Value(oRecordSet, "CreationSiteGUID", CreationSiteGUID)
        CreationSiteName = Value(oRecordSet, "CreationSiteName", CreationSiteName)
        CreationSiteTZName = Value(oRecordSet, "CreationSiteTZName", CreationSiteTZName)
        ReceivedDate = Value(oRecordSet, "ReceivedDate", ReceivedDate)
        ReceivedTimeZone = Value(oRecordSet, "ReceivedTimeZone", ReceivedTimeZone)
        ReceivedSiteGUID = Value(oRecordSet, "ReceivedSiteGUID", ReceivedSiteGUID)
        ReceivedSiteName = Value(oRecordSet, "ReceivedSiteName", ReceivedSiteName)
        ReceivedSiteTZName = Value(oRecordSet, "ReceivedSiteTZName", ReceivedSiteTZName)
        ValProfileKey = Value(oRecordSet, "ValProfileKey", ValProfileKey)
        RelVersion = Value(oRecordSet, "RelVersion", RelVersion)
        RelTiming = Value(oRecordSet, "RelTiming", RelTiming)
        RelStartDateTime = Value(oRecordSet, "RelStartDateTime", RelStartDateTime)
        RelEndDateTime = Value(oRecordSet, "RelEndDateTime", RelEndDateTime)
        ImageDir = Value(oRecordSet, "ImageDir", ImageDir)
        ActualPages = Value(oRecordSet, "ActualPages", ActualPages)
        ActualDocs = Value(oRecordSet, "ActualDocs", ActualDocs)
        InternalFlags = Value(oRecordSet, "InternalFlags", InternalFlags)
        Description = Value(oRecordSet, "Description", Description)
        LockID = Value(oRecordSet, "LockID", LockID)
        NextSiteGUID = Value(oRecordSet, "NextSiteGUID", NextSiteGUID)
        NextSiteName = Value(oRecordSet, "NextSiteName", NextSiteName)
        BatchDefGuid = Value(oRecordSet, "BatchDefGuid", BatchDefGuid)
        ScanStationID = Value(oRecordSet, "ScanStationID", ScanStationID)
        ScanUserID = Value(oRecordSet, "ScanUserID", ScanUserID)
        Reserved01 = Value(oRecordSet, "Reserved01", Reserved01)
        ReleasedDocs = Value(oRecordSet, "ReleasedDocs", ReleasedDocs)
        ReleasedPages = Value(oRecordSet, "ReleasedPages", ReleasedPages)
    End Sub

    ''' <summary>The value of a column, or the current value when it is missing or NULL.</summary>
    Private Shared Function Value(ByVal oRecordSet As Galtarix.IKdoLib.IKdoRecordset, ByVal strField As String, ByVal oCurrent As Object) As Object
        ' The column is read twice, once by HasField and once here. The missing test comes first
        ' because reading an absent column may throw, and DBNull is handled after it because
        ' HasField counts a NULL column as present.
        If Not HasField(oRecordSet, strField) Then Return oCurrent
        Dim oValue As Object = oRecordSet.FieldValue(strField)
        ' For example, a NULL Priority keeps the previous Priority, while a 0 replaces it.
        Return If(IsDBNull(oValue), oCurrent, oValue)
    End Function

    Private Shared Function HasField(ByVal oRecordSet As Galtarix.IKdoLib.IKdoRecordset, ByVal strField As String) As Boolean
        Try
            ' DBNull.Value is not Nothing, so a NULL column counts as present here; apart from a
            ' read that throws, only a read that returns Nothing counts as missing.
            Return oRecordSet.FieldValue(strField) IsNot Nothing
        Catch ex As Exception
            ' Any exception, whatever its cause, is taken to mean the column is absent.
            Return False
        End Try
    End Function
End Class
