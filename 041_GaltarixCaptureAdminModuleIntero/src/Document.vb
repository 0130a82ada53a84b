' Defines COM-visible wrapper classes that each hold an Implementation object and forward every
' property read, write and method call to an OLE API interface stored in it, naming each member by
' a numeric id. Parents build children. A property or collection Item fetches a child reference,
' converts it to IOleApiBase and, only if that succeeds, creates a new wrapper and sets its
' ApiInterface before returning it. Create and Delete methods go the other way: they unwrap
' argument wrappers back to their API interface and pass it to RunMethod inside a ComDisposer
' scope. Collections enumerate by copying Item(1) through Item(Count) into a VB Collection, and
' each class disposes its Implementation once, guarded by a flag.
Option Strict On

Imports System.Runtime.InteropServices

''' -----------------------------------------------------------------------------
''' Project	 : CaptureAdminModule
''' Class	 : DocumentClass
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' This class is used to create Document objects.
''' </summary>
''' -----------------------------------------------------------------------------
<ComVisible(True), _
Guid("638CFFFE-A63C-11E1-B6C6-005056C00008"), _
ClassInterface(ClassInterfaceType.None), _
ProgId("CaptureAdminModule.DocumentClass")> _
Public Class DocumentClass
	Implements IDocumentClass
	Implements IDisposable
	
#Region "Private members"

	''' <summary>
	''' Owns the forwarding helper that every member of this class reads, writes and calls through;
	''' Dispose releases it.
	''' </summary>
	Private m_oImplementation As New Implementation
	''' <summary>
	''' Becomes True after the first Dispose so that later calls do nothing further.
	''' </summary>
	Private m_bDisposed As Boolean = False
	
#End Region
	
#Region "Constructor"
	
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' This object can only be created within this assembly
	''' </summary>
	''' -----------------------------------------------------------------------------
	Friend Sub New

	End Sub
	
#End Region
	
