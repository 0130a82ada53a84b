Option Compare Text

Imports System
Imports System.Diagnostics
Imports System.Runtime.InteropServices
Imports Galtarix.Capture.SDK.Data
Imports Galtarix.Kacui

''' <summary>Implementation of the Document object.</summary>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ProgId("CaptureModule.Document")>
<Guid("F797DC4B-EB60-11E1-9374-005056C00008")>
Public Class Document
   Implements IDocument, IDisposable


   ''' <summary>
   ''' This is the only ApiInterface setter in the file that is public and checks for disposal.
   ''' Each wrapper delegates every property and method to the object assigned here, so it has to
   ''' be set before any other member is used.
   ''' </summary>
   Public WriteOnly Property ApiInterface As IOleApiBase Implements IDocument.ApiInterface
      Set(<[In](), Out(), MarshalAs(UnmanagedType.Interface)> ByVal Value As IOleApiBase)
         ThrowErrorIfDisposed()
         m_oImplementation.ApiInterface = Value
      End Set
   End Property


   ''' <summary>
   ''' Used for internal platform purposes. You cannot use it within a project.
   ''' </summary>
   Friend Function GetApiInterface() As IOleApiBase
      ThrowErrorIfDisposed()
      Return m_oImplementation.ApiInterface
   End Function


   ''' <summary>
   ''' Read-only. The programmatic name of the Document object.
   ''' </summary>
   ReadOnly Property ClassName As String Implements IDocument.ClassName
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(300)
      End Get
   End Property


   ''' <summary>
   ''' Read-only. The internal identifier for the Document object.
   ''' </summary>
   ReadOnly Property ClassID As Integer Implements IDocument.ClassID
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(301)
      End Get
   End Property


   ''' <summary>
   ''' Read-only. The name of the form type for this document.
   ''' </summary>
   ReadOnly Property FormName As String Implements IDocument.FormName
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(302)
      End Get
   End Property


   ''' <summary>
   ''' Read-only. Internal unique identifier for the Document object.
   ''' </summary>
   ReadOnly Property UniqueID As Integer Implements IDocument.UniqueID
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(303)
      End Get
   End Property


   ''' <summary>
   ''' Read-only. The ordered position of the document in the batch.
   ''' </summary>
   ReadOnly Property OrderNumber As Integer Implements IDocument.OrderNumber
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(304)
      End Get
   End Property


   ''' <summary>
   ''' Read-only. The total number of pages in the document.
   ''' </summary>
   ReadOnly Property PageCount As Integer Implements IDocument.PageCount
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(305)
      End Get
   End Property


   ''' <summary>
   ''' Read-only. The Pages collection object for the document. This 
   ''' collection contains all of the pages associated with the document.
   ''' </summary>
   ''' <returns>Pages object.</returns>
   ReadOnly Property Pages As IPages Implements IDocument.Pages
      Get
         ThrowErrorIfDisposed()
         Dim oOleApiBase As IOleApiBase = Nothing
         Dim oRetval As Pages = Nothing
         Dim oValue As Object
         ' Each access builds a new Pages wrapper, so two reads return two separate objects,
         ' and each one is disposable by the caller.
         oValue = m_oImplementation.RefValue(306)
         ' When the returned value cannot be converted to an IOleApiBase, the property returns
         ' Nothing instead of throwing. Callers have to check for Nothing.
         If m_oImplementation.ConvertObjectToOleApiBase(oValue, oOleApiBase, False) Then
            oRetval = New Pages
            oRetval.ApiInterface = oOleApiBase
         End If

         Return oRetval
      End Get
   End Property


   ''' <summary>
   ''' Read-only. The Page object for the page currently displaying in the 
   ''' Capture client's Viewer window.
   ''' </summary>
   Public ReadOnly Property ActivePage As IPage Implements IDocument.ActivePage
      Get
         ThrowErrorIfDisposed()
         Dim oRetval As Page = Nothing
         Dim oOleApiBase As IOleApiBase = Nothing
         Dim oValue As Object
         ' The result is Nothing when conversion fails, for example when no page is active.
         oValue = m_oImplementation.RefValue(307)
         If m_oImplementation.ConvertObjectToOleApiBase(oValue, oOleApiBase, False) Then
            oRetval = New Page
            oRetval.ApiInterface = oOleApiBase
         End If

         Return oRetval
      End Get
   End Property


   ''' <summary>
   ''' Read-only. The number of index fields in the document.
   ''' </summary>
   Public ReadOnly Property IndexFieldCount As Integer Implements IDocument.IndexFieldCount
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(308)
      End Get
   End Property


   ''' <summary>
   ''' Read-only. The IndexFields collection object for the document.
   ''' </summary>
   ''' <returns>IndexFields object.</returns>
   Public ReadOnly Property IndexFields As IIndexFields Implements IDocument.IndexFields
      Get
         ThrowErrorIfDisposed()
         Dim oOleApiBase As IOleApiBase = Nothing
         Dim oRetval As IndexFields = Nothing
         Dim oValue As Object
         oValue = m_oImplementation.RefValue(309)
         If m_oImplementation.ConvertObjectToOleApiBase(oValue, oOleApiBase, False) Then
            oRetval = New IndexFields
            oRetval.ApiInterface = oOleApiBase
         End If

         Return oRetval
      End Get
   End Property


   ''' <summary>
   ''' Read-only. The IndexField object of the document, if any, having  
   ''' current input activity.
   ''' </summary>
   Public ReadOnly Property ActiveIndexField As IIndexField Implements IDocument.ActiveIndexField
      Get
         ThrowErrorIfDisposed()
         Dim oRetval As IndexField = Nothing
         Dim oOleApiBase As IOleApiBase = Nothing
         Dim oValue As Object
         ' The result is Nothing when the value cannot be converted, which includes the case of
         ' no field having input focus.
         oValue = m_oImplementation.RefValue(310)
         If m_oImplementation.ConvertObjectToOleApiBase(oValue, oOleApiBase, False) Then
            oRetval = New IndexField
            oRetval.ApiInterface = oOleApiBase
         End If

         Return oRetval
      End Get
   End Property


   ''' <summary>
   ''' Read-only. The number of custom properties of the document.
   ''' </summary>
   Public ReadOnly Property CustomPropertyCount As Integer Implements IDocument.CustomPropertyCount
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(311)
      End Get
   End Property


   ''' <summary>
   ''' Read-only. The CustomProperties collection object for the document.
   ''' </summary>
   Public ReadOnly Property CustomProperties As ICustomProperties Implements IDocument.CustomProperties
      Get
         ThrowErrorIfDisposed()
         Dim oOleApiBase As IOleApiBase = Nothing
         Dim oRetval As CustomProperties = Nothing
         Dim oValue As Object
         oValue = m_oImplementation.RefValue(312)
         If m_oImplementation.ConvertObjectToOleApiBase(oValue, oOleApiBase, False) Then
            oRetval = New CustomProperties
            oRetval.ApiInterface = oOleApiBase
         End If

         Return oRetval
      End Get
   End Property


   ''' <summary>
   ''' Read/write. The document Rejected state. 
   ''' True if document is marked as rejected. Otherwise false.
   ''' </summary>
   Public Property Rejected As Boolean Implements IDocument.Rejected
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(313)
      End Get
      Set(ByVal Value As Boolean)
         ThrowErrorIfDisposed()
         m_oImplementation(313) = Value
      End Set
   End Property

   ''' <summary>
   ''' Read/write. Text string note.
   ''' </summary>
   Public Property Note As String Implements IDocument.Note
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(314)
      End Get
      Set(ByVal Value As String)
         ThrowErrorIfDisposed()
         m_oImplementation(314) = Value
      End Set
   End Property


   ''' <summary>
   ''' Read-only. Confidence level of the assigned index form.
   ''' </summary>
   Public ReadOnly Property FormIDConfidence As Integer Implements IDocument.FormIDConfidence
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(315)
      End Get
   End Property


   ''' <summary>
   ''' Read-only. The document's form type difference from similar form types.
   ''' </summary>
   Public ReadOnly Property FormIDDifference As Integer Implements IDocument.FormIDDifference
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(316)
      End Get
   End Property


   ''' <summary>
   ''' Read-only. Unique internal ID number.
   ''' </summary>
   Public ReadOnly Property ID As Integer Implements IDocument.ID
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(317)
      End Get
   End Property


   ''' <summary>
   ''' Read/write. The document form type.
   ''' </summary>
   Public Property FormType As IFormType Implements IDocument.FormType
      Get
         ThrowErrorIfDisposed()
         Dim oRetval As FormType = Nothing
         Dim oOleApiBase As IOleApiBase = Nothing
         Dim oValue As Object
         ' The result is Nothing when conversion fails, for example when no form type is
         ' assigned.
         oValue = m_oImplementation.RefValue(318)
         If m_oImplementation.ConvertObjectToOleApiBase(oValue, oOleApiBase, False) Then
            oRetval = New FormType
            oRetval.ApiInterface = oOleApiBase
         End If

         Return oRetval
      End Get
      Set(ByVal Value As IFormType)
         ThrowErrorIfDisposed()
         Dim oOleApiBase As IOleApiBase = Nothing
         ' Assigning Nothing is ignored and leaves the current form type in place, so this
         ' setter cannot clear a form type.
         If Not IsNothing(Value) Then
            ' Only FormType instances from this namespace are accepted; another IFormType
            ' implementation throws InvalidCastException.
            oOleApiBase = CType(Value, FormType).ApiInterface
            Using oDispose As New ComDisposer(oOleApiBase)
               m_oImplementation.RefValue(318) = oOleApiBase
            End Using
         End If
      End Set
   End Property

   ''' <summary>
   ''' Read-only. The AsnReleaseScripts collection contains a set of  
   ''' custom ANSI standard X12 release scripts for the document.
   ''' </summary>
   Public ReadOnly Property AsnReleaseScripts As IAsnReleaseScripts Implements IDocument.AsnReleaseScripts
      Get
         ThrowErrorIfDisposed()
         Dim oOleApiBase As IOleApiBase = Nothing
         Dim oRetval As AsnReleaseScripts = Nothing
         Dim oValue As Object
         oValue = m_oImplementation.RefValue(319)
         If m_oImplementation.ConvertObjectToOleApiBase(oValue, oOleApiBase, False) Then
            oRetval = New AsnReleaseScripts
            oRetval.ApiInterface = oOleApiBase
         End If

         Return oRetval
      End Get
   End Property


   ''' <summary>
   ''' Read/write. The value of a custom storage string associated with the 
   ''' document.
   ''' </summary>
   Public Property CustomStorageString(ByVal strName As String) As String
      Get
         ThrowErrorIfDisposed()
         ' The name selects which storage string is read, and the same number with the same
         ' name is used by the setter.
         Return m_oImplementation.IndexedValue(320, strName)
      End Get
      Set(ByVal Value As String)
         ThrowErrorIfDisposed()
         m_oImplementation.IndexedValue(320, strName) = Value
      End Set
   End Property


   ''' <summary>
   ''' Read/write. True if the document has been validated.
   ''' </summary>
   Public Property Validated As Boolean Implements IDocument.Validated
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(321)
      End Get
      Set(ByVal Value As Boolean)
         ThrowErrorIfDisposed()
         m_oImplementation(321) = Value
      End Set
   End Property


   ''' <summary>
   ''' Read/write. True if the document has been verified.
   ''' </summary>
   Public Property Verified As Boolean Implements IDocument.Verified
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(322)
      End Get
      Set(ByVal Value As Boolean)
         ThrowErrorIfDisposed()
         m_oImplementation(322) = Value
      End Set
   End Property


   ''' <summary>
   ''' Read/write. True if the document has been auto-indexed.
   ''' </summary>
   Public Property AutoIndexed As Boolean Implements IDocument.AutoIndexed
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(323)
      End Get
      Set(ByVal Value As Boolean)
         ThrowErrorIfDisposed()
         m_oImplementation(323) = Value
      End Set
   End Property


   ''' <summary>
   ''' Read-only. The collection of tables associated with the document.
   ''' </summary>
   Public ReadOnly Property Tables As ITables Implements IDocument.Tables
      Get
         ThrowErrorIfDisposed()
         Dim oOleApiBase As IOleApiBase = Nothing
         Dim oRetval As Tables = Nothing
         Dim oValue As Object
         oValue = m_oImplementation.RefValue(324)
         If m_oImplementation.ConvertObjectToOleApiBase(oValue, oOleApiBase, False) Then
            oRetval = New Tables
            oRetval.ApiInterface = oOleApiBase
         End If

         Return oRetval
      End Get
   End Property

   ''' <summary>
   ''' Returns a new Folder wrapper for each access, or Nothing when the value cannot be
   ''' converted.
   ''' </summary>
   Public ReadOnly Property Folder As IFolder Implements IDocument.Folder
      Get
         ThrowErrorIfDisposed()
         Dim oOleApiBase As IOleApiBase = Nothing
         Dim oRetval As Folder = Nothing
         Dim oValue As Object
         oValue = m_oImplementation.RefValue(325)
         If m_oImplementation.ConvertObjectToOleApiBase(oValue, oOleApiBase, False) Then
            oRetval = New Folder
            oRetval.ApiInterface = oOleApiBase
         End If

         Return oRetval
      End Get
   End Property

   ''' <summary>
   ''' Read-only. The batch object.
   ''' </summary>
   Public ReadOnly Property Batch As IBatch Implements IDocument.Batch
      Get
         ThrowErrorIfDisposed()
         Dim oOleApiBase As IOleApiBase = Nothing
         Dim oRetval As Batch = Nothing
         Dim oValue As Object
         ' Returns a new Batch wrapper for each access, or Nothing when the value cannot be
         ' converted.
         oValue = m_oImplementation.RefValue(326)
         If m_oImplementation.ConvertObjectToOleApiBase(oValue, oOleApiBase, False) Then
            oRetval = New Batch
            oRetval.ApiInterface = oOleApiBase
         End If

         Return oRetval
      End Get
   End Property

   ''' <summary>
   ''' Read-only. An ID used internally to track the document.
   ''' </summary>
   Public ReadOnly Property BatchDocGUID As String Implements IDocument.BatchDocGUID
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(327)
      End Get
   End Property

   ''' <summary>
   ''' Read/write. The caption text.
   ''' </summary>
   Public Property Caption As String Implements IDocument.Caption
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(328)
      End Get
      Set(value As String)
         ThrowErrorIfDisposed()
         m_oImplementation(328) = value
      End Set
   End Property

   ''' <summary>
   ''' Moves the document to another batch.
   ''' </summary>
   ''' <param name="oNextDocument">The object of the document following the document moved.</param>
   Public Sub MoveToBatch(Optional ByRef oNextDocument As IDocument = Nothing) Implements IDocument.MoveToBatch
      ThrowErrorIfDisposed()
      Dim oNextDocumentImpl As Object = Nothing
      If oNextDocument IsNot Nothing Then
         ' Only instances of this Document class are accepted here; any other IDocument
         ' implementation fails the CType with an InvalidCastException.
         oNextDocumentImpl = CType(oNextDocument, Document).GetApiInterface()
      Else
         ' With no following document, a DispatchWrapper around Nothing is sent so the slot
         ' still marshals as an interface pointer (a null IDispatch) rather than as an empty
         ' value.
         oNextDocumentImpl = New DispatchWrapper(Nothing)
      End If
      ' The wrapper around the passed interface is scoped to the RunMethod call only.
      Using ocDtNextDocument As New ComDisposer(oNextDocumentImpl)
         ' The untyped array holds Object values: slot 0 is unused, slot 1 starts at 0 and slot
         ' 2 holds the following document, or the null dispatch wrapper.
         Dim avntParams(2)
         avntParams(1) = 0
         avntParams(2) = oNextDocumentImpl
         Me.m_oImplementation.RunMethod(340, avntParams)
      End Using
   End Sub


   ''' <summary>
   ''' Moves the document to another folder in the same network folder 
   ''' </summary>
   ''' <param name="oFolder">The object of the destination folder.</param>
   ''' <param name="oNextDocument">The Document object of the document following the document moved.</param>
   Public Sub MoveToFolder(ByRef oFolder As IFolder, Optional ByRef oNextDocument As IDocument = Nothing) _
      Implements IDocument.MoveToFolder
      ThrowErrorIfDisposed()
      Dim oFolderImpl As Object = Nothing
      If oFolder IsNot Nothing Then
         ' The folder must be an instance of the Folder class from this namespace; any other
         ' IFolder implementation fails the CType with an InvalidCastException.
         oFolderImpl = CType(oFolder, Folder).ApiInterface
      Else
         ' A missing folder is sent the same way as a missing next document, as a
         ' DispatchWrapper around Nothing, so both slots stay interface-typed.
         oFolderImpl = New DispatchWrapper(Nothing)
      End If

      Dim oNextDocumentImpl As Object = Nothing
      If oNextDocument IsNot Nothing Then
         oNextDocumentImpl = CType(oNextDocument, Document).GetApiInterface()
      Else
         oNextDocumentImpl = New DispatchWrapper(Nothing)
      End If
      ' The folder and the next document are both scoped to the call. The inner Using ends
      ' first, so the next document is released before the folder.
      Using ocDtFolder As New ComDisposer(oFolderImpl)
         Using ocDtNextDocument As New ComDisposer(oNextDocumentImpl)
            ' Slot 0 is unused, slot 1 starts at 0, slot 2 is the destination folder and slot 3
            ' is the following document.
            Dim avntParams(3)
            avntParams(1) = 0
            avntParams(2) = oFolderImpl
            avntParams(3) = oNextDocumentImpl
            Me.m_oImplementation.RunMethod(341, avntParams)
         End Using
      End Using
   End Sub


   ''' <summary>
   ''' Runs a specified Document Validation Plug-in module at the document level.
   ''' </summary>
   ''' <param name="strName">The name of specified module.</param>
   ''' <param name="strParam">String containing string parameters to be passed to the module.</param>
   ''' <returns>String containing the return value for the module.</returns>
   Public Function RunValidationPlugin(strName As String, Optional strParam As String = "") As String Implements IDocument.RunValidationPlugin
      ThrowErrorIfDisposed()
      ' Slot 0 is unused, slot 1 is the result slot and slots 2 and 3 carry the module name and
      ' its parameter string. strParam defaults to an empty string, never Nothing.
      Dim avntParams(3)
      avntParams(1) = 0
      avntParams(2) = strName
      avntParams(3) = strParam
      Me.m_oImplementation.RunMethod(342, avntParams)
      ' Slot 1 goes in as 0 and is read back after the call, so the plug-in's result has to be
      ' written into that slot. If the slot is left untouched, the caller gets "0" rather than
      ' an empty string.
      Return avntParams(1)
   End Function


   ''' <summary>
   ''' Updates the values of one or more custom storage strings in the specified document, folder, or batch level of the network folder.
   ''' </summary>
   ''' <param name="oData">The new values of custom storage strings.</param>
   Public Sub UpdateCustomStorageStrings(oData As IBulkUpdateDataColl) Implements IDocument.UpdateCustomStorageStrings
      ' A missing collection, or collections holding no pairs, return without calling
      ' RunMethod, so nothing is updated and no error is raised.
      If oData Is Nothing Then
         Return
      End If
      Dim lNumStrings As Integer = 0
      ' The pairs are counted first because the parameter array must be sized before it is
      ' filled.
      For Each oValues As IAttributeValueColl In oData
         lNumStrings += oValues.Count()
      Next
      If lNumStrings = 0 Then
         Return
      End If

      ' Slot 0 is never used and slot 1 carries the pair count, so names and values start at
      ' slot 2. For example, two collections holding 2 and 3 pairs give lNumStrings = 5. That
      ' makes the upper bound 5 * 2 + 1 = 11, slot 1 = 5, names in slots 2, 4, 6, 8, 10 and
      ' values in slots 3, 5, 7, 9, 11.
      Dim avntParams(lNumStrings * 2 + 1)
      avntParams(1) = lNumStrings
      Dim lParam As Integer = 2
      ' This second pass over oData must yield exactly the pairs counted in the first pass. If
      ' a collection grows in between, lParam runs past the array bound and throws
      ' IndexOutOfRangeException before anything is sent.
      For Each oValues As IAttributeValueColl In oData
         For Each oNVP As INameValuePair In oValues
            avntParams(lParam) = oNVP.Name
            lParam += 1
            avntParams(lParam) = oNVP.Value
            lParam += 1
         Next
      Next
      Me.m_oImplementation.RunMethod(343, avntParams)
   End Sub

   ''' <summary>
   ''' Sets whether the object may be disposed.
   ''' </summary>
   ''' <param name="bDisposable">True - delete when object released.</param>
   Private Sub SetObjectDisposable(ByVal bDisposable As Boolean)
      ' Setting False here turns the public Dispose into a no-op for this instance.
      ThrowErrorIfDisposed()
      m_bDisposable = bDisposable
   End Sub

   ''' <summary>
   ''' Throws an ObjectDisposedException exception if the object has been disposed.
   ''' </summary>
   Private Sub ThrowErrorIfDisposed()
      ' Every public member calls this first, so any use after Dispose raises
      ' ObjectDisposedException naming this class.
      If m_bDisposed Then
         Throw New ObjectDisposedException("Document")
      End If
   End Sub

   ''' <summary>
   ''' When m_bDisposable is False, Dispose does nothing, the implementation stays alive and
   ''' later calls keep working. Only SetObjectDisposable, which is private, changes that flag.
   ''' </summary>
   Public Sub Dispose() Implements IDisposable.Dispose
      If (m_bDisposable) AndAlso (Not m_bDisposed) Then
         Dispose(True)
         GC.SuppressFinalize(Me)
      End If
   End Sub

   ''' <summary>
   ''' m_bDisposed is checked again here because this overload can be reached without going
   ''' through the public Dispose.
   ''' </summary>
   Private Sub Dispose(ByVal bDisposing As Boolean)
      If Not (m_bDisposed) Then
         If bDisposing Then
         ' Nothing to do here. m_oImplementation is disposed below.
         End If

         ' Unlike the other wrappers in this file, this class releases the implementation
         ' whatever bDisposing is.
         If Not IsNothing(m_oImplementation) Then
            ' The empty Using block exists only to call Dispose on the implementation once it
            ' ends.
            Using m_oImplementation
            End Using
         m_oImplementation = Nothing
         End If
      End If
      ' The flag is set even when the object was already disposed, so repeated calls stay
      ' harmless.
      m_bDisposed = True
   End Sub

   Private m_oImplementation As Implementation
   Private m_bDisposable As Boolean = True
   Private m_bDisposed As Boolean = False


   ''' <summary>
   ''' Initializes a new instance of the Document class.
   ''' </summary>
   Public Sub New()
     ' Only this class has a public parameterless constructor. The other wrappers have Friend
     ' constructors, so code outside the assembly only receives them from the properties that
     ' return them.
     m_oImplementation = New Implementation
   End Sub

