' Declares the dual COM interface of a runtime session. From it, clients reach the batch, process
' and batch-field collections; create, open or fetch the next batch; and read station, user and
' install details. Enum-like arguments are Integers, and Optional defaults live in the type
' information so late-bound callers may omit them. RuntimeSession in this assembly implements each
' member by forwarding to the SDK's session and wrapping any returned object.
Imports System.Runtime.InteropServices

<Guid("8388d579-983e-41f0-b71a-96a65d622bac")> _
<ComVisible(True)> _
<InterfaceType(ComInterfaceType.InterfaceIsDual)> _
Public Interface IRuntimeSession
   WriteOnly Property ImportExportLog() As String
   ''' <summary>
   ''' With no arguments, BatchCollection sends filter 0, process 0, state 0 and user filter True.
   ''' RuntimeSession casts the three integers to the SDK's enums without a range check.
   ''' </summary>
   ReadOnly Property BatchCollection(Optional ByVal eFilterOptions As Integer = 0, _
                                     Optional ByVal nProcessID As Integer = 0, _
                                     Optional ByVal eStates As Integer = 0, _
                                     Optional ByVal bUserFilter As Boolean = True) As IBatchCollection
   ReadOnly Property ProcessCollection() As IProcessCollection
   ReadOnly Property ScanEnabled() As Boolean
   ReadOnly Property InstallPath() As String
   ReadOnly Property StationID() As String
   ReadOnly Property UserID() As String
   ReadOnly Property UserName() As String
   ReadOnly Property ServicePackVersion() As Short
   Property ProcessID() As Integer
   Function BatchCreate(ByVal strBatchClassName As String, _
                        ByVal strBatchName As String, _
                        ByVal nProcessID As Integer) As IBatch
   ''' <summary>
   ''' The defaults 7 and 2 are repeated in RuntimeSession.NextBatchGet. A caller gets whichever
   ''' declaration it binds through, so the two must be kept equal.
   ''' </summary>
   Function NextBatchGet(ByVal nRequestingProcessId As Integer, _
                         Optional ByVal eFilterOptions As Integer = 7, _
                         Optional ByVal eStates As Integer = 2) As IBatch
   Function BatchOpen(ByVal nBatchID As Integer, _
                      ByVal nProcessID As Integer) As IBatch
   Function KfxLogging(ByVal bEnabled As Boolean, _
                       ByVal strOptions As String) As Boolean
   Function CustomDataFolder(ByRef strModuleID As String) As String
   Sub LogMonitoringMessage(ByVal Message As String)
   Function SetBatchFilter(ByVal strFilterStringXML As String) As Boolean
   ReadOnly Property BatchCollectionFiltered(Optional ByVal bUserFilter As Boolean = True) As IBatchCollection
   Function NextBatchFilteredGet() As IBatch
   ReadOnly Property BatchFieldNamesCollection(Optional ByVal bUserFilter As Boolean = True) As IBatchFieldNamesCollection
   ReadOnly Property BatchFieldValuesCollection(ByVal strBatchFieldName As String) As IBatchFieldValuesCollection
   Function CanFilterOnBatchField() As Boolean
   ''' <summary>
   ''' strGUID defaults to Nothing and is forwarded unchanged to the SDK.
   ''' </summary>
   Function BatchCreate2(ByVal strBatchClassName As String, _
                        ByVal strBatchName As String, _
                        ByVal nProcessID As Integer, _
                        Optional ByVal strGUID As String = Nothing) As IBatch
End Interface
