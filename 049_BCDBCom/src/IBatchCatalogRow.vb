' Declares the dual COM interface for one batch catalog record under a fixed GUID, so late-bound
' clients using IDispatch and early-bound vtable clients see the same members. Every property is
' read-write except HaveAccess, which is get-only.
Imports System.Runtime.InteropServices

< _
 Guid("E459A108-07CF-44E3-B433-6CABD05FEE68"), _
 ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual) _
 > _
Public Interface IBatchCatalogRow
    ''' <summary>
    ''' Vtable slots follow the order of declaration, so new members go at the end and existing ones
    ''' keep their place; otherwise compiled COM clients call the wrong slot.
    ''' </summary>
    Property ExternalBatchID() As Integer
    Property BatchName() As String
    Property BatchDefID() As Integer
    Property ProcessID() As Integer
    Property State() As Integer
    Property Priority() As Integer
    Property ClassName() As String
    ''' <summary>
    ''' CreationDate begins a group of date, integer time zone, site GUID, site name and site
    ''' time-zone name, and the Received properties repeat that group.
    ''' </summary>
    Property CreationDate() As Date
    Property StationID() As String
    Property ContainsErrors() As Boolean
    ''' <summary>
    ''' This is the one member without a setter, so COM clients can read it but cannot assign it.
    ''' </summary>
    ReadOnly Property HaveAccess() As Boolean
    Property InProgressState() As Integer
    Property InProgressString() As String
    Property BatchGUID() As String
    Property CreationTimeZone() As Integer
    Property CreationSiteGUID() As String
    Property CreationSiteName() As String
    Property CreationSiteTZName() As String
    Property ReceivedDate() As Date
    Property ReceivedTimeZone() As Integer
    Property ReceivedSiteGUID() As String
    Property ReceivedSiteName() As String
    Property ReceivedSiteTZName() As String
    Property ValProfileKey() As Integer
    Property RelVersion() As Integer
    Property RelTiming() As Integer
    Property RelStartDateTime() As Date
    Property RelEndDateTime() As Date
    Property ImageDir() As String
    Property ActualPages() As Integer
    Property ActualDocs() As Integer
    Property InternalFlags() As Integer
    Property Description() As String
    Property LockID() As String
    Property NextSiteGUID() As String
    Property NextSiteName() As String
    Property BatchDefGuid() As String
    Property BatchType() As Integer
    Property ScanStationID() As String
    Property ScanUserID() As String
    Property Reserved01() As Integer
End Interface