#Region "Friend properties"
	
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Property used to set the OLE com object
	''' </summary>
	''' -----------------------------------------------------------------------------
	Friend Property ApiInterface() As Galtarix.Kacui.IOleApiBase
		Get
			' The getter lets other code unwrap a DocumentClass back to its interface.
			' DocumentClasses.Item calls the setter right after construction, before handing the
			' wrapper out.
			Return m_oImplementation.ApiInterface
		End Get
		Set(ByVal Value As Galtarix.Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = Value
		End Set
	End Property
	
#End Region
	
	Public ReadOnly Property Name() As String Implements IDocumentClass.Name
		Get
			' Reads through the Implementation default indexer with id 1171. CType returns Nothing
			' for a Nothing result and throws InvalidCastException if the value cannot convert to
			' String.
			Return CType(m_oImplementation(1171), String)
		End Get
	End Property
	
	Public ReadOnly Property Description() As String Implements IDocumentClass.Description
		Get
			Return CType(m_oImplementation(1172), String)
		End Get
	End Property
	
	''' <summary>
	''' A new FormTypes wrapper is built on every read, so two reads give two distinct wrapper
	''' objects.
	''' </summary>
	Public ReadOnly Property FormTypes() As IFormTypes Implements IDocumentClass.FormTypes
		Get
			Dim oForms As FormTypes = Nothing
			
			' RefValue returns the child reference as a plain Object, which must still be
			' converted before it can be wrapped.
			Dim oAPI As Object = m_oImplementation.RefValue(1175)
			Dim oIfc As Galtarix.Kacui.IOleApiBase = Nothing
			' ConvertObjectToOleApiBase fills oIfc and reports success. Only on success is a
			' wrapper created, so callers receive Nothing, not an empty collection, when
			' conversion fails.
			If (m_oImplementation.ConvertObjectToOleApiBase(oAPI, oIfc, False)) Then
				oForms = New FormTypes
				oForms.ApiInterface = oIfc
			End If
			Return oForms
		End Get
	End Property
	
	''' <summary>
	''' Same fetch, convert and wrap sequence as FormTypes, using id 1173; the result may be
	''' Nothing.
	''' </summary>
	Public ReadOnly Property IndexFields() As IIndexFields Implements IDocumentClass.IndexFields
		Get
			Dim oFlds As IndexFields = Nothing
			
			Dim oAPI As Object = m_oImplementation.RefValue(1173)
			Dim oIfc As Galtarix.Kacui.IOleApiBase = Nothing
			If (m_oImplementation.ConvertObjectToOleApiBase(oAPI, oIfc, False)) Then
				oFlds = New IndexFields
				oFlds.ApiInterface = oIfc
			End If
			Return oFlds
		End Get
	End Property
	
	''' <summary>
	''' Indexed by a caller-chosen name passed with id 1176 to IndexedValue. It has no Implements
	''' clause, and ClassInterfaceType.None exposes only interface members to COM, so only .NET code
	''' holding a DocumentClass reference reaches it.
	''' </summary>
	Public Property CustomStorageString(ByVal strName As String) As String
		Get
			Return CType(m_oImplementation.IndexedValue(1176, strName), String)
		End Get
		Set(ByVal Value As String)
			m_oImplementation.IndexedValue(1176, strName) = Value
		End Set
	End Property
	
	''' <summary>
	''' Same fetch, convert and wrap sequence as FormTypes, using id 1177, and a fresh
	''' TableDefinitions wrapper on each read.
	''' </summary>
	Public ReadOnly Property TableDefinitions() As ITableDefinitions Implements IDocumentClass.TableDefinitions
		Get
			Dim oTabDefs As TableDefinitions = Nothing
			
			Dim oAPI As Object = m_oImplementation.RefValue(1177)
			Dim oIfc As Galtarix.Kacui.IOleApiBase = Nothing
			If (m_oImplementation.ConvertObjectToOleApiBase(oAPI, oIfc, False)) Then
				oTabDefs = New TableDefinitions
				oTabDefs.ApiInterface = oIfc
			End If
			Return oTabDefs
		End Get
	End Property
	
	''' <summary>
	''' The CType to FieldType throws InvalidCastException for any IFieldType that is not a
	''' FieldType instance. A Nothing field type leaves oApi as Nothing, and that Nothing travels
	''' into the argument array.
	''' </summary>
	Public Sub CreateIndexField(ByVal strName As String, ByRef oFieldType As IFieldType) Implements IDocumentClass.CreateIndexField
		Dim oApi As Galtarix.Kacui.IOleApiBase = Nothing
		If (oFieldType IsNot Nothing) Then oApi = CType(oFieldType, FieldType).ApiInterface
		' ComDisposer's Dispose runs at End Using even if RunMethod throws, so the unwrapped
		' interface is handed to it on every exit path.
		Using New ComDisposer(oApi)
			' Like every RunMethod array in this class, it begins with Nothing and 0, followed by
			' the method's own arguments in order; the interface passes through
			' Utility.GetCOMObject before it goes into the array.
			m_oImplementation.RunMethod(1180, New Object() {Nothing, 0, strName, Utility.GetCOMObject(oApi)})
		End Using
	End Sub
	
	''' <summary>
	''' The index field must be an IndexField instance for the cast to succeed; its API interface is
	''' the only argument after the leading pair.
	''' </summary>
	Public Sub DeleteIndexField(ByRef oIndexField As IIndexField) Implements IDocumentClass.DeleteIndexField
		Dim oApi As Galtarix.Kacui.IOleApiBase = Nothing
		If (oIndexField IsNot Nothing) Then oApi = CType(oIndexField, IndexField).ApiInterface
		Using New ComDisposer(oApi)
			m_oImplementation.RunMethod(1181, New Object() {Nothing, 0, Utility.GetCOMObject(oApi)})
		End Using
	End Sub
	
	Public Function CreateFormType(ByVal strName As String) As Object Implements IDocumentClass.CreateFormType
		m_oImplementation.RunMethod(1182, New Object() {Nothing, 0, strName})
		Return Nothing
	End Function
	
	''' <summary>
	''' Mirrors DeleteIndexField with id 1183, unwrapping through FormType.ApiInterface.
	''' </summary>
	Public Sub DeleteFormType(ByRef oFormType As IFormType) Implements IDocumentClass.DeleteFormType
		Dim oApi As Galtarix.Kacui.IOleApiBase = Nothing
		If (oFormType IsNot Nothing) Then oApi = CType(oFormType, FormType).ApiInterface
		Using New ComDisposer(oApi)
			m_oImplementation.RunMethod(1183, New Object() {Nothing, 0, Utility.GetCOMObject(oApi)})
		End Using
	End Sub
	
	''' <summary>
	''' Both index fields are optional here. Each is unwrapped only when it is not Nothing,
	''' otherwise Nothing fills its slot.
	''' </summary>
	Public Sub CreateTableDefinition(ByVal strName As String, ByRef oIndexField As IIndexField, ByRef oNextIndexField As IIndexField) Implements IDocumentClass.CreateTableDefinition
		Dim oFldApi As Galtarix.Kacui.IOleApiBase = Nothing
		If (oIndexField IsNot Nothing) Then oFldApi = CType(oIndexField, IndexField).ApiInterface
		Dim oNextApi As Galtarix.Kacui.IOleApiBase = Nothing
		If (oNextIndexField IsNot Nothing) Then oNextApi = CType(oNextIndexField, IndexField).ApiInterface
		' Nested Using blocks dispose in reverse order of opening: the disposer for oFldApi ends
		' first, the one for oNextApi last.
		Using New ComDisposer(oNextApi)
			Using New ComDisposer(oFldApi)
				' Argument order after the leading pair is name, first field interface, next field
				' interface.
				m_oImplementation.RunMethod(1184, New Object() {Nothing, 0, strName, Utility.GetCOMObject(oFldApi), Utility.GetCOMObject(oNextApi)})
			End Using
		End Using
	End Sub
	
	''' <summary>
	''' Same unwrap-and-call shape as the other Delete methods, with id 1185 and a TableDefinition
	''' cast.
	''' </summary>
	Public Sub DeleteTableDefinition(ByRef oTableDefinition As ITableDefinition) Implements IDocumentClass.DeleteTableDefinition
		Dim oApi As Galtarix.Kacui.IOleApiBase = Nothing
		If (oTableDefinition IsNot Nothing) Then oApi = CType(oTableDefinition, TableDefinition).ApiInterface
		Using New ComDisposer(oApi)
			m_oImplementation.RunMethod(1185, New Object() {Nothing, 0, Utility.GetCOMObject(oApi)})
		End Using
	End Sub
	
	
#Region "IDisposable Support"
	
	''' <summary>
	''' The flag check makes a second call a no-op. SuppressFinalize tells the runtime not to
	''' finalize this object; no Finalize override appears in this class.
	''' </summary>
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		If (Not (m_bDisposed)) Then
			Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub
	
	''' <summary>
	''' Only the True path releases the Implementation. The flag is set afterwards on every path,
	''' even when the object was already disposed.
	''' </summary>
	Private Overloads Sub Dispose(ByVal bDisposing As Boolean)
		If (Not (m_bDisposed)) Then
			' The empty Using block below calls Dispose on m_oImplementation at End Using and
			' skips the call if the field is Nothing.
			If (bDisposing) Then
				' Dispose of managed resources here
				Using (m_oImplementation)
				End Using
				
			End If
		End If
		m_bDisposed = True
	End Sub
	
#End Region
	
End Class

''' -----------------------------------------------------------------------------
''' Project	 : CaptureAdminModule
''' Class	 : DocumentClasses
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' This class is used to create DocumentClasses objects.
''' </summary>
''' -----------------------------------------------------------------------------
<ComVisible(True), _
Guid("638D0000-A63C-11E1-B6C6-005056C00008"), _
ClassInterface(ClassInterfaceType.None), _
ProgId("CaptureAdminModule.DocumentClasses")> _
Public Class DocumentClasses
	Implements IDocumentClasses
	Implements IEnumerable
	Implements IDisposable

#Region "Private members"
	
	''' <summary>
	''' Holds the forwarding helper for the whole collection; item wrappers get their own
	''' Implementation objects.
	''' </summary>
	Private m_oImplementation As New Implementation
	Private m_bDisposed As Boolean = False
	
#End Region
	
#Region "Constructor"
	
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' This object can only be created within this assembly
	''' </summary>
	''' -----------------------------------------------------------------------------
	Friend Sub New
		
		MyBase.New
		
	End Sub
	
#End Region
	
#Region "Friend properties"
	
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Property used to set the OLE com object
	''' </summary>
	''' -----------------------------------------------------------------------------
	Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
		Set(ByVal Value As Galtarix.Kacui.IOleApiBase)
			' Write-only, so no caller can unwrap a DocumentClasses back to its interface; the
			' creator sets it once after construction.
			m_oImplementation.ApiInterface = Value
		End Set
	End Property
	
#End Region
	
	''' <summary>
	''' The key goes unchanged as Object to Implementation.Item, so whatever key type the caller
	''' supplies reaches it. A new DocumentClass is built per call, and Nothing is returned when the
	''' fetched object does not convert.
	''' </summary>
	Default Public Overloads ReadOnly Property Item(ByVal vntIndexKey As Object) As IDocumentClass Implements IDocumentClasses.Item
		Get
			Dim oDocCls As DocumentClass = Nothing
			
			Dim oAPI As Object = m_oImplementation.Item(vntIndexKey)
			Dim oIfc As Galtarix.Kacui.IOleApiBase = Nothing
			If (m_oImplementation.ConvertObjectToOleApiBase(oAPI, oIfc, False)) Then
				oDocCls = New DocumentClass
				oDocCls.ApiInterface = oIfc
			End If
			
			Return oDocCls
		End Get
	End Property
	
	''' <summary>
	''' Count comes straight from Implementation.Count, and GetEnumerator depends on it for its loop
	''' bound.
	''' </summary>
	Public ReadOnly Property Count() As Integer Implements IDocumentClasses.Count
		Get
			Return m_oImplementation.Count
		End Get
	End Property
	
	''' <summary>
	''' Takes a snapshot: Count is read once, and Item(1) to Item(Count) are copied into a new VB
	''' Collection whose enumerator is returned. With Count 0 the loop never runs and the
	''' enumeration is empty. With Count 3 the snapshot holds three fresh wrappers, and later
	''' changes to the underlying collection do not appear in it.
	''' </summary>
	Public Function GetEnumerator() As System.Collections.IEnumerator Implements IDocumentClasses.GetEnumerator, System.Collections.IEnumerable.GetEnumerator
		Dim keyvaluecollection As Microsoft.VisualBasic.Collection = New Microsoft.VisualBasic.Collection
		
		Dim iCount As Integer = Me.Count
		Dim i As Integer
		For i = 1 To iCount
			' Me.Item(i) boxes i to Object for the default property. The three Nothing arguments
			' leave Key, Before and After unset, so Add appends at the end.
			keyvaluecollection.Add(Me.Item(i), Nothing, Nothing, Nothing)
		Next i
		
		Return keyvaluecollection.GetEnumerator
	End Function


#Region "IDisposable Support"
	
	''' <summary>
	''' Same guarded dispose pattern as DocumentClass; wrappers handed out by Item or GetEnumerator
	''' are not disposed here.
	''' </summary>
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		If (Not (m_bDisposed)) Then
			Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub
	
	''' <summary>
	''' Releases only this collection's Implementation, and only on the True path.
	''' </summary>
	Private Overloads Sub Dispose(ByVal bDisposing As Boolean)
		If (Not (m_bDisposed)) Then
			If (bDisposing) Then
				' Dispose of managed resources here
				Using (m_oImplementation)
				End Using
				
			End If
		End If
		m_bDisposed = True
	End Sub
	
#End Region
	
End Class

''' -----------------------------------------------------------------------------
''' Project	 : CaptureAdminModule
''' Class	 : ExportEventArgs
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' This class is used to create ExportEventArgs objects.
''' </summary>
''' -----------------------------------------------------------------------------
<ComVisible(True), _
Guid("638D0002-A63C-11E1-B6C6-005056C00008"), _
ClassInterface(ClassInterfaceType.None), _
ProgId("CaptureAdminModule.ExportEventArgs")> _
Public Class ExportEventArgs
	Implements IExportEventArgs
	Implements IDisposable
	
#Region "Private members"
	
	''' <summary>
	''' Holds the forwarding helper whose interface the creator supplies through the public
	''' ApiInterface setter.
	''' </summary>
	Private m_oImplementation As New Implementation
	Private m_bDisposed As Boolean = False
	
#End Region
	
#Region "Constructor"
	
	''' <summary>
	''' Public, unlike the Friend constructors of the other wrappers, so code outside the assembly,
	''' including COM clients through the ProgId, can create an instance.
	''' </summary>
	Public Sub New
		
		MyBase.New
		
	End Sub
	
#End Region
	
#Region "Friend properties"
	
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Property used to set the OLE com object
	''' </summary>
	''' -----------------------------------------------------------------------------
	Public WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase Implements IExportEventArgs.ApiInterface
		Set(<[In](), Out(), MarshalAs(UnmanagedType.Interface)> ByVal Value As Galtarix.Kacui.IOleApiBase)
			' This setter belongs to IExportEventArgs and is public, so the creator outside the
			' assembly supplies the interface. The MarshalAs attribute on the parameter makes COM
			' pass it as an interface pointer.
			m_oImplementation.ApiInterface = Value
		End Set
	End Property
	
#End Region
	
	Public ReadOnly Property ExportFolder() As String Implements IExportEventArgs.ExportFolder
		Get
			' Read-only value with id 1914; a Nothing result comes back as Nothing.
			Return CType(m_oImplementation(1914), String)
		End Get
	End Property
	
	''' <summary>
	''' Builds a BatchClass wrapper the same way the child wrappers in this file are built,
	''' returning Nothing if conversion fails.
	''' </summary>
	Public ReadOnly Property BatchClass() As IBatchClass Implements IExportEventArgs.BatchClass
		Get
			Dim oBtCls As BatchClass = Nothing
			
			Dim oAPI As Object = m_oImplementation.RefValue(1915)
			Dim oIfc As Galtarix.Kacui.IOleApiBase = Nothing
			If (m_oImplementation.ConvertObjectToOleApiBase(oAPI, oIfc, False)) Then
				oBtCls = New BatchClass
				oBtCls.ApiInterface = oIfc
			End If
			Return oBtCls
		End Get
	End Property
	
#Region "IDisposable Support"
	
	''' <summary>
	''' Same guarded dispose pattern as the other wrappers.
	''' </summary>
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		If (Not (m_bDisposed)) Then
			Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub
	
	''' <summary>
	''' Releases the Implementation on the True path and then marks the object disposed.
	''' </summary>
	Private Overloads Sub Dispose(ByVal bDisposing As Boolean)
		If (Not (m_bDisposed)) Then
			If (bDisposing) Then
				' Dispose of managed resources here
				Using (m_oImplementation)
				End Using
				
			End If
		End If
		m_bDisposed = True
	End Sub
	
#End Region
	
End Class

''' -----------------------------------------------------------------------------
''' Project	 : CaptureAdminModule
''' Class	 : FieldType
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' This class is used to create FieldType objects.
''' </summary>
''' -----------------------------------------------------------------------------
<ComVisible(True), _
Guid("638D0004-A63C-11E1-B6C6-005056C00008"), _
ClassInterface(ClassInterfaceType.None), _
ProgId("CaptureAdminModule.FieldType")> _
Public Class FieldType
	Implements IFieldType
	Implements IDisposable
	
#Region "Private members"
	
	''' <summary>
	''' Forwarding helper shared by every property and method of FieldType.
	''' </summary>
	Private m_oImplementation As New Implementation
	Private m_bDisposed As Boolean = False
	
#End Region
	
#Region "Constructor"
	
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' This object can only be created within this assembly
	''' </summary>
	''' -----------------------------------------------------------------------------
	Friend Sub New
		
		MyBase.New
		
	End Sub
	
#End Region
	
#Region "Friend properties"
	
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Property used to set the OLE com object
	''' </summary>
	''' -----------------------------------------------------------------------------
	Friend Property ApiInterface() As Galtarix.Kacui.IOleApiBase
		Get
			' The getter lets DocumentClass.CreateIndexField and FolderClass.CreateIndexField
			' unwrap a FieldType back to its API interface.
			Return m_oImplementation.ApiInterface
		End Get
		Set(ByVal Value As Galtarix.Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = Value
		End Set
	End Property
	
#End Region
	
	Public ReadOnly Property Name() As String Implements IFieldType.Name
		Get
			' Read-only; there is no setter, so the name can only be read through this wrapper.
			Return CType(m_oImplementation(1750), String)
		End Get
	End Property
	
	''' <summary>
	''' The setter writes through the same id 1752 that the getter reads. No local copy is kept, so
	''' each read goes back to the API object.
	''' </summary>
	Public Property Description() As String Implements IFieldType.Description
		Get
			Return CType(m_oImplementation(1752), String)
		End Get
		Set(ByVal Value As String)
			m_oImplementation(1752) = Value
		End Set
	End Property
	
	''' <summary>
	''' Read and written through id 1753 with the same no-cache behaviour as Description.
	''' </summary>
	Public Property Dictionary() As String Implements IFieldType.Dictionary
		Get
			Return CType(m_oImplementation(1753), String)
		End Get
		Set(ByVal Value As String)
			m_oImplementation(1753) = Value
		End Set
	End Property
	
	''' <summary>
	''' CType turns a Nothing result into 0 rather than throwing; other values must convert to
	''' Integer. The setter forwards any Integer with no range check in this class.
	''' </summary>
	Public Property SqlType() As Integer Implements IFieldType.SqlType
		Get
			Return CType(m_oImplementation(1754), Integer)
		End Get
		Set(ByVal Value As Integer)
			m_oImplementation(1754) = Value
		End Set
	End Property
	
	''' <summary>
	''' Read-only; a Nothing result converts to False.
	''' </summary>
	Public ReadOnly Property Numeric() As Boolean Implements IFieldType.Numeric
		Get
			Return CType(m_oImplementation(1751), Boolean)
		End Get
	End Property
	
	''' <summary>
	''' Forwarded through id 1755, with no range checking here, as with Length and NumericScale
	''' below.
	''' </summary>
	Public Property NumericPrecision() As Integer Implements IFieldType.NumericPrecision
		Get
			Return CType(m_oImplementation(1755), Integer)
		End Get
		Set(ByVal Value As Integer)
			m_oImplementation(1755) = Value
		End Set
	End Property

	''' <summary>
	''' Any Integer, including 0 or negative values, is passed on unchanged through id 1756.
	''' </summary>
	Public Property Length() As Integer Implements IFieldType.Length
		Get
			Return CType(m_oImplementation(1756), Integer)
		End Get
		Set(ByVal Value As Integer)
			m_oImplementation(1756) = Value
		End Set
	End Property
	
	''' <summary>
	''' Forwarded through id 1757; this class does not relate it to NumericPrecision.
	''' </summary>
	Public Property NumericScale() As Integer Implements IFieldType.NumericScale
		Get
			Return CType(m_oImplementation(1757), Integer)
		End Get
		Set(ByVal Value As Integer)
			m_oImplementation(1757) = Value
		End Set
	End Property
	
	''' <summary>
	''' A Nothing result reads as False; writes go straight through id 1759.
	''' </summary>
	Public Property SuggestedValuesForceMatch() As Boolean Implements IFieldType.SuggestedValuesForceMatch
		Get
			Return CType(m_oImplementation(1759), Boolean)
		End Get
		Set(ByVal Value As Boolean)
			m_oImplementation(1759) = Value
		End Set
	End Property
	
	''' <summary>
	''' Forwarded through id 1760 independently of SuggestedValuesForceMatch; this class does not
	''' enforce any link between the two flags.
	''' </summary>
	Public Property SuggestedValuesForceMatchCaseSensitive() As Boolean Implements IFieldType.SuggestedValuesForceMatchCaseSensitive
		Get
			Return CType(m_oImplementation(1760), Boolean)
		End Get
		Set(ByVal Value As Boolean)
			m_oImplementation(1760) = Value
		End Set
	End Property
	
	''' <summary>
	''' Fetch, convert and wrap with id 1758; a fresh SuggestedValues wrapper or Nothing on each
	''' read.
	''' </summary>
	Public ReadOnly Property SuggestedValues() As ISuggestedValues Implements IFieldType.SuggestedValues
		Get
			Dim oValues As SuggestedValues = Nothing
			
			Dim oAPI As Object = m_oImplementation.RefValue(1758)
			Dim oIfc As Galtarix.Kacui.IOleApiBase = Nothing
			If (m_oImplementation.ConvertObjectToOleApiBase(oAPI, oIfc, False)) Then
				oValues = New SuggestedValues
				oValues.ApiInterface = oIfc
			End If
			Return oValues
		End Get
	End Property
	
	''' <summary>
	''' Named storage through id 1761. Like the other CustomStorageString properties it has no
	''' Implements clause, so only .NET callers holding a FieldType reach it.
	''' </summary>
	Public Property CustomStorageString(ByVal strName As String) As String
		Get
			Return CType(m_oImplementation.IndexedValue(1761, strName), String)
		End Get
		Set(ByVal Value As String)
			m_oImplementation.IndexedValue(1761, strName) = Value
		End Set
	End Property
	
	''' <summary>
	''' Passes the value text, then a trailing Nothing, after the leading pair. There is no wrapper
	''' argument to unwrap, so no ComDisposer scope is opened.
	''' </summary>
	Public Sub CreateSuggestedValue(ByVal strValue As String) Implements IFieldType.CreateSuggestedValue
		m_oImplementation.RunMethod(1065, New Object() {Nothing, 0, strValue, Nothing})
	End Sub
	
	''' <summary>
	''' Identifies the entry by its text rather than by a wrapper, using the same four-element
	''' argument layout as CreateSuggestedValue.
	''' </summary>
	Public Sub DeleteSuggestedValue(ByVal strValue As String) Implements IFieldType.DeleteSuggestedValue
		m_oImplementation.RunMethod(1066, New Object() {Nothing, 0, strValue, Nothing})
	End Sub

#Region "IDisposable Support"
	
	''' <summary>
	''' Same guarded dispose pattern as the other wrappers.
	''' </summary>
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		If (Not (m_bDisposed)) Then
			Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub

	''' <summary>
	''' Releases the Implementation only when called with True, which Dispose() always passes.
	''' </summary>
	Private Overloads Sub Dispose(ByVal bDisposing As Boolean)
		If (Not (m_bDisposed)) Then
			If (bDisposing) Then
				' Dispose of managed resources here
				Using (m_oImplementation)
				End Using

			End If
		End If
		m_bDisposed = True
	End Sub

#End Region

End Class

''' -----------------------------------------------------------------------------
''' Project	 : CaptureAdminModule
''' Class	 : FieldTypes
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' This class is used to create FieldTypes objects.
''' </summary>
''' -----------------------------------------------------------------------------
<ComVisible(True), _
Guid("638D0006-A63C-11E1-B6C6-005056C00008"), _
ClassInterface(ClassInterfaceType.None), _
ProgId("CaptureAdminModule.FieldTypes")> _
Public Class FieldTypes
	Implements IFieldTypes
	Implements IEnumerable
	Implements IDisposable

#Region "Private members"
	
	''' <summary>
	''' Forwarding helper for the collection itself; each FieldType returned by Item owns its own.
	''' </summary>
	Private m_oImplementation As New Implementation
	Private m_bDisposed As Boolean = False
	
#End Region
	
#Region "Constructor"
	
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' This object can only be created within this assembly
	''' </summary>
	''' -----------------------------------------------------------------------------
	Friend Sub New
		
		MyBase.New
		
	End Sub
	
#End Region
	
#Region "Friend properties"
	
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Property used to set the OLE com object
	''' </summary>
	''' -----------------------------------------------------------------------------
	Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
		Set(ByVal Value As Galtarix.Kacui.IOleApiBase)
			' Write-only, set once by the creator after construction.
			m_oImplementation.ApiInterface = Value
		End Set
	End Property
	
#End Region

	''' <summary>
	''' Passes the key unchanged to Implementation.Item and wraps the result in a new FieldType, or
	''' returns Nothing if conversion fails.
	''' </summary>
	Default Public Overloads ReadOnly Property Item(ByVal vntIndexKey As Object) As IFieldType Implements IFieldTypes.Item
		Get
			Dim oType As FieldType = Nothing
			
			Dim oAPI As Object = m_oImplementation.Item(vntIndexKey)
			Dim oIfc As Galtarix.Kacui.IOleApiBase = Nothing
			If (m_oImplementation.ConvertObjectToOleApiBase(oAPI, oIfc, False)) Then
				oType = New FieldType
				oType.ApiInterface = oIfc
			End If
			
			Return oType
		End Get
	End Property
	
	''' <summary>
	''' Taken from Implementation.Count, which bounds the enumeration loop below.
	''' </summary>
	Public ReadOnly Property Count() As Integer Implements IFieldTypes.Count
		Get
			Return m_oImplementation.Count
		End Get
	End Property
	
	''' <summary>
	''' Snapshot enumeration over positions 1 to Count, read once at the start. An empty collection
	''' yields an empty enumerator.
	''' </summary>
	Public Function GetEnumerator() As System.Collections.IEnumerator Implements IFieldTypes.GetEnumerator, System.Collections.IEnumerable.GetEnumerator
		Dim keyvaluecollection As Microsoft.VisualBasic.Collection = New Microsoft.VisualBasic.Collection
		
		Dim iCount As Integer = Me.Count
		Dim i As Integer
		For i = 1 To iCount
			' Each position gets a newly created FieldType appended without a key; these wrappers
			' are not disposed by this collection.
			keyvaluecollection.Add(Me.Item(i), Nothing, Nothing, Nothing)
		Next i
		
		Return keyvaluecollection.GetEnumerator
	End Function

	
#Region "IDisposable Support"
	
	''' <summary>
	''' Same guarded dispose pattern as the other wrappers.
	''' </summary>
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		If (Not (m_bDisposed)) Then
			Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub
	
	''' <summary>
	''' Releases the Implementation only on the True path.
	''' </summary>
	Private Overloads Sub Dispose(ByVal bDisposing As Boolean)
		If (Not (m_bDisposed)) Then
			If (bDisposing) Then
				' Dispose of managed resources here
				Using (m_oImplementation)
				End Using
				
			End If
		End If
		m_bDisposed = True
	End Sub
	
#End Region
	
End Class

''' -----------------------------------------------------------------------------
''' Project	 : CaptureAdminModule
''' Class	 : FolderClass
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' This class is used to create FolderClass objects.
''' </summary>
''' -----------------------------------------------------------------------------
<ComVisible(True), _
Guid("638D0008-A63C-11E1-B6C6-005056C00008"), _
ClassInterface(ClassInterfaceType.None), _
ProgId("CaptureAdminModule.FolderClass")> _
Public Class FolderClass
	Implements IFolderClass
	Implements IDisposable
	
#Region "Private members"
	
	''' <summary>
	''' Forwarding helper shared by every member of FolderClass.
	''' </summary>
	Private m_oImplementation As New Implementation
	Private m_bDisposed As Boolean = False
	
#End Region
	
#Region "Constructor"
	
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' This object can only be created within this assembly
	''' </summary>
	''' -----------------------------------------------------------------------------
	Friend Sub New
		
		MyBase.New
		
	End Sub
	
#End Region
	
#Region "Friend properties"
	
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Property used to set the OLE com object
	''' </summary>
	''' -----------------------------------------------------------------------------
	Friend Property ApiInterface() As Galtarix.Kacui.IOleApiBase
		Get
			' Readable as well as writable, so code holding a FolderClass can unwrap it to its
			' interface; FolderClasses.Item sets it after construction.
			Return m_oImplementation.ApiInterface
		End Get
		Set(ByVal Value As Galtarix.Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = Value
		End Set
	End Property
	
#End Region
	
	Public ReadOnly Property Name() As String Implements IFolderClass.Name
		Get
			' Read-only through id 2031; a Nothing result stays Nothing.
			Return CType(m_oImplementation(2031), String)
		End Get
	End Property
	
	Public ReadOnly Property Description() As String Implements IFolderClass.Description
		Get
			Return CType(m_oImplementation(2032), String)
		End Get
	End Property
	
	''' <summary>
	''' Same fetch, convert and wrap sequence as DocumentClass.IndexFields, but with id 2033.
	''' </summary>
	Public ReadOnly Property IndexFields() As IIndexFields Implements IFolderClass.IndexFields
		Get
			Dim oFlds As IndexFields = Nothing
			
			Dim oAPI As Object = m_oImplementation.RefValue(2033)
			Dim oIfc As Galtarix.Kacui.IOleApiBase = Nothing
			If (m_oImplementation.ConvertObjectToOleApiBase(oAPI, oIfc, False)) Then
				oFlds = New IndexFields
				oFlds.ApiInterface = oIfc
			End If
			Return oFlds
		End Get
	End Property
	
	''' <summary>
	''' Named storage through id 2034, reachable only from .NET because it is not part of
	''' IFolderClass.
	''' </summary>
	Public Property CustomStorageString(ByVal strName As String) As String
		Get
			Return CType(m_oImplementation.IndexedValue(2034, strName), String)
		End Get
		Set(ByVal Value As String)
			m_oImplementation.IndexedValue(2034, strName) = Value
		End Set
	End Property
	
	''' <summary>
	''' Matches DocumentClass.CreateIndexField apart from id 2040: a non-FieldType argument fails
	''' the cast, and Nothing is passed through as Nothing.
	''' </summary>
	Public Sub CreateIndexField(ByVal strName As String, ByRef oFieldType As IFieldType) Implements IFolderClass.CreateIndexField
		Dim oApi As Galtarix.Kacui.IOleApiBase = Nothing
		If (oFieldType IsNot Nothing) Then oApi = CType(oFieldType, FieldType).ApiInterface
		Using New ComDisposer(oApi)
			m_oImplementation.RunMethod(2040, New Object() {Nothing, 0, strName, Utility.GetCOMObject(oApi)})
		End Using
	End Sub
	
	''' <summary>
	''' Matches DocumentClass.DeleteIndexField apart from id 2041, and also requires an IndexField
	''' instance.
	''' </summary>
	Public Sub DeleteIndexField(ByRef oIndexField As IIndexField) Implements IFolderClass.DeleteIndexField
		Dim oApi As Galtarix.Kacui.IOleApiBase = Nothing
		If (oIndexField IsNot Nothing) Then oApi = CType(oIndexField, IndexField).ApiInterface
		Using New ComDisposer(oApi)
			m_oImplementation.RunMethod(2041, New Object() {Nothing, 0, Utility.GetCOMObject(oApi)})
		End Using
	End Sub
	
#Region "IDisposable Support"
	
	''' <summary>
	''' Same guarded dispose pattern as the other wrappers.
	''' </summary>
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		If (Not (m_bDisposed)) Then
			Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub
	
	''' <summary>
	''' Releases the Implementation on the True path and marks the object disposed.
	''' </summary>
	Private Overloads Sub Dispose(ByVal bDisposing As Boolean)
		If (Not (m_bDisposed)) Then
			If (bDisposing) Then
				' Dispose of managed resources here
				Using (m_oImplementation)
				End Using
				
			End If
		End If
		m_bDisposed = True
	End Sub
	
#End Region
	
End Class

''' -----------------------------------------------------------------------------
''' Project	 : CaptureAdminModule
''' Class	 : FolderClasses
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' This class is used to create FolderClasses objects.
''' </summary>
''' -----------------------------------------------------------------------------
<ComVisible(True), _
Guid("638D000A-A63C-11E1-B6C6-005056C00008"), _
ClassInterface(ClassInterfaceType.None), _
ProgId("CaptureAdminModule.FolderClasses")> _
Public Class FolderClasses
	Implements IFolderClasses
	Implements IEnumerable
	Implements IDisposable

#Region "Private members"
	
	''' <summary>
	''' Forwarding helper for the FolderClasses collection.
	''' </summary>
	Private m_oImplementation As New Implementation
	Private m_bDisposed As Boolean = False
	
#End Region
	
#Region "Constructor"
	
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' This object can only be created within this assembly
	''' </summary>
	''' -----------------------------------------------------------------------------
	Friend Sub New
		
		MyBase.New
		
	End Sub
	
#End Region
	
#Region "Friend properties"
	
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Property used to set the OLE com object
	''' </summary>
	''' -----------------------------------------------------------------------------
	Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
		Set(ByVal Value As Galtarix.Kacui.IOleApiBase)
			' Write-only; the creator assigns it before the collection is used.
			m_oImplementation.ApiInterface = Value
		End Set
	End Property
	
#End Region

	''' <summary>
	''' Wraps whatever Implementation.Item returns for the key in a new FolderClass, or returns
	''' Nothing if it does not convert.
	''' </summary>
	Default Public Overloads ReadOnly Property Item(ByVal vntIndexKey As Object) As IFolderClass Implements IFolderClasses.Item
		Get
			Dim oFldr As FolderClass = Nothing

			Dim oAPI As Object = m_oImplementation.Item(vntIndexKey)
			Dim oIfc As Galtarix.Kacui.IOleApiBase = Nothing
			If (m_oImplementation.ConvertObjectToOleApiBase(oAPI, oIfc, False)) Then
				oFldr = New FolderClass
				oFldr.ApiInterface = oIfc
			End If
			
			Return oFldr
		End Get
	End Property
	
	''' <summary>
	''' Read from Implementation.Count on each access, with no caching.
	''' </summary>
	Public ReadOnly Property Count() As Integer Implements IFolderClasses.Count
		Get
			Return m_oImplementation.Count
		End Get
	End Property
	
	''' <summary>
	''' Same snapshot approach as the other collections: Count is read once, and Item(1) to
	''' Item(Count) are copied into a new VB Collection.
	''' </summary>
	Public Function GetEnumerator() As System.Collections.IEnumerator Implements IFolderClasses.GetEnumerator, System.Collections.IEnumerable.GetEnumerator
		Dim keyvaluecollection As Microsoft.VisualBasic.Collection = New Microsoft.VisualBasic.Collection
		
		Dim iCount As Integer = Me.Count
		Dim i As Integer
		For i = 1 To iCount
			' Appends each new FolderClass wrapper without a key, so the snapshot keeps the order
			' 1 to Count.
			keyvaluecollection.Add(Me.Item(i), Nothing, Nothing, Nothing)
		Next i
		
		Return keyvaluecollection.GetEnumerator
	End Function

	
#Region "IDisposable Support"
	
	''' <summary>
	''' Same guarded dispose pattern as the other wrappers.
	''' </summary>
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		If (Not (m_bDisposed)) Then
			Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub
	
	''' <summary>
	''' Releases the Implementation only on the True path.
	''' </summary>
	Private Overloads Sub Dispose(ByVal bDisposing As Boolean)
		If (Not (m_bDisposed)) Then
			If (bDisposing) Then
				' Dispose of managed resources here
				Using (m_oImplementation)
				End Using
				
			End If
		End If
		m_bDisposed = True
	End Sub
	
#End Region
	
End Class

''' -----------------------------------------------------------------------------
''' Project	 : CaptureAdminModule
''' Class	 : FormIdZone
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' This class is used to create FormIdZone objects.
''' </summary>
''' -----------------------------------------------------------------------------
<ComVisible(True), _
Guid("638D000C-A63C-11E1-B6C6-005056C00008"), _
ClassInterface(ClassInterfaceType.None), _
ProgId("CaptureAdminModule.FormIdZone")> _
Public Class FormIdZone
	Implements IFormIdZone
	Implements IDisposable
	
#Region "Private members"
	
	''' <summary>
	''' Forwarding helper for the zone values read below.
	''' </summary>
	Private m_oImplementation As New Implementation
	Private m_bDisposed As Boolean = False
	
#End Region
	
#Region "Constructor"
	
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' This object can only be created within this assembly
	''' </summary>
	''' -----------------------------------------------------------------------------
	Friend Sub New
		
		MyBase.New
		
	End Sub
	
#End Region
	
#Region "Friend properties"
	
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Property used to set the OLE com object
	''' </summary>
	''' -----------------------------------------------------------------------------
	Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
		Set(ByVal Value As Galtarix.Kacui.IOleApiBase)
			' Write-only, set by FormIdZoneColl.Item right after construction.
			m_oImplementation.ApiInterface = Value
		End Set
	End Property
	
#End Region
	
	''' <summary>
	''' Every property of this class is read-only and there are no methods, so a zone can only be
	''' inspected through this wrapper.
	''' </summary>
	Public ReadOnly Property SearchText() As String Implements IFormIdZone.SearchText
		Get
			Return CType(m_oImplementation(1451), String)
		End Get
	End Property
	
	''' <summary>
	''' CType turns a Nothing result into 0, as it does for the other three zone coordinates.
	''' </summary>
	Public ReadOnly Property ZoneLeft() As Integer Implements IFormIdZone.ZoneLeft
		Get
			Return CType(m_oImplementation(1452), Integer)
		End Get
	End Property
	
	''' <summary>
	''' Read through id 1453, with the same Nothing-to-0 behaviour as ZoneLeft.
	''' </summary>
	Public ReadOnly Property ZoneTop() As Integer Implements IFormIdZone.ZoneTop
		Get
			Return CType(m_oImplementation(1453), Integer)
		End Get
	End Property
	
	''' <summary>
	''' Read through id 1454; this class does not check that it is positive.
	''' </summary>
	Public ReadOnly Property ZoneWidth() As Integer Implements IFormIdZone.ZoneWidth
		Get
			Return CType(m_oImplementation(1454), Integer)
		End Get
	End Property
	
	''' <summary>
	''' Read through id 1455; no relation to ZoneTop is enforced here.
	''' </summary>
	Public ReadOnly Property ZoneHeight() As Integer Implements IFormIdZone.ZoneHeight
		Get
			Return CType(m_oImplementation(1455), Integer)
		End Get
	End Property
	
#Region "IDisposable Support"
	
	''' <summary>
	''' Same guarded dispose pattern as the other wrappers.
	''' </summary>
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		If (Not (m_bDisposed)) Then
			Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub
	
	''' <summary>
	''' Releases the Implementation on the True path and marks the object disposed.
	''' </summary>
	Private Overloads Sub Dispose(ByVal bDisposing As Boolean)
		If (Not (m_bDisposed)) Then
			If (bDisposing) Then
				' Dispose of managed resources here
				Using (m_oImplementation)
				End Using
				
			End If
		End If
		m_bDisposed = True
	End Sub
	
#End Region
	
End Class

''' -----------------------------------------------------------------------------
''' Project	 : CaptureAdminModule
''' Class	 : FormIdZoneColl
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' This class is used to create FormIdZoneColl objects.
''' </summary>
''' -----------------------------------------------------------------------------
<ComVisible(True), _
Guid("638D000E-A63C-11E1-B6C6-005056C00008"), _
ClassInterface(ClassInterfaceType.None), _
ProgId("CaptureAdminModule.FormIdZoneColl")> _
Public Class FormIdZoneColl
	Implements IFormIdZoneColl
	Implements IEnumerable
	Implements IDisposable
	
#Region "Private members"
	
	''' <summary>
	''' Forwarding helper for the zone collection.
	''' </summary>
	Private m_oImplementation As New Implementation
	Private m_bDisposed As Boolean = False
	
#End Region
	
#Region "Constructor"
	
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' This object can only be created within this assembly
	''' </summary>
	''' -----------------------------------------------------------------------------
	Friend Sub New
		
		MyBase.New
		
	End Sub
	
#End Region
	
#Region "Friend properties"
	
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Property used to set the OLE com object
	''' </summary>
	''' -----------------------------------------------------------------------------
	Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
		Set(ByVal Value As Galtarix.Kacui.IOleApiBase)
			' Write-only; the creator sets it after construction.
			m_oImplementation.ApiInterface = Value
		End Set
	End Property
	
#End Region
	
	''' <summary>
	''' It has no Implements clause, unlike the Item of the other collections, so COM clients
	''' working through IFormIdZoneColl do not reach it via that interface. GetEnumerator still uses
	''' it for every position.
	''' </summary>
	Default Public Overloads ReadOnly Property Item(ByVal vntIndexKey As Object) As IFormIdZone
		Get
			Dim oFrmIdZn As FormIdZone = Nothing
			
			Dim oAPI As Object = m_oImplementation.Item(vntIndexKey)
			Dim oIfc As Galtarix.Kacui.IOleApiBase = Nothing
			If (m_oImplementation.ConvertObjectToOleApiBase(oAPI, oIfc, False)) Then
				oFrmIdZn = New FormIdZone
				oFrmIdZn.ApiInterface = oIfc
			End If
			
			Return oFrmIdZn
		End Get
	End Property
	
	''' <summary>
	''' Reads the count as a value with id 1600 through the default indexer instead of
	''' Implementation.Count. A Nothing result becomes 0, which leaves the enumeration empty.
	''' </summary>
	Public ReadOnly Property Count() As Integer Implements IFormIdZoneColl.Count
		Get
			Return CType(m_oImplementation(1600), Integer)
		End Get
	End Property
	
	''' <summary>
	''' Snapshot enumeration over positions 1 to Count, with a new FormIdZone wrapper for each
	''' position.
	''' </summary>
	Public Function GetEnumerator() As System.Collections.IEnumerator Implements IFormIdZoneColl.GetEnumerator, System.Collections.IEnumerable.GetEnumerator
		Dim keyvaluecollection As Microsoft.VisualBasic.Collection = New Microsoft.VisualBasic.Collection
		
		Dim iCount As Integer = Me.Count
		Dim i As Integer
		For i = 1 To iCount
			keyvaluecollection.Add(Me.Item(i), Nothing, Nothing, Nothing)
		Next i
		
		Return keyvaluecollection.GetEnumerator
	End Function

	
#Region "IDisposable Support"
	
	''' <summary>
	''' Same guarded dispose pattern as the other wrappers.
	''' </summary>
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		If (Not (m_bDisposed)) Then
			Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub
	
	''' <summary>
	''' Here the Implementation is released outside the bDisposing check. Within this class only
	''' Dispose() calls this method, and it always passes True.
	''' </summary>
	Private Overloads Sub Dispose(ByVal bDisposing As Boolean)
		If (Not (m_bDisposed)) Then
			If (bDisposing) Then
				' Dispose of managed resources here
			End If
			
			' Dispose of unmanaged resources here
			Using (m_oImplementation)
			End Using
			
		End If
		m_bDisposed = True
	End Sub
	
#End Region
	
End Class

''' -----------------------------------------------------------------------------
''' Project	 : CaptureAdminModule
''' Class	 : FormType
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' This class is used to create FormType objects.
''' </summary>
''' -----------------------------------------------------------------------------
<ComVisible(True), _
Guid("638D0010-A63C-11E1-B6C6-005056C00008"), _
ClassInterface(ClassInterfaceType.None), _
ProgId("CaptureAdminModule.FormType")> _
Public Class FormType
	Implements IFormType
	Implements IDisposable
	
#Region "Private members"
	
	''' <summary>
	''' Forwarding helper shared by every member of FormType.
	''' </summary>
	Private m_oImplementation As New Implementation
	Private m_bDisposed As Boolean = False
	
#End Region
	
#Region "Constructor"
	
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' This object can only be created within this assembly
	''' </summary>
	''' -----------------------------------------------------------------------------
	Friend Sub New
		
		MyBase.New
		
	End Sub
	
#End Region
	
#Region "Friend properties"
	
	''' -----------------------------------------------------------------------------
	''' <summary>
	''' Property used to set the OLE com object
	''' </summary>
	''' -----------------------------------------------------------------------------
	Friend Property ApiInterface() As Galtarix.Kacui.IOleApiBase
		Get
			' The getter lets DocumentClass.DeleteFormType unwrap a FormType back to its API
			' interface.
			Return m_oImplementation.ApiInterface
		End Get
		Set(ByVal Value As Galtarix.Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = Value
		End Set
	End Property
	
#End Region
	
	Public ReadOnly Property Name() As String Implements IFormType.Name
		Get
			' Read-only through id 1201; a Nothing result stays Nothing.
			Return CType(m_oImplementation(1201), String)
		End Get
	End Property
	
	Public ReadOnly Property Description() As String Implements IFormType.Description
		Get
			Return CType(m_oImplementation(1203), String)
		End Get
	End Property
	
	''' <summary>
	''' Fetch, convert and wrap with id 1204; a new SamplePages wrapper or Nothing on each read.
	''' </summary>
	Public ReadOnly Property SamplePages() As ISamplePages Implements IFormType.SamplePages
		Get
			Dim oSamplePgs As SamplePages = Nothing
			
			Dim oAPI As Object = m_oImplementation.RefValue(1204)
			Dim oIfc As Galtarix.Kacui.IOleApiBase = Nothing
			If (m_oImplementation.ConvertObjectToOleApiBase(oAPI, oIfc, False)) Then
				oSamplePgs = New SamplePages
				oSamplePgs.ApiInterface = oIfc
			End If
			Return oSamplePgs
		End Get
	End Property
	
	''' <summary>
	''' Read and written through id 1205. Any Integer is forwarded without a range check, and a
	''' Nothing read becomes 0.
	''' </summary>
	Public Property FixedPageCount() As Integer Implements IFormType.FixedPageCount
		Get
			Return CType(m_oImplementation(1205), Integer)
		End Get
		Set(ByVal Value As Integer)
			m_oImplementation(1205) = Value
		End Set
	End Property
	
	''' <summary>
	''' Read-only; both DPI values can only be read here, not set.
	''' </summary>
	Public ReadOnly Property HorizontalDPI() As Integer Implements IFormType.HorizontalDPI
		Get
			Return CType(m_oImplementation(1206), Integer)
		End Get
	End Property
	
	Public ReadOnly Property VerticalDPI() As Integer Implements IFormType.VerticalDPI
		Get
			Return CType(m_oImplementation(1207), Integer)
		End Get
	End Property
	
	''' <summary>
	''' Named storage through id 1208; not part of IFormType, so reachable only from .NET.
	''' </summary>
	Public Property CustomStorageString(ByVal strName As String) As String
		Get
			Return CType(m_oImplementation.IndexedValue(1208, strName), String)
		End Get
		Set(ByVal Value As String)
			m_oImplementation.IndexedValue(1208, strName) = Value
		End Set
	End Property
	
	''' <summary>
	''' Passes only the name after the leading pair. No wrapper is involved, so no ComDisposer is
	''' opened.
	''' </summary>
	Public Sub ImportSamplePage(ByVal strName As String) Implements IFormType.ImportSamplePage
		m_oImplementation.RunMethod(1221, New Object() {Nothing, 0, strName})
	End Sub

	''' <summary>
	''' Requires a SamplePage instance for the cast. A Nothing argument sends Nothing in the
	''' interface slot, still inside a ComDisposer scope.
	''' </summary>
	Public Sub DeleteSamplePage(ByRef oSamplePage As ISamplePage) Implements IFormType.DeleteSamplePage
		Dim oApi As Galtarix.Kacui.IOleApiBase = Nothing
		If (oSamplePage IsNot Nothing) Then oApi = CType(oSamplePage, SamplePage).ApiInterface
		Using New ComDisposer(oApi)
			m_oImplementation.RunMethod(1222, New Object() {Nothing, 0, Utility.GetCOMObject(oApi)})
		End Using
	End Sub
	
#Region "IDisposable Support"
	
	''' <summary>
	''' Same guarded dispose pattern as the other wrappers.
	''' </summary>
	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		If (Not (m_bDisposed)) Then
			Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub
	
	''' <summary>
	''' Releases the Implementation only on the True path, then sets the flag.
	''' </summary>
	Private Overloads Sub Dispose(ByVal bDisposing As Boolean)
		If (Not (m_bDisposed)) Then
			If (bDisposing) Then
				' Dispose of managed resources here
				Using (m_oImplementation)
				End Using
				
			End If
		End If
		m_bDisposed = True
	End Sub
	
#End Region
	
End Class