End Class


''' <summary>Implementation of the DocumentClass object.</summary>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ProgId("CaptureModule.DocumentClass")>
<Guid("F797DC4D-EB60-11E1-9374-005056C00008")>
Public Class DocumentClass
   Implements IDocumentClass
   Implements IDisposable


   ''' <summary>
   ''' Initializes a new instance of the DocumentClass class.
   ''' </summary>
   Friend Sub New()
      m_oImplementation = New Implementation
   End Sub


   Friend WriteOnly Property ApiInterface As IOleApiBase
      Set
         ' Unlike Document, this setter does not check for disposal. It is Friend, so only code
         ' in this assembly attaches the underlying object.
         m_oImplementation.ApiInterface = value
      End Set
   End Property


   ''' <summary>
   ''' Read-only. The name of the DocumentClass object.
   ''' </summary>
   ReadOnly Property Name As String Implements IDocumentClass.Name
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(5100)
      End Get
   End Property


   ''' <summary>
   ''' Read-only. The text string description of the DocumentClass object.
   ''' </summary>
   ReadOnly Property Description As String Implements IDocumentClass.Description
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(5101)
      End Get
   End Property


   ''' <summary>
   ''' Read-only. The collection of form types associated with this 
   ''' document class.
   ''' </summary>
   ReadOnly Property FormTypes As IFormTypes Implements IDocumentClass.FormTypes
      Get
         ThrowErrorIfDisposed()
         Dim oOleApiBase As IOleApiBase = Nothing
         Dim oRetval As FormTypes = Nothing
         Dim oValue As Object
         oValue = m_oImplementation.RefValue(5102)
         ' The result is Nothing when the value cannot be converted to an IOleApiBase.
         If m_oImplementation.ConvertObjectToOleApiBase(oValue, oOleApiBase, False) Then
            oRetval = New FormTypes
            oRetval.ApiInterface = oOleApiBase
         End If

         Return oRetval
      End Get
   End Property


   ''' <summary>
   ''' Read-only. The value of a custom storage string associated with the 
   ''' document class.
   ''' </summary>
   ReadOnly Property CustomStorageString(ByVal strName As String) As String
      Get
         ' This property is not part of IDocumentClass, so it is reachable only from .NET code
         ' holding DocumentClass. It has no setter, so storage strings cannot be changed at the
         ' document class level.
         ThrowErrorIfDisposed()
         Return m_oImplementation.IndexedValue(5103, strName)
      End Get
   End Property


   ''' <summary>
   ''' Returns a reference of table definitions.
   ''' </summary>
   Public ReadOnly Property TableDefinitions As ITableDefinitions Implements IDocumentClass.TableDefinitions
      Get
         ThrowErrorIfDisposed()
         Dim oOleApiBase As IOleApiBase = Nothing
         Dim oRetval As TableDefinitions = Nothing
         Dim oValue As Object
         oValue = m_oImplementation.RefValue(5104)
         ' The result is Nothing when the value cannot be converted; otherwise a new
         ' TableDefinitions wrapper is returned for each call.
         If m_oImplementation.ConvertObjectToOleApiBase(oValue, oOleApiBase, False) Then
            oRetval = New TableDefinitions
            oRetval.ApiInterface = oOleApiBase
         End If

         Return oRetval
      End Get
   End Property


   ''' <summary>
   ''' Throws an ObjectDisposedException exception if the object has been disposed.
   ''' </summary>
   Private Sub ThrowErrorIfDisposed()
      If m_bDisposed Then
         Throw New ObjectDisposedException("DocumentClass")
      End If
   End Sub

   Public Sub Dispose() Implements IDisposable.Dispose
      If Not (m_bDisposed) Then
         Dispose(True)
         GC.SuppressFinalize(Me)
      End If
   End Sub

   Private Sub Dispose(ByVal bDisposing As Boolean)
      If Not (m_bDisposed) Then
         ' Here the implementation is released only on an explicit Dispose. m_bDisposed is
         ' still set either way, which blocks later calls.
         If bDisposing Then
            If Not IsNothing(m_oImplementation) Then
               ' The empty Using block only calls Dispose on the implementation.
               Using m_oImplementation
               End Using
            End If
            m_oImplementation = Nothing
         End If
      End If
      m_bDisposed = True
   End Sub

   Private m_oImplementation As Implementation
   Private m_bDisposed As Boolean = False
