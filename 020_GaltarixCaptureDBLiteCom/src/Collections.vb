Imports System.Collections
Imports System.Runtime.InteropServices

''' <summary>COM face of a collection of batches; the batches come back wrapped.</summary>
<ComVisible(True)> _
<ClassInterface(ClassInterfaceType.None)> _
<Guid("c4f7bcd5-9c6a-4c4c-acb9-cf0c6391f5aa")> _
<ProgId("Galtarix.DBLite.BatchCollection")> _
Public Class BatchCollection
   Implements IBatchCollection

   ''' <summary>
   ''' The SDK collection each member passes its call to; the constructor sets it once.
   ''' </summary>
   Private ReadOnly m_oBatchCollection As Galtarix.Capture.SDK.CustomModule.IBatchCollection

   ''' <summary>
   ''' The constructor is Friend and takes an argument, so COM clients cannot create this class
   ''' themselves and get it only from this library's code.
   ''' </summary>
   Friend Sub New(ByVal oBatchCollection As Galtarix.Capture.SDK.CustomModule.IBatchCollection)
      MyBase.New()
      m_oBatchCollection = oBatchCollection
   End Sub

   Public Sub Refresh(ByVal eFilterOptions As Integer, ByVal nProcessID As Integer, ByVal eStates As Integer, Optional ByVal bUserFilter As Boolean = True) Implements IBatchCollection.Refresh
      ' The integers are cast to the SDK's KfxDbFilter and KfxDbState enums without a range check,
      ' so a number outside those enums is passed on unchanged; bUserFilter defaults to True, as
      ' in BatchFieldNamesCollection.Refresh.
      m_oBatchCollection.Refresh(CType(eFilterOptions, Galtarix.Capture.SDK.CustomModule.KfxDbFilter), nProcessID, CType(eStates, Galtarix.Capture.SDK.CustomModule.KfxDbState), bUserFilter)
   End Sub

   Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IBatch
      Get
         ' The key goes to the SDK collection's default member unchanged, and the batch it returns
         ' reaches the client only after Utility.CreateBatch has wrapped it.
         Return Utility.CreateBatch(m_oBatchCollection(vntIndexKey))
      End Get
   End Property

   Public ReadOnly Property Count() As Integer Implements IBatchCollection.Count
      Get
         Return m_oBatchCollection.Count
      End Get
   End Property

   ''' <summary>
   ''' The enumeration is a snapshot: every batch is wrapped and stored in a VB Collection before
   ''' the first item is handed out. A change to the SDK collection after this call does not show in
   ''' the enumerator, and a large collection costs one wrapper per batch up front.
   ''' </summary>
   Public Function GetEnumerator() As IEnumerator Implements IBatchCollection.GetEnumerator
      Dim oBatches As New Microsoft.VisualBasic.Collection
      For Each oBatch As Galtarix.Capture.SDK.CustomModule.IBatch In m_oBatchCollection
         oBatches.Add(Utility.CreateBatch(oBatch))
      Next
      Return oBatches.GetEnumerator()
   End Function

   Public Sub Add(ByVal oBatch As IBatch) Implements IBatchCollection.Add
   End Sub

   Public Sub Remove(ByVal vntIndexKey As Object) Implements IBatchCollection.Remove
   End Sub
End Class

''' <summary>COM face of a process (module) of the installation.</summary>
<ComVisible(True)> _
<ClassInterface(ClassInterfaceType.None)> _
<Guid("1569da61-060e-41d1-bd5d-e941c84484ee")> _
<ProgId("Galtarix.DBLite.Process")> _
Public Class Process
   Implements IProcess

   ''' <summary>
   ''' Every property below reads through to this SDK process on each get; nothing is cached, so a
   ''' value always reflects the SDK object at the time of the read.
   ''' </summary>
   Private ReadOnly m_oProcess As Galtarix.Capture.SDK.CustomModule.IProcess

   ''' <summary>
   ''' The constructor is Friend, like the other wrappers here, so instances come only from this
   ''' library's code.
   ''' </summary>
   Friend Sub New(ByVal oProcess As Galtarix.Capture.SDK.CustomModule.IProcess)
      MyBase.New()
      m_oProcess = oProcess
   End Sub

   Public ReadOnly Property ProcessID() As Integer Implements IProcess.ProcessID
      Get
         Return m_oProcess.ProcessID
      End Get
   End Property

   Public ReadOnly Property Name() As String Implements IProcess.Name
      Get
         Return m_oProcess.Name
      End Get
   End Property

   Public ReadOnly Property VersionNumber() As Integer Implements IProcess.VersionNumber
      Get
         Return m_oProcess.VersionNumber
      End Get
   End Property

   Public ReadOnly Property Description() As String Implements IProcess.Description
      Get
         Return m_oProcess.Description
      End Get
   End Property

   Public ReadOnly Property FilterName() As String Implements IProcess.FilterName
      Get
         Return m_oProcess.FilterName
      End Get
   End Property

   Public ReadOnly Property Program() As String Implements IProcess.Program
      Get
         Return m_oProcess.Program
      End Get
   End Property

   Public ReadOnly Property CommandLineParameters() As String Implements IProcess.CommandLineParameters
      Get
         Return m_oProcess.CommandLineParameters
      End Get
   End Property

   Public ReadOnly Property SetupCommandLineParameters() As String Implements IProcess.SetupCommandLineParameters
      Get
         Return m_oProcess.SetupCommandLineParameters
      End Get
   End Property

   Public ReadOnly Property SetupProgram() As String Implements IProcess.SetupProgram
      Get
         Return m_oProcess.SetupProgram
      End Get
   End Property

   Public ReadOnly Property ImageIndex() As Integer Implements IProcess.ImageIndex
      Get
         Return m_oProcess.ImageIndex
      End Get
   End Property

   Public ReadOnly Property UniqueID() As String Implements IProcess.UniqueID
      Get
         Return m_oProcess.UniqueID
      End Get
   End Property
