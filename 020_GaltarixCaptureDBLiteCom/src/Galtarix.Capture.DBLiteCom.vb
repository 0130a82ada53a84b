'********************************************************************************************
' ProcessCollection (implementation of IProcessCollection)
'********************************************************************************************
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)> _
<System.Runtime.InteropServices.Guid("0f474e01-9928-4537-9963-a5444bf5b858")> _
<System.Runtime.InteropServices.ProgId("Galtarix.DBLite.ProcessCollection")> _
Public Class ProcessCollection
   Inherits Object
   Implements IProcessCollection

   ''' <summary>
   ''' Holds the wrappers built by the latest GetEnumerator call. Each call assigns a new
   ''' Collection, so an enumerator handed out earlier keeps iterating its own snapshot.
   ''' </summary>
   Private m_oCollection As Microsoft.VisualBasic.Collection
   ''' <summary>
   ''' The SDK collection that Item, Count, GetEnumerator, Refresh and the RuntimeSession setter
   ''' forward to. Only the Friend constructor sets it, and nothing reassigns it.
   ''' </summary>
   Private m_oProcessCollection As Galtarix.Capture.SDK.CustomModule.IProcessCollection

   ''' <summary>
   ''' The only parameterless constructor is private, so the class has no public default constructor
   ''' and COM clients cannot create it directly. Instances come from
   ''' Utility.CreateProcessCollection.
   ''' </summary>
   Private Sub New()
      MyBase.New()
   End Sub

   ' **********************************************************************
   ' * Constructor
   ' **********************************************************************
   Friend Sub New(ByVal oProcessCollection As Galtarix.Capture.SDK.CustomModule.IProcessCollection)
      MyBase.New()
      ' There is no null check here. Utility.CreateProcessCollection tests for Nothing before
      ' calling this constructor.
      m_oProcessCollection = oProcessCollection
   End Sub

   ' **********************************************************************
   ' * Property:   RuntimeSession
   ' * Purpose:    Write Only
   ' * Parameters: None
   ' **********************************************************************
   Public WriteOnly Property RuntimeSession() As IRuntimeSession Implements IProcessCollection.RuntimeSession
      Set(ByVal Value As IRuntimeSession)
         Dim oRuntimeSession As RuntimeSession
         ' DirectCast needs the concrete RuntimeSession wrapper from this assembly. Any other
         ' IRuntimeSession implementation raises InvalidCastException, and Nothing passes the cast
         ' but makes the next line throw NullReferenceException.
         oRuntimeSession = DirectCast(Value, RuntimeSession)
         ' The SDK collection takes the SDK session, not the COM wrapper, so the wrapped object is
         ' taken out through the Friend UnderlyingObject property before it is assigned.
         m_oProcessCollection.RuntimeSession = oRuntimeSession.UnderlyingObject()
      End Set
   End Property

   ' **********************************************************************
   ' * Property:   Item
   ' * Parameters: vntIndexKey [IN]
   ' **********************************************************************
   Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IProcess
      Get
         Dim oNetProcess As Galtarix.Capture.SDK.CustomModule.IProcess
         ' vntIndexKey goes unchanged to the SDK collection's default member. The SDK decides
         ' whether it is read as a position or a key, and what an unknown key does.
         oNetProcess = m_oProcessCollection(vntIndexKey)
         ' When the SDK returns Nothing, the COM caller gets Nothing rather than an empty wrapper.
         Return Utility.CreateProcess(oNetProcess)
      End Get
   End Property

   ' **********************************************************************
   ' * Property:   Count
   ' * Purpose:    Get the number of items in the collection
   ' * Parameters: None
   ' **********************************************************************
   Public ReadOnly Property Count() As Integer Implements IProcessCollection.Count
      Get
         ' The count is read live from the SDK on every call and is not cached. After a Refresh it
         ' can differ from the number of items an earlier GetEnumerator snapshot yields.
         Return m_oProcessCollection.Count()
      End Get
   End Property

   ' **********************************************************************
   ' * Method:     GetEnumerator
   ' * Parameters: None
   ' **********************************************************************
   Public Function GetEnumerator() As System.Collections.IEnumerator Implements IProcessCollection.GetEnumerator
      ' A fresh Collection per call means each enumeration reflects the SDK collection as it is
      ' when enumeration starts. For three SDK processes it holds three Process wrappers, in the
      ' SDK's order.
      m_oCollection = New Microsoft.VisualBasic.Collection

      Dim oProcess As Galtarix.Capture.SDK.CustomModule.IProcess
      Dim oProcessEnumerator As System.Collections.IEnumerator
      Dim oProcessEnumerable As System.Collections.IEnumerable
      ' The SDK interface is treated as IEnumerable so For Each can walk it. The cast throws
      ' InvalidCastException if the SDK object does not implement IEnumerable.
      oProcessEnumerable = DirectCast(m_oProcessCollection, System.Collections.IEnumerable)

      For Each oProcess In oProcessEnumerable
         ' Each SDK item is wrapped before it is stored, so enumeration hands COM clients Process
         ' wrappers, not raw SDK objects.
         m_oCollection.Add(Utility.CreateProcess(oProcess))
      Next

      ' The returned enumerator walks the VB Collection, not the SDK. Later changes in the SDK are
      ' not seen until GetEnumerator is called again.
      oProcessEnumerator = m_oCollection.GetEnumerator()
      Return oProcessEnumerator
   End Function

   ' **********************************************************************
   ' * Method:     Refresh
   ' * Parameters: None
   ' **********************************************************************
   Public Sub Refresh() Implements IProcessCollection.Refresh
      ' Refresh acts on the SDK collection only. The snapshot in m_oCollection is left untouched
      ' and is rebuilt at the next GetEnumerator call.
      m_oProcessCollection.Refresh()
   End Sub

   ' **********************************************************************
   ' * Method:     Add
   ' * Parameters: oProcess [IN]
   ' **********************************************************************
   Public Sub Add(ByVal oProcess As IProcess) Implements IProcessCollection.Add
   End Sub

   ' **********************************************************************
   ' * Method:     Remove
   ' * Parameters: vntIndexKey [IN]
   ' **********************************************************************
   Public Sub Remove(ByVal vntIndexKey As Object) Implements IProcessCollection.Remove
   End Sub

End Class

'********************************************************************************************
' PublishedBatchClass
'********************************************************************************************
<System.Runtime.InteropServices.ProgId("Galtarix.DBLite.PublishedBatchClass")> _
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)> _
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Runtime.InteropServices.Guid("7c766a69-5c86-475d-bf9e-9806d9fa8326")> _
Public Class PublishedBatchClass
   Implements IPublishedBatchClass

   ''' <summary>
   ''' Private, so COM sees no public default constructor. Instances come from
   ''' Utility.CreatePublishedBatchClass.
   ''' </summary>
   Private Sub New()
      MyBase.New()
   End Sub

   ' **********************************************************************
   ' * Constructor
   ' **********************************************************************
   Friend Sub New(ByRef oPublishedBatchClass As Galtarix.Capture.SDK.CustomModule.IPublishedBatchClass)
      MyBase.New()
      ' The ByRef argument is only read, never reassigned. The reference is stored without a null
      ' check, because Utility.CreatePublishedBatchClass performs that check first.
      m_oPublishedBatchClass = oPublishedBatchClass
   End Sub

   ' **********************************************************************
   ' * Member Variables and Properties related to underlying SDK
   ' **********************************************************************
   Friend ReadOnly Property UnderlyingObject() As Galtarix.Capture.SDK.CustomModule.IPublishedBatchClass
      Get
         ' Friend members are not part of the COM-visible surface. Code in this assembly can reach
         ' the SDK object through this property, while COM clients see only IPublishedBatchClass.
         Return Me.m_oPublishedBatchClass
      End Get
   End Property

   ''' <summary>
   ''' Set only by the Friend constructor. Name reads and writes through it.
   ''' </summary>
   Private m_oPublishedBatchClass As Galtarix.Capture.SDK.CustomModule.IPublishedBatchClass

   ' **********************************************************************
   ' * Property:   Name
   ' * Parameters: None
   ' **********************************************************************
   Public Property Name() As String Implements IPublishedBatchClass.Name
      Get
         ' No local copy of the name is kept, so the value returned is whatever the SDK object
         ' reports at that moment.
         Return m_oPublishedBatchClass.Name
      End Get
      Set(ByVal Value As String)
         ' The write goes straight to the SDK object. Any validation or persistence is whatever
         ' the SDK does.
         m_oPublishedBatchClass.Name() = Value
      End Set
   End Property