End Class


''' <summary>Implementation of the DocumentClasses object.</summary>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ProgId("CaptureModule.DocumentClasses")>
<Guid("F797DC4F-EB60-11E1-9374-005056C00008")>
Public Class DocumentClasses
   Implements IDocumentClasses
   Implements System.Collections.IEnumerable
   Implements IDisposable


   ''' <summary>
   ''' Initializes a new instance of the DocumentClasses class.
   ''' </summary>
   Friend Sub New()
      m_oImplementation = New Implementation
   End Sub


   Friend WriteOnly Property ApiInterface As IOleApiBase
      Set
         m_oImplementation.ApiInterface = value
      End Set
   End Property


   ''' <summary>
   ''' Read-only. This is an indexed property that returns a single 
   ''' DocumentClass object in the collection. This is the collection  
   ''' default property; therefore, Document Capture & Release recommends 
   ''' when using this property that you omit the property name.
   ''' </summary>
   Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IDocumentClass
      Get
         ThrowErrorIfDisposed()
         Dim oRetval As DocumentClass = Nothing
         Dim oValue As Object
         oValue = m_oImplementation.Item(vntIndexKey)
         Dim oOleApiBase As IOleApiBase = Nothing
         ' A new DocumentClass wrapper is created for every lookup, so repeated reads of the
         ' same key give distinct objects.
         If m_oImplementation.ConvertObjectToOleApiBase(oValue, oOleApiBase, False) Then
            oRetval = New DocumentClass
            oRetval.ApiInterface = oOleApiBase
         End If

         Return oRetval
      End Get
   End Property


   ''' <summary>
   ''' Read-only. The total number of objects in the collection.
   ''' </summary>
   ReadOnly Property Count As Integer Implements IDocumentClasses.Count
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation.Count
      End Get
   End Property


   ''' <summary>
   ''' Enumerates all objects in the collection. 
   ''' </summary>
   ''' <returns>An enumerator.</returns>
   Public Function GetEnumerator() As System.Collections.IEnumerator Implements IDocumentClasses.GetEnumerator, System.Collections.IEnumerable.GetEnumerator
      ThrowErrorIfDisposed()
      Dim lIdx As Integer
      Dim lCount As Integer
      Dim oColl As New Microsoft.VisualBasic.Collection
      Dim oItem As IDocumentClass

      ' Count is read once and items are fetched by the one-based positions 1 through Count.
      ' The enumerator therefore walks a snapshot taken now and does not see later changes to
      ' the underlying collection.
      lCount = Count
      For lIdx = 1 To lCount
         oItem = Item(lIdx)
         oColl.Add(oItem)
      Next
      ' The enumerator comes from a local Collection, so disposing this object later does not
      ' stop an enumeration already in progress.
      Return oColl.GetEnumerator()
   End Function


   ''' <summary>
   ''' Throws an ObjectDisposedException exception if the object has been disposed.
   ''' </summary>
   Private Sub ThrowErrorIfDisposed()
      If m_bDisposed Then
         Throw New ObjectDisposedException("DocumentClasses")
      End If
   End Sub

   Public Sub Dispose() Implements IDisposable.Dispose
      If Not (m_bDisposed) Then
         Dispose(True)
         GC.SuppressFinalize(Me)
      End If
   End Sub

   Private Sub Dispose(ByVal bDisposing As Boolean)
      If Not (m_bDisposed) Then
         If bDisposing Then
            If Not IsNothing(m_oImplementation) Then
               Using m_oImplementation
               End Using
            End If
            m_oImplementation = Nothing
         End If
      End If
      m_bDisposed = True
   End Sub

   Private m_oImplementation As Implementation
   Private m_bDisposed As Boolean = False