End Class

''' <summary>COM face of the names of the batch fields.</summary>
<ComVisible(True)> _
<ClassInterface(ClassInterfaceType.None)> _
<Guid("5ff018dd-9c61-4ae3-bffd-15b43e3529bb")> _
<ProgId("Galtarix.DBLite.BatchFieldNamesCollection")> _
Public Class BatchFieldNamesCollection
   Implements IBatchFieldNamesCollection

   ''' <summary>
   ''' Unlike BatchCollection, this wrapper does not wrap the items. Count and the enumerator give
   ''' exactly what the SDK collection holds.
   ''' </summary>
   Private ReadOnly m_oNames As Galtarix.Capture.SDK.CustomModule.IBatchFieldNamesCollection

   Friend Sub New(ByVal oNames As Galtarix.Capture.SDK.CustomModule.IBatchFieldNamesCollection)
      MyBase.New()
      m_oNames = oNames
   End Sub

   ''' <summary>
   ''' bUserFilter defaults to True and is passed on unchanged.
   ''' </summary>
   Public Sub Refresh(Optional ByVal bUserFilter As Boolean = True) Implements IBatchFieldNamesCollection.Refresh
      m_oNames.Refresh(bUserFilter)
   End Sub

   Public ReadOnly Property Count() As Integer Implements IBatchFieldNamesCollection.Count
      Get
         Return m_oNames.Count
      End Get
   End Property

   Public Function GetEnumerator() As IEnumerator Implements IBatchFieldNamesCollection.GetEnumerator
      ' This is the SDK collection's own enumerator, with no snapshot, so it follows whatever
      ' state the last Refresh left.
      Return m_oNames.GetEnumerator()
   End Function
End Class

''' <summary>COM face of the values of a batch field.</summary>
<ComVisible(True)> _
<ClassInterface(ClassInterfaceType.None)> _
<Guid("5e4cea6c-71cd-4758-b9e4-10fb6b26601b")> _
<ProgId("Galtarix.DBLite.BatchFieldValuesCollection")> _
Public Class BatchFieldValuesCollection
   Implements IBatchFieldValuesCollection

   Private ReadOnly m_oValues As Galtarix.Capture.SDK.CustomModule.IBatchFieldValuesCollection

   Friend Sub New(ByVal oValues As Galtarix.Capture.SDK.CustomModule.IBatchFieldValuesCollection)
      MyBase.New()
      m_oValues = oValues
   End Sub

   ''' <summary>
   ''' The field name is passed on as it is; Count and the enumerator then reflect what the SDK
   ''' collection holds after this call.
   ''' </summary>
   Public Sub Refresh(ByVal strFieldName As String) Implements IBatchFieldValuesCollection.Refresh
      m_oValues.Refresh(strFieldName)
   End Sub

   Public ReadOnly Property Count() As Integer Implements IBatchFieldValuesCollection.Count
      Get
         Return m_oValues.Count
      End Get
   End Property

   Public Function GetEnumerator() As IEnumerator Implements IBatchFieldValuesCollection.GetEnumerator
      ' The SDK's enumerator is returned unwrapped, so the items are whatever the SDK collection
      ' yields.
      Return m_oValues.GetEnumerator()
   End Function
End Class