End Class


'********************************************************************************************
' PublishedBatchClassCollection
'********************************************************************************************
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)> _
<System.Runtime.InteropServices.ProgId("Galtarix.DBLite.PublishedBatchClassCollection")> _
<System.Runtime.InteropServices.Guid("709061c2-12df-4680-9cc6-258b8c314b60")> _
Public Class PublishedBatchClassCollection
   Implements IPublishedBatchClassCollection

   ''' <summary>
   ''' Private, so COM cannot create the collection directly. Instances come from
   ''' Utility.CreatePublishedBatchClassCollection.
   ''' </summary>
   Private Sub New()
      MyBase.New()
   End Sub

   ' **********************************************************************
   ' * Constructor
   ' **********************************************************************
   Friend Sub New(ByRef oPublishedBatchClassCollection As Galtarix.Capture.SDK.CustomModule.IPublishedBatchClassCollection)
      MyBase.New()
      ' Stored without a null check. Utility.CreatePublishedBatchClassCollection passes only
      ' collections that are not Nothing.
      m_oPublishedBatchClassCollection = oPublishedBatchClassCollection
   End Sub

   ' **********************************************************************
   ' * Member Variables and Properties related to underlying SDK
   ' **********************************************************************
   Private m_oPublishedBatchClassCollection As Galtarix.Capture.SDK.CustomModule.IPublishedBatchClassCollection

   ''' <summary>
   ''' Snapshot of wrapped batch classes, replaced with a new Collection on each GetEnumerator call.
   ''' </summary>
   Private m_oCollection As Microsoft.VisualBasic.Collection

   ' **********************************************************************
   ' * Property:   Item
   ' * Parameters: vntIndexKey [IN]
   ' **********************************************************************
   Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IPublishedBatchClass
      Get
         Dim oNetPublishedBatchClass As Galtarix.Capture.SDK.CustomModule.IPublishedBatchClass
         ' The key is handed as given to the SDK collection's default member, which decides how it
         ' is interpreted.
         oNetPublishedBatchClass = m_oPublishedBatchClassCollection(vntIndexKey)
         ' Nothing from the SDK reaches the COM caller as Nothing.
         Return Utility.CreatePublishedBatchClass(oNetPublishedBatchClass)
      End Get
   End Property

   ' **********************************************************************
   ' * Property:   Count
   ' * Purpose:    Get the number of items in the collection
   ' * Parameters: None
   ' **********************************************************************
   Public ReadOnly Property Count() As Integer Implements IPublishedBatchClassCollection.Count
      Get
         ' A live count from the SDK, read on every call.
         Return m_oPublishedBatchClassCollection.Count()
      End Get
   End Property

   ' **********************************************************************
   ' * Method:     GetEnumerator
   ' * Parameters: None
   ' **********************************************************************
   Public Function GetEnumerator() As System.Collections.IEnumerator Implements IPublishedBatchClassCollection.GetEnumerator

      ' Each enumeration starts from a new Collection, so it reflects the SDK collection as it is
      ' when enumeration begins.
      m_oCollection = New Microsoft.VisualBasic.Collection

      Dim oBatchClass As Galtarix.Capture.SDK.CustomModule.IPublishedBatchClass
      Dim oPublishedBatchClassEnumerator As System.Collections.IEnumerator
      Dim oPublishedBatchClassEnumerable As System.Collections.IEnumerable
      ' The cast lets For Each walk the SDK collection. It throws InvalidCastException if the SDK
      ' object is not IEnumerable.
      oPublishedBatchClassEnumerable = DirectCast(m_oPublishedBatchClassCollection, System.Collections.IEnumerable)

      For Each oBatchClass In oPublishedBatchClassEnumerable
         ' Every SDK batch class is wrapped first, so enumeration yields PublishedBatchClass
         ' objects rather than SDK objects.
         m_oCollection.Add(Utility.CreatePublishedBatchClass(oBatchClass))
      Next


      oPublishedBatchClassEnumerator = m_oCollection.GetEnumerator()
      Return oPublishedBatchClassEnumerator
   End Function

   ' **********************************************************************
   ' * Method:     Refresh
   ' * Parameters: bUserFilter [IN]
   ' **********************************************************************
   Public Sub Refresh(Optional ByRef bUserFilter As Boolean = True) Implements IPublishedBatchClassCollection.Refresh
      ' Calling Refresh with no argument forwards True. The local snapshot stays as it is until
      ' the next GetEnumerator call.
      m_oPublishedBatchClassCollection.Refresh(bUserFilter)
   End Sub

   ' **********************************************************************
   ' * Method:     Add
   ' * Parameters: oBatch [IN]
   ' **********************************************************************
   Public Sub Add(ByVal oBatch As IPublishedBatchClass) Implements IPublishedBatchClassCollection.Add
   End Sub

   ' **********************************************************************
   ' * Method:     Remove
   ' * Parameters: vntIndexKey [IN]
   ' **********************************************************************
   Public Sub Remove(ByRef vntIndexKey As Object) Implements IPublishedBatchClassCollection.Remove
   End Sub

End Class

'********************************************************************************************
' RuntimeSession
'********************************************************************************************
<System.Runtime.InteropServices.ComVisible(True)> _
<System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)> _
<System.Runtime.InteropServices.ComSourceInterfaces(GetType(BatchAvailableEvent))> _
<System.Runtime.InteropServices.Guid("140a4983-45ca-4da3-ada9-0e8a7639439b")> _
<System.Runtime.InteropServices.ProgId("Galtarix.DBLite.RuntimeSession")> _
Public Class RuntimeSession
   Implements IRuntimeSession

   ''' <summary>
   ''' Re-raised from the SDK session's BatchAvailable. The class lists BatchAvailableEvent as its
   ''' COM source interface, so COM sinks receive this as that interface's BatchAvailable method.
   ''' That requires this event's name and parameterless signature to match the interface method.
   ''' </summary>
   Public Event BatchAvailable As BatchAvailableDelegate

   ''' <summary>
   ''' Private, so COM cannot create a session wrapper. One must be made by code in this assembly
   ''' through the Friend constructor.
   ''' </summary>
   Private Sub New()
      MyBase.New()
   End Sub

   ' **********************************************************************
   ' * Constructor
   ' **********************************************************************
   Friend Sub New(ByRef oRuntimeSession As Galtarix.Capture.SDK.CustomModule.IRuntimeSession)
      MyBase.New()
      ' Assigning the WithEvents field also attaches m_oRuntimeSession_BatchAvailable to the SDK
      ' session's event. There is no null check, so with Nothing every forwarding member throws
      ' NullReferenceException.
      m_oRuntimeSession = oRuntimeSession
   End Sub

   ' **********************************************************************
   ' * Member Variables and Properties related to underlying SDK
   ' **********************************************************************
   Friend ReadOnly Property UnderlyingObject() As Galtarix.Capture.SDK.CustomModule.IRuntimeSession
      Get
         ' ProcessCollection.RuntimeSession uses this to hand the SDK session, not this wrapper,
         ' to the SDK process collection.
         Return Me.m_oRuntimeSession
      End Get
   End Property

   ''' <summary>
   ''' WithEvents lets the Handles clause on m_oRuntimeSession_BatchAvailable subscribe to the SDK
   ''' session. Every assignment to this field moves that subscription to the new object.
   ''' </summary>
   Private WithEvents m_oRuntimeSession As Galtarix.Capture.SDK.CustomModule.IRuntimeSession

   ''' <summary>
   ''' Unlike UnderlyingObject, this property can replace the wrapped session. After a set, every
   ''' forwarding member and the BatchAvailable relay work with the new SDK object.
   ''' </summary>
   Friend Property InternalValue() As Galtarix.Capture.SDK.CustomModule.IRuntimeSession
      Get
         Return m_oRuntimeSession
      End Get
      Set(ByVal Value As Galtarix.Capture.SDK.CustomModule.IRuntimeSession)
         ' Setting the WithEvents field detaches the handler from the old session and attaches it
         ' to the new one. Assigning Nothing leaves no event source.
         m_oRuntimeSession = Value
      End Set
   End Property


   ' **********************************************************************
   ' * Property:   ImportExportLog
   ' * Purpose:    Allows you to specify the file path and name of a log file in 
   ' *             which to record XML error information encountered during the 
   ' *             import or export of data.
   ' * Parameters: None
   ' **********************************************************************
   Public WriteOnly Property ImportExportLog() As String Implements IRuntimeSession.ImportExportLog
      Set(ByVal Value As String)
         ' The path is passed to the SDK session and not stored here, so it cannot be read back
         ' through this wrapper.
         m_oRuntimeSession.ImportExportLog = Value
      End Set
   End Property


   ' **********************************************************************
   ' * Property:   PublishedBatchClassCollection
   ' * Parameters: bUserFilter [IN]
   ' **********************************************************************
   Public ReadOnly Property PublishedBatchClassCollection(Optional ByVal bUserFilter As Boolean = True) As IPublishedBatchClassCollection
      Get
         Dim oNetPublishedBatchClassCollection As Galtarix.Capture.SDK.CustomModule.IPublishedBatchClassCollection
         ' bUserFilter defaults to True and is forwarded unchanged.
         oNetPublishedBatchClassCollection = m_oRuntimeSession.PublishedBatchClassCollection(bUserFilter)
         ' A new wrapper is created on each read. Nothing from the SDK yields Nothing.
         Return Utility.CreatePublishedBatchClassCollection(oNetPublishedBatchClassCollection)
      End Get
   End Property

   ' **********************************************************************
   ' * Property:   BatchCollection
   ' * Purpose:    Get the list of visible batches according to filter options
   ' * Parameters: eFilterOptions [IN]
   ' *             nProcessID [IN] if nProcessID is set and the options specify a process filter option,
   ' *             then the batchCollection will contain batches that
   ' *             filter in or out based on the specified criteria
   ' * Parameters: eStates [IN] if the options specify a state filter option,
   ' *             then the batch collection will contain batches
   ' *             filter in or out based on the specified criteria
   ' **********************************************************************
   Public ReadOnly Property BatchCollection(Optional ByVal eFilterOptions As Integer = 0, _
                                            Optional ByVal nProcessID As Integer = 0, _
                                            Optional ByVal eStates As Integer = 0, _
                                            Optional ByVal bUserFilter As Boolean = True) As IBatchCollection Implements IRuntimeSession.BatchCollection
      Get
         Dim oNetBatchCollection As Galtarix.Capture.SDK.CustomModule.IBatchCollection
         ' The COM interface takes plain Integers, so they are converted here to the SDK's
         ' KfxDbFilter and KfxDbState enums. CType to an enum does no range check, so any integer
         ' reaches the SDK as given. With no arguments the call sends 0, 0, 0 and True.
         oNetBatchCollection = m_oRuntimeSession.get_BatchCollection(CType(eFilterOptions, Galtarix.Capture.SDK.CustomModule.KfxDbFilter), _
                                                                  nProcessID, _
                                                                  CType(eStates, Galtarix.Capture.SDK.CustomModule.KfxDbState), _
                                                                  bUserFilter)
         ' The result is wrapped anew on each read, or Nothing is returned if the SDK returns
         ' Nothing.
         Return Utility.CreateBatchCollection(oNetBatchCollection)
      End Get
   End Property

   ' **********************************************************************
   ' * Property:   ProcessCollection
   ' * Parameters: None
   ' **********************************************************************
   Public ReadOnly Property ProcessCollection() As IProcessCollection Implements IRuntimeSession.ProcessCollection
      Get
         Dim oNetProcessCollection As Galtarix.Capture.SDK.CustomModule.IProcessCollection
         oNetProcessCollection = m_oRuntimeSession.ProcessCollection
         ' Each read builds a new ProcessCollection wrapper, so two reads return distinct COM
         ' objects. Nothing from the SDK returns Nothing.
         Return Utility.CreateProcessCollection(oNetProcessCollection)
      End Get
   End Property

   ' **********************************************************************
   ' * Property:   ScanEnabled
   ' * Parameters: None
   ' **********************************************************************
   Public ReadOnly Property ScanEnabled() As Boolean Implements IRuntimeSession.ScanEnabled
      Get
         ' This and the following read-only properties pass the SDK session's values straight
         ' through and keep no local copies.
         Return m_oRuntimeSession.ScanEnabled
      End Get
   End Property

   ' **********************************************************************
   ' * Property:   InstallPath
   ' * Parameters: None
   ' **********************************************************************
   Public ReadOnly Property InstallPath() As String Implements IRuntimeSession.InstallPath
      Get
         Return m_oRuntimeSession.InstallPath
      End Get
   End Property

   ' **********************************************************************
   ' * Property:   StationID
   ' * Parameters: None
   ' **********************************************************************
   Public ReadOnly Property StationID() As String Implements IRuntimeSession.StationID
      Get
         Return m_oRuntimeSession.StationID
      End Get
   End Property

   ' **********************************************************************
   ' * Property:   UserID
   ' * Parameters: None
   ' **********************************************************************
   Public ReadOnly Property UserID() As String Implements IRuntimeSession.UserID
      Get
         Return m_oRuntimeSession.UserID
      End Get
   End Property

   ' **********************************************************************
   ' * Property:   UserName
   ' * Parameters: None
   ' **********************************************************************
   Public ReadOnly Property UserName() As String Implements IRuntimeSession.UserName
      Get
         Return m_oRuntimeSession.UserName
      End Get
   End Property

   ' **********************************************************************
   ' * Property:   ServicePackVersion 
   ' * Parameters: None
   ' **********************************************************************
   Public ReadOnly Property ServicePackVersion() As Short Implements IRuntimeSession.ServicePackVersion
      Get
         Return m_oRuntimeSession.ServicePackVersion
      End Get
   End Property

   ' **********************************************************************
   ' * Property:   ProcessID
   ' * Parameters: None
   ' **********************************************************************
   Public Property ProcessID() As Integer Implements IRuntimeSession.ProcessID
      Get
         ' Read from the SDK on every call. The wrapper keeps no process ID of its own.
         Return m_oRuntimeSession.ProcessID()
      End Get
      Set(ByVal Value As Integer)
         ' The value is set on the SDK session itself, not stored in this wrapper.
         m_oRuntimeSession.ProcessID() = Value
      End Set
   End Property

   ' **********************************************************************
   ' * Method:     BatchCreate
   ' * Parameters: strBatchClassName [IN]
   ' * Parameters: strBatchName [IN]
   ' * Parameters: nProcessID [IN]
   ' **********************************************************************
   Public Function BatchCreate(ByVal strBatchClassName As String, _
                               ByVal strBatchName As String, _
                               ByVal nProcessID As Integer) As IBatch _
      Implements IRuntimeSession.BatchCreate

      Dim oNetBatch As Galtarix.Capture.SDK.CustomModule.IBatch
      ' The arguments go to the SDK unchanged. The created batch comes back wrapped, or as Nothing
      ' when the SDK returns Nothing.
      oNetBatch = m_oRuntimeSession.BatchCreate(strBatchClassName, _
                                                strBatchName, _
                                                nProcessID)
      Return Utility.CreateBatch(oNetBatch)
   End Function

   ' **********************************************************************
   ' * Method:     NextBatchGet
   ' * Purpose:    Get next available batch in the specified process queue
   ' * Parameters: nRequestingProcessId [IN]
   ' *             eFilterOptions [IN]
   ' *             eStates [IN]
   ' **********************************************************************
   Public Function NextBatchGet(ByVal nRequestingProcessId As Integer, _
                                Optional ByVal eFilterOptions As Integer = 7, _
                                Optional ByVal eStates As Integer = 2) As IBatch _
      Implements IRuntimeSession.NextBatchGet

      Dim oNetBatch As Galtarix.Capture.SDK.CustomModule.IBatch
      ' The defaults 7 and 2 match IRuntimeSession's declaration. Like the arguments of
      ' BatchCollection, they are converted to the SDK enums without a range check.
      oNetBatch = m_oRuntimeSession.NextBatchGet(nRequestingProcessId, _
                                                  CType(eFilterOptions, Galtarix.Capture.SDK.CustomModule.KfxDbFilter), _
                                                  CType(eStates, Galtarix.Capture.SDK.CustomModule.KfxDbState))

      ' A Nothing result from the SDK reaches the COM caller as Nothing rather than as a wrapper,
      ' so callers must test for it.
      Return Utility.CreateBatch(oNetBatch)
   End Function

   ' **********************************************************************
   ' * Method:     BatchOpen
   ' * Purpose:    Retrieve the connection to a particular batch
   ' * Parameters: lBatchID [IN]
   ' * Parameters: lRequestingProcessId [IN]
   ' **********************************************************************
   Public Function BatchOpen(ByVal lBatchID As Integer, _
                             ByVal lRequestingProcessId As Integer) As IBatch _
      Implements IRuntimeSession.BatchOpen

      Dim oNetBatch As Galtarix.Capture.SDK.CustomModule.IBatch
      ' Both IDs are passed as given. The SDK's batch is wrapped, or Nothing is returned.
      oNetBatch = m_oRuntimeSession.BatchOpen(lBatchID, lRequestingProcessId)
      Return Utility.CreateBatch(oNetBatch)
   End Function

   ' **********************************************************************
   ' * Method:     KfxLogging
   ' * Parameters: bEnabled [IN]
   ' * Parameters: strOptions [IN]
   ' **********************************************************************
   Public Function KfxLogging(ByVal bEnabled As Boolean, _
                              ByVal strOptions As String) As Boolean _
          Implements IRuntimeSession.KfxLogging
      ' The SDK's Boolean result is returned unchanged.
      Return m_oRuntimeSession.KfxLogging(bEnabled, strOptions)
   End Function

   ' **********************************************************************
   ' * Method:     CustomDataFolder
   ' * Parameters: strModuleID [IN]/[OUT]
   ' **********************************************************************
   Public Function CustomDataFolder(ByRef strModuleID As String) As String Implements IRuntimeSession.CustomDataFolder
      ' strModuleID is declared ByRef to match IRuntimeSession.CustomDataFolder and is handed to
      ' the SDK as given. The folder string comes straight from the SDK.
      Return m_oRuntimeSession.CustomDataFolder(strModuleID)
   End Function

   ' **********************************************************************
   ' * Method:     LogMonitoringMessage
   ' * Parameters: Message [IN]
   ' **********************************************************************
   Public Sub LogMonitoringMessage(ByVal Message As String) Implements IRuntimeSession.LogMonitoringMessage
      ' Forwarded as is. The wrapper itself logs nothing.
      m_oRuntimeSession.LogMonitoringMessage(Message)
   End Sub

   ' **********************************************************************
   ' * Method:     SetBatchFilter
   ' * Purpose:    Set a filter for the batch events to monitor
   ' * Parameters: strFilterStringXML [IN]
   ' **********************************************************************
   Public Function SetBatchFilter(ByVal strFilterStringXML As String) As Boolean Implements IRuntimeSession.SetBatchFilter
      ' The filter XML is passed to the SDK session and not kept here. The SDK's Boolean result is
      ' returned unchanged.
      Return m_oRuntimeSession.SetBatchFilter(strFilterStringXML)
   End Function
   

   ' **********************************************************************
   ' * Property:   BatchCollectionFiltered
   ' * Parameters: bUserFilter [IN]
   ' **********************************************************************
   Public ReadOnly Property BatchCollectionFiltered(Optional ByVal bUserFilter As Boolean = True) As IBatchCollection Implements IRuntimeSession.BatchCollectionFiltered
      Get
         Dim oNetBatchCollection As Galtarix.Capture.SDK.CustomModule.IBatchCollection
         ' bUserFilter is forwarded. The SDK collection is wrapped anew on each read, or Nothing
         ' is returned.
         oNetBatchCollection = m_oRuntimeSession.get_BatchCollectionFiltered(bUserFilter)
         Return Utility.CreateBatchCollection(oNetBatchCollection)
      End Get
   End Property

   ' **********************************************************************
   ' * Method:     NextBatchFilteredGet()
   ' * Purpose:    Get next available batch in the specified process based on the designated filter
   ' * Parameters: none
   ' **********************************************************************
   Public Function NextBatchFilteredGet() As IBatch _
      Implements IRuntimeSession.NextBatchFilteredGet

      Dim oNetBatch As Galtarix.Capture.SDK.CustomModule.IBatch
      ' Takes no arguments, so the SDK session alone chooses the batch. The result is wrapped, or
      ' Nothing.
      oNetBatch = m_oRuntimeSession.NextBatchFilteredGet()

      Return Utility.CreateBatch(oNetBatch)
   End Function


   ' **********************************************************************
   ' * Property:   BatchFieldNamesCollection
   ' * Purpose:    Returns a list of batch fields meta data values
   ' * Parameters: bUserFilter [IN]
   ' **********************************************************************
   Public ReadOnly Property BatchFieldNamesCollection(Optional ByVal bUserFilter As Boolean = True) As IBatchFieldNamesCollection _
      Implements IRuntimeSession.BatchFieldNamesCollection

      Get
         Dim oNetBatchFieldNametCollection As Galtarix.Capture.SDK.CustomModule.IBatchFieldNamesCollection
         ' A new wrapper on every read. Nothing from the SDK stays Nothing.
         oNetBatchFieldNametCollection = m_oRuntimeSession.get_BatchFieldNamesCollection(bUserFilter)
         Return Utility.CreateBatchFieldNamesCollection(oNetBatchFieldNametCollection)
      End Get
   End Property

   ' **********************************************************************
   ' * Property:   BatchFieldValuesCollection
   ' * Purpose:    Given a metadata name, enumerate or get the values
   ' * Parameters: strBatchFieldName [IN] - the name of the meta data field to filter
   ' **********************************************************************
   Public ReadOnly Property BatchFieldValuesCollection(ByVal strBatchFieldName As String) As IBatchFieldValuesCollection _
      Implements IRuntimeSession.BatchFieldValuesCollection

      Get
         Dim oNetBatchFieldValuesCollection As Galtarix.Capture.SDK.CustomModule.IBatchFieldValuesCollection
         ' The field name goes to the SDK unchanged. The values collection is wrapped on each read
         ' or returned as Nothing.
         oNetBatchFieldValuesCollection = m_oRuntimeSession.get_BatchFieldValuesCollection(strBatchFieldName)
         Return Utility.CreateBatchFieldValuesCollection(oNetBatchFieldValuesCollection)
      End Get
   End Property

   ' **********************************************************************
   ' * Event:      BatchAvailable
   ' * Purpose:    Raises BatchAvailable when the underlying session
   '               reports that a batch is available.
   '               Note that the event does not have to be in the interface.
   ' * Parameters: None
   ' **********************************************************************
   Private Sub m_oRuntimeSession_BatchAvailable() Handles m_oRuntimeSession.BatchAvailable
      ' Runs on whatever thread the SDK session raises its event on. RaiseEvent does nothing when
      ' no handler is attached.
      RaiseEvent BatchAvailable()
   End Sub

   ' **********************************************************************
   ' * Method:     CanFilterOnBatchField
   ' * Purpose:    Returns a value indicating that a filter can
   ' *             be set on the batch fields collection
   ' * Parameters: none
   ' **********************************************************************
   Public Function CanFilterOnBatchField() As Boolean _
      Implements IRuntimeSession.CanFilterOnBatchField
      ' The SDK's answer is returned unchanged.
      Return m_oRuntimeSession.CanFilterOnBatchField()
   End Function

   ''' <summary>
   ''' Parameters without a modifier are ByVal. strGUID defaults to Nothing, matching
   ''' IRuntimeSession.BatchCreate2, and reaches the SDK unchanged.
   ''' </summary>
   Public Function BatchCreate2(strBatchClassName As String, strBatchName As String, nProcessID As Integer, Optional strGUID As String = Nothing) As IBatch Implements IRuntimeSession.BatchCreate2
      Dim oNetBatch As Galtarix.Capture.SDK.CustomModule.IBatch
      oNetBatch = m_oRuntimeSession.BatchCreate2(strBatchClassName,
                                                strBatchName,
                                                nProcessID,
                                                strGUID)
      ' Wrapped like BatchCreate, so Nothing from the SDK becomes Nothing.
      Return Utility.CreateBatch(oNetBatch)
   End Function
End Class