End Class


''' <summary>Implementation of the Documents object.</summary>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ProgId("CaptureModule.Documents")>
<Guid("F797DC51-EB60-11E1-9374-005056C00008")>
Public Class Documents
   Implements IDocuments
   Implements System.Collections.IEnumerable
   Implements IDisposable


   ''' <summary>
   ''' Initializes a new instance of the Documents class.
   ''' </summary>
   Friend Sub New()
      m_oImplementation = New Implementation
   End Sub


   Friend WriteOnly Property ApiInterface As IOleApiBase
      Set
         m_oImplementation.ApiInterface = value
      End Set
   End Property


   ''' <summary>
   ''' Read-only. This is an indexed property that returns a single Document
   ''' object in the collection. This is the collection default property; 
   ''' therefore, Document Capture & Release recommends when using this property that you omit the property name.
   ''' </summary>
   Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IDocument Implements IDocuments.Item
      Get
         ThrowErrorIfDisposed()
         Dim oRetval As Document = Nothing
         Dim oValue As Object
         oValue = m_oImplementation.Item(vntIndexKey)
         Dim oOleApiBase As IOleApiBase = Nothing
         If m_oImplementation.ConvertObjectToOleApiBase(oValue, oOleApiBase, False) Then
            oRetval = New Document
            oRetval.ApiInterface = oOleApiBase
         End If

         Return oRetval
      End Get
   End Property


   ''' <summary>
   ''' Read-only. The total number of objects in the collection.
   ''' </summary>
   ReadOnly Property Count As Integer Implements IDocuments.Count
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation.Count
      End Get
   End Property


   ''' <summary>
   ''' Enumerates all objects in the collection. 
   ''' </summary>
   ''' <returns>An enumerator.</returns>
   Public Function GetEnumerator() As System.Collections.IEnumerator Implements IDocuments.GetEnumerator, System.Collections.IEnumerable.GetEnumerator
      ThrowErrorIfDisposed()
      Dim lIdx As Integer
      Dim lCount As Integer
      Dim oColl As New Microsoft.VisualBasic.Collection
      Dim oItem As IDocument

      ' Documents are copied by one-based position 1 through Count into a snapshot. Documents
      ' moved to another batch or folder during the loop are not picked up.
      lCount = Count
      For lIdx = 1 To lCount
         oItem = Item(lIdx)
         oColl.Add(oItem)
      Next
      Return oColl.GetEnumerator()
   End Function


   ''' <summary>
   ''' Throws an ObjectDisposedException exception if the object has been disposed.
   ''' </summary>
   Private Sub ThrowErrorIfDisposed()
      If m_bDisposed Then
         Throw New ObjectDisposedException("Documents")
      End If
   End Sub

   Public Sub Dispose() Implements IDisposable.Dispose
      If Not (m_bDisposed) Then
         Dispose(True)
         GC.SuppressFinalize(Me)
      End If
   End Sub

   Private Sub Dispose(ByVal bDisposing As Boolean)
      If Not (m_bDisposed) Then
         If bDisposing Then
            If Not IsNothing(m_oImplementation) Then
               Using m_oImplementation
               End Using
            End If
            m_oImplementation = Nothing
         End If
      End If
      m_bDisposed = True
   End Sub

   Private m_oImplementation As Implementation
   Private m_bDisposed As Boolean = False
End Class


''' <summary>Implementation of the ExpectedBatchTotal object.</summary>
<ComVisible(True)>
<ClassInterface(ClassInterfaceType.None)>
<ProgId("CaptureModule.ExpectedBatchTotal")>
<Guid("F797DC53-EB60-11E1-9374-005056C00008")>
Public Class ExpectedBatchTotal
Implements IExpectedBatchTotal, IDisposable


   ''' <summary>
   ''' Initializes a new instance of the ExpectedBatchTotal class.
   ''' </summary>
   Friend Sub New()
      m_oImplementation = New Implementation
   End Sub


   Friend WriteOnly Property ApiInterface As IOleApiBase
      Set
         m_oImplementation.ApiInterface = value
      End Set
   End Property


   ''' <summary>
   ''' Read-only. The name of the expected batch total.
   ''' </summary>
   Public ReadOnly Property Name As String Implements IExpectedBatchTotal.Name
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(280)
      End Get
   End Property


   ''' <summary>
   ''' Read-only. The ordered position of the batch total in the list of 
   ''' batch totals.
   ''' </summary>
   Public ReadOnly Property OrderNumber As Integer Implements IExpectedBatchTotal.OrderNumber
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(281)
      End Get
   End Property


   ''' <summary>
   ''' Read-only. The datatype of the value of the batch total.
   ''' </summary>
   Public ReadOnly Property TypeName As String Implements IExpectedBatchTotal.TypeName
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(282)
      End Get
   End Property


   ''' <summary>
   ''' Read-only. The text string description of the batch total.
   ''' </summary>
   Public ReadOnly Property Description As String Implements IExpectedBatchTotal.Description
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(283)
      End Get
   End Property


   ''' <summary>
   ''' Read-only. The length of the value of this batch total.
   ''' </summary>
   Public ReadOnly Property Length As Integer Implements IExpectedBatchTotal.Length
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(284)
      End Get
   End Property


   ''' <summary>
   ''' Read-only. True if batch total value is numeric.
   ''' </summary>
   Public ReadOnly Property Numeric As Boolean Implements IExpectedBatchTotal.Numeric
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(289)
      End Get
   End Property


   ''' <summary>
   ''' Read-only. Numeric precision.
   ''' </summary>
   Public ReadOnly Property NumericPrecision As Integer Implements IExpectedBatchTotal.NumericPrecision
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(285)
      End Get
   End Property


   ''' <summary>
   ''' Read-only. Numeric scale.
   ''' </summary>
   Public ReadOnly Property NumericScale As Integer Implements IExpectedBatchTotal.NumericScale
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(286)
      End Get
   End Property


   ''' <summary>
   ''' Read-only. The SQL datatype of the batch total value.
   ''' </summary>
   Public ReadOnly Property SqlType As Integer Implements IExpectedBatchTotal.SqlType
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(287)
      End Get
   End Property


   ''' <summary>
   ''' Read/write. The value currently assigned to this batch total.
   ''' </summary>
   Public Property Value As String Implements IExpectedBatchTotal.Value
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation(288)
      End Get
      Set(ByVal Value As String)
         ThrowErrorIfDisposed()
         ' The value is written as a string whatever TypeName, Numeric or Length report; no
         ' check against those is made here.
         m_oImplementation(288) = Value
      End Set
   End Property


   ''' <summary>
   ''' Throws an ObjectDisposedException exception if the object has been disposed.
   ''' </summary>
   Private Sub ThrowErrorIfDisposed()
      If m_bDisposed Then
         Throw New ObjectDisposedException("ExpectedBatchTotal")
      End If
   End Sub

   Public Sub Dispose() Implements IDisposable.Dispose
      If Not (m_bDisposed) Then
         Dispose(True)
         GC.SuppressFinalize(Me)
      End If
   End Sub

   Private Sub Dispose(ByVal bDisposing As Boolean)
      If Not (m_bDisposed) Then
         If bDisposing Then
            ' The implementation is released only on an explicit Dispose, after which every
            ' member throws ObjectDisposedException.
            If Not IsNothing(m_oImplementation) Then
               Using m_oImplementation
               End Using
            End If
            m_oImplementation = Nothing
         End If
      End If
      m_bDisposed = True
   End Sub

   Private m_oImplementation As Implementation
   Private m_bDisposed As Boolean = False
End Class


''' <summary>Implementation of the ExpectedBatchTotals object.</summary>
<ClassInterface(ClassInterfaceType.None)>
<ComVisible(True)>
<ProgId("CaptureModule.ExpectedBatchTotals")>
<Guid("F797DC55-EB60-11E1-9374-005056C00008")>
Public Class ExpectedBatchTotals
Implements IExpectedBatchTotals
Implements System.Collections.IEnumerable
Implements IDisposable


   ''' <summary>
   ''' Initializes a new instance of the ExpectedBatchTotals class.
   ''' </summary>
   Friend Sub New()
      m_oImplementation = New Implementation
   End Sub


   Friend WriteOnly Property ApiInterface As IOleApiBase
      Set
         m_oImplementation.ApiInterface = value
      End Set
   End Property


   ''' <summary>
   ''' Read-only. This is an indexed property that returns a single 
   ''' ExpectedBatchTotal object in the collection. This is the collection 
   ''' default property; therefore, Document Capture & Release recommends 
   ''' that when using this property you should omit the property name.
   ''' </summary>
   Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IExpectedBatchTotal Implements IExpectedBatchTotals.Item
      Get
         ThrowErrorIfDisposed()
         Dim oRetval As ExpectedBatchTotal = Nothing
         Dim oValue As Object
         oValue = m_oImplementation.Item(vntIndexKey)
         Dim oOleApiBase As IOleApiBase = Nothing
         If m_oImplementation.ConvertObjectToOleApiBase(oValue, oOleApiBase, False) Then
            oRetval = New ExpectedBatchTotal
            oRetval.ApiInterface = oOleApiBase
         End If

         Return oRetval
      End Get
   End Property


   ''' <summary>
   ''' Read-only. The total number of objects in the collection.
   ''' </summary>
   ReadOnly Property Count As Integer Implements IExpectedBatchTotals.Count
      Get
         ThrowErrorIfDisposed()
         Return m_oImplementation.Count
      End Get
   End Property


   ''' <summary>
   ''' Enumerates all objects in the collection. 
   ''' </summary>
   ''' <returns>An enumerator.</returns>
   Public Function GetEnumerator() As System.Collections.IEnumerator Implements IExpectedBatchTotals.GetEnumerator, System.Collections.IEnumerable.GetEnumerator
      ThrowErrorIfDisposed()
      Dim lIdx As Integer
      Dim lCount As Integer
      Dim oColl As New Microsoft.VisualBasic.Collection
      Dim oItem As IExpectedBatchTotal

      ' Count is read once and totals are fetched by the one-based positions 1 through Count,
      ' so the enumerator walks a fixed snapshot.
      lCount = Count
      For lIdx = 1 To lCount
         oItem = Item(lIdx)
         oColl.Add(oItem)
      Next
      Return oColl.GetEnumerator()
   End Function


   ''' <summary>
   ''' Throws an ObjectDisposedException exception if the object has been disposed.
   ''' </summary>
   Private Sub ThrowErrorIfDisposed()
      If m_bDisposed Then
         Throw New ObjectDisposedException("ExpectedBatchTotals")
      End If
   End Sub

   Public Sub Dispose() Implements IDisposable.Dispose
      If Not (m_bDisposed) Then
         Dispose(True)
         GC.SuppressFinalize(Me)
      End If
   End Sub

   Private Sub Dispose(ByVal bDisposing As Boolean)
      If Not (m_bDisposed) Then
         If bDisposing Then
            If Not IsNothing(m_oImplementation) Then
               Using m_oImplementation
               End Using
            End If
            m_oImplementation = Nothing
         End If
      End If
      m_bDisposed = True
   End Sub

   Private m_oImplementation As Implementation
   Private m_bDisposed As Boolean = False
End Class
