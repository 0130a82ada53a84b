Option Compare Text
Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices

''' <summary>
''' BatchChanges class
''' </summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.None), Guid("F797DC3B-EB60-11E1-9374-005056C00008"), ProgId("CaptureModule.BatchChanges")>
Public Class BatchChanges
	Implements InteropServices.IBatchChanges,
		IDisposable

	'member variables
	Private m_oImplementation As Implementation
	''' <summary>
	''' This is set by Dispose(Boolean) and never cleared. The class is publicly creatable
	''' through its ProgId, so a COM client builds it empty. Every change list is read from
	''' whatever ApiInterface holds at that moment.
	''' </summary>
	Private m_bDisposed As Boolean = False

	''' <summary>
	''' BatchChanges constructor
	''' </summary>
	Public Sub New()
		'create the implementation object
		m_oImplementation = New Implementation()
	End Sub

	''' <summary>
	''' ApiInterface property
	''' </summary>
	Public Property ApiInterface() As <MarshalAs(UnmanagedType.Interface)> Kacui.IOleApiBase Implements InteropServices.IBatchChanges.ApiInterface
		Get
			Return m_oImplementation.ApiInterface
		End Get
		Set(<[In](), [Out](), MarshalAs(UnmanagedType.Interface)> ByVal value As Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = value
		End Set
	End Property

	''' <summary>
	''' DocumentsAdded property
	''' </summary>
	Public ReadOnly Property DocumentsAdded() As IDocuments Implements InteropServices.IBatchChanges.DocumentsAdded
		Get
			ThrowErrorIfDisposed()
			Dim oApiInterface As Kacui.IOleApiBase, oDocuments As Documents = Nothing,
				oApiObj As Object
			oApiInterface = Nothing
			' Each read builds a new Documents wrapper, so two reads give two distinct
			' objects. The caller owns each one; disposing this BatchChanges only disposes its
			' own implementation, never these wrappers.
			oApiObj = m_oImplementation.RefValue(5701)

			'since we need to create the object, check for a valid conversion here
			If m_oImplementation.ConvertObjectToOleApiBase(oApiObj, oApiInterface, False) Then
				'create the object
				oDocuments = New Documents()

				'assign the original object's API interface to the newly created object
				oDocuments.ApiInterface = oApiInterface
			End If
			' This is Nothing when the value cannot be converted to IOleApiBase. Callers must
			' test for Nothing rather than expect an empty list.
			Return oDocuments
		End Get
	End Property

	''' <summary>
	''' DocumentsDeleted property
	''' </summary>
	Public ReadOnly Property DocumentsDeleted() As IObjectIDs Implements InteropServices.IBatchChanges.DocumentsDeleted
		Get
			ThrowErrorIfDisposed()
			Dim oApiInterface As Kacui.IOleApiBase, oObjectIDs As ObjectIDs = Nothing,
				oApiObj As Object
			oApiInterface = Nothing
			' The ids do not follow property order. DocumentsDeleted reads 5700 while
			' DocumentsAdded reads 5701, so match each id to its property, not to its
			' position.
			oApiObj = m_oImplementation.RefValue(5700)

			'since we need to create the object, check for a valid conversion here
			If m_oImplementation.ConvertObjectToOleApiBase(oApiObj, oApiInterface, False) Then
				'create the object
				oObjectIDs = New ObjectIDs()

				'assign the original object's API interface to the newly created object
				oObjectIDs.ApiInterface = oApiInterface
			End If
			' Deleted lists are wrapped as ObjectIDs rather than as the item type. The result
			' is Nothing on a failed conversion.
			Return oObjectIDs
		End Get
	End Property

	''' <summary>
	''' DocumentsModified property
	''' </summary>
	Public ReadOnly Property DocumentsModified() As IDocuments Implements InteropServices.IBatchChanges.DocumentsModified
		Get
			ThrowErrorIfDisposed()
			Dim oApiInterface As Kacui.IOleApiBase, oDocuments As Documents = Nothing,
				oApiObj As Object
			oApiInterface = Nothing
			oApiObj = m_oImplementation.RefValue(5702)

			'since we need to create the object, check for a valid conversion here
			If m_oImplementation.ConvertObjectToOleApiBase(oApiObj, oApiInterface, False) Then
				'create the object
				oDocuments = New Documents()

				'assign the original object's API interface to the newly created object
				oDocuments.ApiInterface = oApiInterface
			End If
			Return oDocuments
		End Get
	End Property

	''' <summary>
	''' PagesAdded property
	''' </summary>
	Public ReadOnly Property PagesAdded() As IPages Implements InteropServices.IBatchChanges.PagesAdded
		Get
			ThrowErrorIfDisposed()
			Dim oApiInterface As Kacui.IOleApiBase, oPages As Pages = Nothing,
				oApiObj As Object
			oApiInterface = Nothing
			oApiObj = m_oImplementation.RefValue(5704)

			'since we need to create the object, check for a valid conversion here
			If m_oImplementation.ConvertObjectToOleApiBase(oApiObj, oApiInterface, False) Then
				'create the object
				oPages = New Pages()

				'assign the original object's API interface to the newly created object
				oPages.ApiInterface = oApiInterface
			End If
			Return oPages
		End Get
	End Property

	''' <summary>
	''' PagesDeleted property
	''' </summary>
	Public ReadOnly Property PagesDeleted() As IObjectIDs Implements InteropServices.IBatchChanges.PagesDeleted
		Get
			ThrowErrorIfDisposed()
			Dim oApiInterface As Kacui.IOleApiBase, oObjectIDs As ObjectIDs = Nothing,
				oApiObj As Object
			oApiInterface = Nothing
			' Pages follow the same order as documents: deleted 5703, added 5704, modified
			' 5705.
			oApiObj = m_oImplementation.RefValue(5703)

			'since we need to create the object, check for a valid conversion here
			If m_oImplementation.ConvertObjectToOleApiBase(oApiObj, oApiInterface, False) Then
				'create the object
				oObjectIDs = New ObjectIDs()

				'assign the original object's API interface to the newly created object
				oObjectIDs.ApiInterface = oApiInterface
			End If
			Return oObjectIDs
		End Get
	End Property

	''' <summary>
	''' PagesModified property
	''' </summary>
	Public ReadOnly Property PagesModified() As IPages Implements InteropServices.IBatchChanges.PagesModified
		Get
			ThrowErrorIfDisposed()
			Dim oApiInterface As Kacui.IOleApiBase, oPages As Pages = Nothing,
				oApiObj As Object
			oApiInterface = Nothing
			oApiObj = m_oImplementation.RefValue(5705)

			'since we need to create the object, check for a valid conversion here
			If m_oImplementation.ConvertObjectToOleApiBase(oApiObj, oApiInterface, False) Then
				'create the object
				oPages = New Pages()

				'assign the original object's API interface to the newly created object
				oPages.ApiInterface = oApiInterface
			End If
			Return oPages
		End Get
	End Property

	''' <summary>
	''' FoldersAdded property
	''' </summary>
	Public ReadOnly Property FoldersAdded() As IFolders Implements InteropServices.IBatchChanges.FoldersAdded
		Get
			ThrowErrorIfDisposed()
			Dim oApiInterface As Kacui.IOleApiBase, oFolders As Folders = Nothing,
				oApiObj As Object
			oApiInterface = Nothing
			oApiObj = m_oImplementation.RefValue(5707)

			'since we need to create the object, check for a valid conversion here
			If m_oImplementation.ConvertObjectToOleApiBase(oApiObj, oApiInterface, False) Then
				'create the object
				oFolders = New Folders()

				'assign the original object's API interface to the newly created object
				oFolders.ApiInterface = oApiInterface
			End If
			Return oFolders
		End Get
	End Property

	''' <summary>
	''' FoldersDeleted property
	''' </summary>
	Public ReadOnly Property FoldersDeleted() As IObjectIDs Implements InteropServices.IBatchChanges.FoldersDeleted
		Get
			ThrowErrorIfDisposed()
			Dim oApiInterface As Kacui.IOleApiBase, oObjectIDs As ObjectIDs = Nothing,
				oApiObj As Object
			oApiInterface = Nothing
			' Folders follow it too: deleted 5706, added 5707, modified 5708.
			oApiObj = m_oImplementation.RefValue(5706)

			'since we need to create the object, check for a valid conversion here
			If m_oImplementation.ConvertObjectToOleApiBase(oApiObj, oApiInterface, False) Then
				'create the object
				oObjectIDs = New ObjectIDs()

				'assign the original object's API interface to the newly created object
				oObjectIDs.ApiInterface = oApiInterface
			End If
			Return oObjectIDs
		End Get
	End Property

	''' <summary>
	''' FoldersModified property
	''' </summary>
	Public ReadOnly Property FoldersModified() As IFolders Implements InteropServices.IBatchChanges.FoldersModified
		Get
			ThrowErrorIfDisposed()
			Dim oApiInterface As Kacui.IOleApiBase, oFolders As Folders = Nothing,
				oApiObj As Object
			oApiInterface = Nothing
			oApiObj = m_oImplementation.RefValue(5708)

			'since we need to create the object, check for a valid conversion here
			If m_oImplementation.ConvertObjectToOleApiBase(oApiObj, oApiInterface, False) Then
				'create the object
				oFolders = New Folders()

				'assign the original object's API interface to the newly created object
				oFolders.ApiInterface = oApiInterface
			End If
			Return oFolders
		End Get
	End Property

	''' <summary>
	''' throws an error if the object has been disposed
	''' </summary>
	Private Sub ThrowErrorIfDisposed()
		' A Static local in an instance method is kept per instance and initialised once. Its
		' text becomes the ObjectName of the exception, so it should match the class name.
		Static s_strClazz As String = "BatchChanges"
		If m_bDisposed Then
			Throw New ObjectDisposedException(s_strClazz)
		End If
	End Sub

	''' <summary>
	''' disposes the object
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		'check if the object has been disposed
		If Not m_bDisposed Then
			'dispose the object
			Me.Dispose(True)

			'suppress the finalizer
			GC.SuppressFinalize(Me)
		End If
	End Sub

	''' <summary>
	''' disposes the object
	''' </summary>
	Private Sub Dispose(bDisposing As Boolean)
		If Not m_bDisposed Then
			If bDisposing Then
				'dispose the objects being used
				If Not IsNothing(m_oImplementation) Then
					' An empty Using block is a compact Dispose call. End Using disposes
					' m_oImplementation, so Implementation must implement IDisposable for this
					' to compile. The same pattern appears in every wrapper below.
					Using m_oImplementation
					End Using
				End If

				'drop references
				m_oImplementation = Nothing
			End If
		End If
		' This is set even when bDisposing is False, so the object counts as disposed
		' whichever path ran.
		m_bDisposed = True
	End Sub
End Class

''' <summary>
''' BatchClass class
''' </summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.None), Guid("F797DC3D-EB60-11E1-9374-005056C00008"), ProgId("CaptureModule.BatchClass")>
Public Class BatchClass
	Implements InteropServices.IBatchClass,
		IDisposable

	'member variables
	Private m_oImplementation As Implementation
	''' <summary>
	''' The constructor is Friend, and COM creation needs a public parameterless constructor, so
	''' COM clients cannot create this class themselves. The instances shown come from
	''' BatchClasses.Item and BatchNameCreator.BatchClass, which set ApiInterface right after
	''' New.
	''' </summary>
	Private m_bDisposed As Boolean = False

	''' <summary>
	''' BatchClass constructor
	''' </summary>
	Friend Sub New()
		'create the implementation object
		m_oImplementation = New Implementation()
	End Sub

	''' <summary>
	''' ApiInterface property
	''' </summary>
	Friend Property ApiInterface() As Kacui.IOleApiBase
		Get
			Return m_oImplementation.ApiInterface
		End Get
		Set(ByVal value As Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = value
		End Set
	End Property

	''' <summary>
	''' Name property
	''' </summary>
	Public ReadOnly Property Name() As String Implements InteropServices.IBatchClass.Name
		Get
			ThrowErrorIfDisposed()
			' CStr turns a Nothing value into Nothing, not an empty string, so a COM caller
			' can receive a null string.
			Return CStr(m_oImplementation.Value(5000))
		End Get
	End Property

	''' <summary>
	''' Description property
	''' </summary>
	Public ReadOnly Property Description() As String Implements InteropServices.IBatchClass.Description
		Get
			ThrowErrorIfDisposed()
			Return CStr(m_oImplementation.Value(5001))
		End Get
	End Property

	''' <summary>
	''' PublishTime property
	''' </summary>
	Public ReadOnly Property PublishTime() As DateTime Implements InteropServices.IBatchClass.PublishTime
		Get
			ThrowErrorIfDisposed()
			Dim dtLocalObject As DateTime
			Dim strLocalObject As String = CStr(m_oImplementation.Value(5002))
			' The TryParse result is ignored. An empty, Nothing or unparseable value returns
			' DateTime.MinValue instead of throwing. Parsing follows the current culture, so
			' the same text can give different dates on different machines.
			DateTime.TryParse(strLocalObject, dtLocalObject)
			Return dtLocalObject
		End Get
	End Property

	''' <summary>
	''' XmlFile property
	''' </summary>
	Public ReadOnly Property XmlFile() As String Implements InteropServices.IBatchClass.XmlFile
		Get
			ThrowErrorIfDisposed()
			Return CStr(m_oImplementation.Value(5003))
		End Get
	End Property

	''' <summary>
	''' CustomStorageString property
	''' </summary>
	Public ReadOnly Property CustomStorageString(ByVal strName As String) As String
		Get
			ThrowErrorIfDisposed()
			' No IBatchClass member is bound to this property. With ClassInterfaceType.None,
			' COM clients see only interface members, so only .NET code can call it. The name
			' is passed through as the index without any check.
			Return CStr(m_oImplementation.IndexedValue(5004, strName))
		End Get
	End Property

	''' <summary>
	''' throws an error if the object has been disposed
	''' </summary>
	Private Sub ThrowErrorIfDisposed()
		Static s_strClazz As String = "BatchClass"
		If m_bDisposed Then
			Throw New ObjectDisposedException(s_strClazz)
		End If
	End Sub

	''' <summary>
	''' disposes the object
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		'check if the object has been disposed
		If Not m_bDisposed Then
			'dispose the object
			Me.Dispose(True)

			'suppress the finalizer
			GC.SuppressFinalize(Me)
		End If
	End Sub

	''' <summary>
	''' disposes the object
	''' </summary>
	Private Sub Dispose(bDisposing As Boolean)
		If Not m_bDisposed Then
			If bDisposing Then
				'dispose the objects being used
				If Not IsNothing(m_oImplementation) Then
					Using m_oImplementation
					End Using
				End If

				'drop references
				m_oImplementation = Nothing
			End If
		End If
		m_bDisposed = True
	End Sub
End Class

''' <summary>
''' BatchClasses class
''' </summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.None), Guid("F797DC3F-EB60-11E1-9374-005056C00008"), ProgId("CaptureModule.BatchClasses")>
Public Class BatchClasses
	Implements InteropServices.IBatchClasses,
		System.Collections.IEnumerable,
		IDisposable

	'member variables
	Private m_oImplementation As Implementation
	''' <summary>
	''' The constructor is Friend, so this collection only comes from code in this assembly,
	''' which assigns ApiInterface after New.
	''' </summary>
	Private m_bDisposed As Boolean = False

	''' <summary>
	''' BatchClasses constructor
	''' </summary>
	Friend Sub New()
		'create the implementation object
		m_oImplementation = New Implementation()
	End Sub

	''' <summary>
	''' ApiInterface property
	''' </summary>
	Friend WriteOnly Property ApiInterface() As Kacui.IOleApiBase
		Set(ByVal value As Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = value
		End Set
	End Property

	''' <summary>
	''' Item property
	''' </summary>
	Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IBatchClass Implements InteropServices.IBatchClasses.Item
		Get
			ThrowErrorIfDisposed()
			Dim oApiInterface As Kacui.IOleApiBase, oBatchClass As BatchClass = Nothing,
				oApiObj As Object
			' The key is passed through unchanged. GetEnumerator walks Integer positions 1 to
			' Count, so integer keys here are 1-based.
			oApiObj = m_oImplementation.Item(vntIndexKey)
			oApiInterface = Nothing

			'since we need to create the object, check for a valid conversion here
			If m_oImplementation.ConvertObjectToOleApiBase(oApiObj, oApiInterface, False) Then
				'create the object
				oBatchClass = New BatchClass()

				'assign the original object's API interface to the newly created object
				oBatchClass.ApiInterface = oApiInterface
			End If
			' This is Nothing when the item cannot be converted. GetEnumerator adds such
			' Nothing entries to its snapshot as they are.
			Return oBatchClass
		End Get
	End Property

	''' <summary>
	''' Count property
	''' </summary>
	Public ReadOnly Property Count() As Integer Implements InteropServices.IBatchClasses.Count
		Get
			ThrowErrorIfDisposed()
			Return m_oImplementation.Count
		End Get
	End Property

	''' <summary>
	''' GetEnumerator method
	''' </summary>
	Function GetEnumerator() As System.Collections.IEnumerator Implements InteropServices.IBatchClasses.GetEnumerator,
		System.Collections.IEnumerable.GetEnumerator
		ThrowErrorIfDisposed()
		Dim oCol As New Microsoft.VisualBasic.Collection(), intI As Integer, intCount As Integer,
			oItem As IBatchClass
		' This copies every item into oCol at call time, so later changes to the list are not
		' seen. With Count 3 it reads Item(1), Item(2) and Item(3). With Count 0 the loop
		' never runs and the enumerator is empty.
		intCount = Me.Count
		For intI = 1 To intCount
			oItem = Me(intI)
			oCol.Add(oItem)
		Next intI
		' The snapshot holds new wrapper objects, and nothing here disposes them. Disposing
		' this collection does not dispose them either.
		Return oCol.GetEnumerator()
	End Function

	''' <summary>
	''' throws an error if the object has been disposed
	''' </summary>
	Private Sub ThrowErrorIfDisposed()
		Static s_strClazz As String = "BatchClasses"
		If m_bDisposed Then
			Throw New ObjectDisposedException(s_strClazz)
		End If
	End Sub

	''' <summary>
	''' disposes the object
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		'check if the object has been disposed
		If Not m_bDisposed Then
			'dispose the object
			Me.Dispose(True)

			'suppress the finalizer
			GC.SuppressFinalize(Me)
		End If
	End Sub

	''' <summary>
	''' disposes the object
	''' </summary>
	Private Sub Dispose(bDisposing As Boolean)
		If Not m_bDisposed Then
			If bDisposing Then
				'dispose the objects being used
				If Not IsNothing(m_oImplementation) Then
					Using m_oImplementation
					End Using
				End If

				'drop references
				m_oImplementation = Nothing
			End If
		End If
		m_bDisposed = True
	End Sub
End Class

''' <summary>
''' BatchField class
''' </summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.None), Guid("F797DC41-EB60-11E1-9374-005056C00008"), ProgId("CaptureModule.BatchField")>
Public Class BatchField
	Implements InteropServices.IBatchField,
		IDisposable

	'member variables
	Private m_oImplementation As Implementation
	''' <summary>
	''' When this is False, Dispose() does nothing: the implementation is kept and every member
	''' stays usable. It starts True, and SetObjectDisposable is the only code that changes it.
	''' </summary>
	Private m_bDisposable As Boolean = True
	Private m_bDisposed As Boolean = False

	''' <summary>
	''' BatchField constructor
	''' </summary>
	Public Sub New()
		'create the implementation object
		m_oImplementation = New Implementation()
	End Sub

	''' <summary>
	''' ApiInterface property
	''' </summary>
	Public Property ApiInterface() As <MarshalAs(UnmanagedType.Interface)> Kacui.IOleApiBase Implements InteropServices.IBatchField.ApiInterface
		Get
			ThrowErrorIfDisposed()
			Return m_oImplementation.ApiInterface
		End Get
		Set(<[In](), [Out](), MarshalAs(UnmanagedType.Interface)> ByVal value As Kacui.IOleApiBase)
			ThrowErrorIfDisposed()
			m_oImplementation.ApiInterface = value
		End Set
	End Property

	''' <summary>
	''' Name property
	''' </summary>
	Public ReadOnly Property Name() As String Implements InteropServices.IBatchField.Name
		Get
			ThrowErrorIfDisposed()
			Return CStr(m_oImplementation.Value(250))
		End Get
	End Property

	''' <summary>
	''' DisplayLabel property
	''' </summary>
	Public ReadOnly Property DisplayLabel() As String Implements InteropServices.IBatchField.DisplayLabel
		Get
			ThrowErrorIfDisposed()
			Return CStr(m_oImplementation.Value(263))
		End Get
	End Property

	''' <summary>
	''' OrderNumber property
	''' </summary>
	Public ReadOnly Property OrderNumber() As Integer Implements InteropServices.IBatchField.OrderNumber
		Get
			ThrowErrorIfDisposed()
			' CInt rounds fractions to even (2.5 gives 2, 3.5 gives 4) and turns Nothing into
			' 0. Non-numeric text throws InvalidCastException.
			Return CInt(m_oImplementation.Value(251))
		End Get
	End Property

	''' <summary>
	''' TypeName property
	''' </summary>
	Public ReadOnly Property TypeName() As String Implements InteropServices.IBatchField.TypeName
		Get
			ThrowErrorIfDisposed()
			Return CStr(m_oImplementation.Value(252))
		End Get
	End Property

	''' <summary>
	''' TypeCustomStorageString property
	''' </summary>
	Public ReadOnly Property TypeCustomStorageString(ByVal strName As String) As String
		Get
			ThrowErrorIfDisposed()
			' No IBatchField member is bound to this property, so with ClassInterfaceType.None
			' it is reachable from .NET code only. strName is passed through unchecked.
			Return CStr(m_oImplementation.IndexedValue(5300, strName))
		End Get
	End Property

	''' <summary>
	''' Description property
	''' </summary>
	Public ReadOnly Property Description() As String Implements InteropServices.IBatchField.Description
		Get
			ThrowErrorIfDisposed()
			Return CStr(m_oImplementation.Value(253))
		End Get
	End Property

	''' <summary>
	''' Length property
	''' </summary>
	Public ReadOnly Property Length() As Integer Implements InteropServices.IBatchField.Length
		Get
			ThrowErrorIfDisposed()
			Return CInt(m_oImplementation.Value(254))
		End Get
	End Property

	''' <summary>
	''' Numeric property
	''' </summary>
	Public ReadOnly Property Numeric() As Boolean Implements InteropServices.IBatchField.Numeric
		Get
			ThrowErrorIfDisposed()
			' CBool maps Nothing and numeric zero to False, and any other number to True. Text
			' that is neither a Boolean word nor a number throws InvalidCastException.
			Return CBool(m_oImplementation.Value(261))
		End Get
	End Property

	''' <summary>
	''' NumericPrecision property
	''' </summary>
	Public ReadOnly Property NumericPrecision() As Integer Implements InteropServices.IBatchField.NumericPrecision
		Get
			ThrowErrorIfDisposed()
			Return CInt(m_oImplementation.Value(255))
		End Get
	End Property

	''' <summary>
	''' NumericScale property
	''' </summary>
	Public ReadOnly Property NumericScale() As Integer Implements InteropServices.IBatchField.NumericScale
		Get
			ThrowErrorIfDisposed()
			Return CInt(m_oImplementation.Value(256))
		End Get
	End Property

	''' <summary>
	''' SqlType property
	''' </summary>
	Public ReadOnly Property SqlType() As Integer Implements InteropServices.IBatchField.SqlType
		Get
			ThrowErrorIfDisposed()
			Return CInt(m_oImplementation.Value(257))
		End Get
	End Property

	''' <summary>
	''' Hidden property
	''' </summary>
	Public ReadOnly Property Hidden() As Boolean Implements InteropServices.IBatchField.Hidden
		Get
			ThrowErrorIfDisposed()
			Return CBool(m_oImplementation.Value(258))
		End Get
	End Property

	''' <summary>
	''' Required property
	''' </summary>
	Public ReadOnly Property Required() As Boolean Implements InteropServices.IBatchField.Required
		Get
			ThrowErrorIfDisposed()
			Return CBool(m_oImplementation.Value(259))
		End Get
	End Property

	''' <summary>
	''' Value property
	''' </summary>
	Public Property Value() As String Implements InteropServices.IBatchField.Value
		Get
			ThrowErrorIfDisposed()
			Return CStr(m_oImplementation.Value(260))
		End Get
		Set(ByVal value As String)
			ThrowErrorIfDisposed()
			m_oImplementation.Value(260) = value
		End Set
	End Property

	''' <summary>
	''' SuggestedValueCount property
	''' </summary>
	Public ReadOnly Property SuggestedValueCount() As Integer Implements InteropServices.IBatchField.SuggestedValueCount
		Get
			ThrowErrorIfDisposed()
			' The count is read from its own id rather than from the SuggestedValues list, so
			' the two reads are separate calls into the implementation.
			Return CInt(m_oImplementation.Value(264))
		End Get
	End Property

	''' <summary>
	''' SuggestedValues property
	''' </summary>
	Public ReadOnly Property SuggestedValues() As ISuggestedValues Implements InteropServices.IBatchField.SuggestedValues
		Get
			ThrowErrorIfDisposed()
			Dim oApiInterface As Kacui.IOleApiBase, oSuggestedValues As SuggestedValues = Nothing,
				oApiObj As Object
			oApiInterface = Nothing
			' This builds a new SuggestedValues wrapper per read, owned by the caller. It is
			' Nothing when the conversion fails.
			oApiObj = m_oImplementation.RefValue(265)

			'since we need to create the object, check for a valid conversion here
			If m_oImplementation.ConvertObjectToOleApiBase(oApiObj, oApiInterface, False) Then
				'create the object
				oSuggestedValues = New SuggestedValues()

				'assign the original object's API interface to the newly created object
				oSuggestedValues.ApiInterface = oApiInterface
			End If
			Return oSuggestedValues
		End Get
	End Property

	''' <summary>
	''' SuggestedValuesForceMatch property
	''' </summary>
	Public Property SuggestedValuesForceMatch() As Boolean Implements InteropServices.IBatchField.SuggestedValuesForceMatch
		Get
			ThrowErrorIfDisposed()
			Return CBool(m_oImplementation.Value(266))
		End Get
		Set(ByVal value As Boolean)
			ThrowErrorIfDisposed()
			m_oImplementation.Value(266) = value
		End Set
	End Property

	''' <summary>
	''' SuggestedValuesForceMatchCaseSensitive property
	''' </summary>
	Public ReadOnly Property SuggestedValuesForceMatchCaseSensitive() As Boolean Implements InteropServices.IBatchField.SuggestedValuesForceMatchCaseSensitive
		Get
			ThrowErrorIfDisposed()
			Return CBool(m_oImplementation.Value(267))
		End Get
	End Property

	''' <summary>
	''' DefaultValue property
	''' </summary>
	Public ReadOnly Property DefaultValue() As String Implements InteropServices.IBatchField.DefaultValue
		Get
			ThrowErrorIfDisposed()
			Return CStr(m_oImplementation.Value(262))
		End Get
	End Property

	''' <summary>
	''' UserChanged property
	''' </summary>
	Public Property UserChanged() As Boolean Implements InteropServices.IBatchField.UserChanged
		Get
			Return CBool(m_oImplementation.Value(270))
		End Get
		Set(value As Boolean)
			m_oImplementation.Value(270) = value
		End Set
	End Property

	''' <summary>
	''' sets a new value for the object's disposable flag
	''' </summary>
	Private Sub SetObjectDisposable(bDisposable As Boolean)
		ThrowErrorIfDisposed()
		' The disposal check comes first, so the flag can only change while the object is
		' still alive.
		m_bDisposable = bDisposable
	End Sub

	''' <summary>
	''' throws an error if the object has been disposed
	''' </summary>
	Private Sub ThrowErrorIfDisposed()
		Static s_strClazz As String = "BatchField"
		If m_bDisposed Then
			Throw New ObjectDisposedException(s_strClazz)
		End If
	End Sub

	''' <summary>
	''' disposes the object
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		'check if the object can and has been disposed
		If m_bDisposable AndAlso Not m_bDisposed Then
			'dispose the object
			Me.Dispose(True)

			'suppress the finalizer
			GC.SuppressFinalize(Me)
		End If
	End Sub

	''' <summary>
	''' disposes the object
	''' </summary>
	Private Sub Dispose(bDisposing As Boolean)
		' Unlike the other wrappers, this overload disposes the implementation whatever
		' bDisposing says. It also sets m_bDisposed inside the guard, so a repeat call leaves
		' the flag untouched.
		If Not m_bDisposed Then
			If bDisposing Then
			End If

			'release references to the mgr objects
			If Not IsNothing(m_oImplementation) Then
				'dispose the objects being used
				If Not IsNothing(m_oImplementation) Then
					Using m_oImplementation
					End Using
				End If

				'drop references
				m_oImplementation = Nothing
			End If

			'set the disposed flag
			m_bDisposed = True
		End If
	End Sub
End Class

''' <summary>
''' BatchFields class
''' </summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.None), Guid("F797DC43-EB60-11E1-9374-005056C00008"), ProgId("CaptureModule.BatchFields")>
Public Class BatchFields
	Implements InteropServices.IBatchFields,
		System.Collections.IEnumerable,
		IDisposable

	'member variables
	Private m_oImplementation As Implementation
	''' <summary>
	''' The constructor is Friend and ApiInterface is write-only, so the underlying interface is
	''' assigned from inside this assembly and never read back out.
	''' </summary>
	Private m_bDisposed As Boolean = False

	''' <summary>
	''' BatchFields constructor
	''' </summary>
	Friend Sub New()
		'create the implementation object
		m_oImplementation = New Implementation()
	End Sub

	''' <summary>
	''' ApiInterface property
	''' </summary>
	Friend WriteOnly Property ApiInterface() As Kacui.IOleApiBase
		Set(ByVal value As Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = value
		End Set
	End Property

	''' <summary>
	''' Item property
	''' </summary>
	Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IBatchField Implements InteropServices.IBatchFields.Item
		Get
			ThrowErrorIfDisposed()
			Dim oApiInterface As Kacui.IOleApiBase, oBatchField As BatchField = Nothing,
				oApiObj As Object
			' Keys are passed through unchanged. Integer keys are 1-based, matching the loop
			' in GetEnumerator.
			oApiObj = m_oImplementation.Item(vntIndexKey)
			oApiInterface = Nothing

			'since we need to create the object, check for a valid conversion here
			If m_oImplementation.ConvertObjectToOleApiBase(oApiObj, oApiInterface, False) Then
				'create the object
				oBatchField = New BatchField()

				'assign the original object's API interface to the newly created object
				oBatchField.ApiInterface = oApiInterface
			End If
			' This returns a new BatchField per call, and the caller owns it. It is Nothing
			' when the conversion fails.
			Return oBatchField
		End Get
	End Property

	''' <summary>
	''' Count property
	''' </summary>
	Public ReadOnly Property Count() As Integer Implements InteropServices.IBatchFields.Count
		Get
			ThrowErrorIfDisposed()
			Return m_oImplementation.Count
		End Get
	End Property

	''' <summary>
	''' GetEnumerator method
	''' </summary>
	Function GetEnumerator() As System.Collections.IEnumerator Implements InteropServices.IBatchFields.GetEnumerator,
		System.Collections.IEnumerable.GetEnumerator
		ThrowErrorIfDisposed()
		Dim oCol As New Microsoft.VisualBasic.Collection(), intI As Integer, intCount As Integer,
			oItem As IBatchField
		intCount = Me.Count
		' This takes a snapshot of positions 1 to Count at call time. A Count of 0 yields an
		' empty enumerator.
		For intI = 1 To intCount
			oItem = Me(intI)
			oCol.Add(oItem)
		Next intI
		Return oCol.GetEnumerator()
	End Function

	''' <summary>
	''' throws an error if the object has been disposed
	''' </summary>
	Private Sub ThrowErrorIfDisposed()
		Static s_strClazz As String = "BatchFields"
		If m_bDisposed Then
			Throw New ObjectDisposedException(s_strClazz)
		End If
	End Sub

	''' <summary>
	''' disposes the object
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		'check if the object has been disposed
		If Not m_bDisposed Then
			'dispose the object
			Me.Dispose(True)

			'suppress the finalizer
			GC.SuppressFinalize(Me)
		End If
	End Sub

	''' <summary>
	''' disposes the object
	''' </summary>
	Private Sub Dispose(bDisposing As Boolean)
		If Not m_bDisposed Then
			If bDisposing Then
				'dispose the objects being used
				If Not IsNothing(m_oImplementation) Then
					Using m_oImplementation
					End Using
				End If

				'drop references
				m_oImplementation = Nothing
			End If
		End If
		m_bDisposed = True
	End Sub
End Class

''' <summary>
''' BatchNameCreator class
''' </summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.None), Guid("F797DC45-EB60-11E1-9374-005056C00008"), ProgId("CaptureModule.BatchNameCreator")>
Public Class BatchNameCreator
	Implements InteropServices.IBatchNameCreator,
		IDisposable

	'member variables
	Private m_oImplementation As Implementation
	''' <summary>
	''' The class is publicly creatable through its ProgId. BatchName and BatchClass both read
	''' from whatever ApiInterface holds, so assign it before either is used.
	''' </summary>
	Private m_bDisposed As Boolean = False

	''' <summary>
	''' BatchNameCreator constructor
	''' </summary>
	Public Sub New()
		'create the implementation object
		m_oImplementation = New Implementation()
	End Sub

	''' <summary>
	''' ApiInterface property
	''' </summary>
	Public Property ApiInterface() As <MarshalAs(UnmanagedType.Interface)> Kacui.IOleApiBase Implements InteropServices.IBatchNameCreator.ApiInterface
		Get
			Return m_oImplementation.ApiInterface
		End Get
		Set(<[In](), [Out](), MarshalAs(UnmanagedType.Interface)> ByVal value As Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = value
		End Set
	End Property

	''' <summary>
	''' BatchName property
	''' </summary>
	Public Property BatchName() As String Implements InteropServices.IBatchNameCreator.BatchName
		Get
			ThrowErrorIfDisposed()
			Return CStr(m_oImplementation.Value(5800))
		End Get
		Set(ByVal value As String)
			ThrowErrorIfDisposed()
			' The name is written through as given. No check for empty or Nothing values is
			' made here.
			m_oImplementation.Value(5800) = value
		End Set
	End Property

	''' <summary>
	''' BatchClass property
	''' </summary>
	Public ReadOnly Property BatchClass() As IBatchClass Implements InteropServices.IBatchNameCreator.BatchClass
		Get
			ThrowErrorIfDisposed()
			Dim oApiInterface As Kacui.IOleApiBase, oBatchClass As BatchClass = Nothing,
				oApiObj As Object
			oApiInterface = Nothing
			' Each call wraps a new BatchClass. That wrapper fails with
			' ObjectDisposedException only when it is itself disposed, not when this creator
			' is disposed.
			oApiObj = m_oImplementation.RefValue(5801)

			'since we need to create the object, check for a valid conversion here
			If m_oImplementation.ConvertObjectToOleApiBase(oApiObj, oApiInterface, False) Then
				'create the object
				oBatchClass = New BatchClass()

				'assign the original object's API interface to the newly created object
				oBatchClass.ApiInterface = oApiInterface
			End If
			' This is Nothing when the value cannot be converted to IOleApiBase.
			Return oBatchClass
		End Get
	End Property

	''' <summary>
	''' throws an error if the object has been disposed
	''' </summary>
	Private Sub ThrowErrorIfDisposed()
		Static s_strClazz As String = "BatchNameCreator"
		If m_bDisposed Then
			Throw New ObjectDisposedException(s_strClazz)
		End If
	End Sub

	''' <summary>
	''' disposes the object
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		'check if the object has been disposed
		If Not m_bDisposed Then
			'dispose the object
			Me.Dispose(True)

			'suppress the finalizer
			GC.SuppressFinalize(Me)
		End If
	End Sub

	''' <summary>
	''' disposes the object
	''' </summary>
	Private Sub Dispose(bDisposing As Boolean)
		If Not m_bDisposed Then
			If bDisposing Then
				'dispose the objects being used
				If Not IsNothing(m_oImplementation) Then
					Using m_oImplementation
					End Using
				End If

				'drop references
				m_oImplementation = Nothing
			End If
		End If
		m_bDisposed = True
	End Sub
End Class

''' <summary>
''' CustomProperties class
''' </summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.None), Guid("F797DC47-EB60-11E1-9374-005056C00008"), ProgId("CaptureModule.CustomProperties")>
Public Class CustomProperties
	Implements InteropServices.ICustomProperties,
		System.Collections.IEnumerable,
		IDisposable

	'member variables
	Private m_oImplementation As Implementation
	''' <summary>
	''' The constructor is Friend, so a COM client receives this collection from another wrapper
	''' and cannot create it.
	''' </summary>
	Private m_bDisposed As Boolean = False

	''' <summary>
	''' CustomProperties constructor
	''' </summary>
	Friend Sub New()
		'create the implementation object
		m_oImplementation = New Implementation()
	End Sub

	''' <summary>
	''' ApiInterface property
	''' </summary>
	Friend WriteOnly Property ApiInterface() As Kacui.IOleApiBase
		Set(ByVal value As Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = value
		End Set
	End Property

	''' <summary>
	''' Item property
	''' </summary>
	Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As ICustomProperty
		Get
			ThrowErrorIfDisposed()
			Dim oApiInterface As Kacui.IOleApiBase, oCustomProperty As CustomProperty = Nothing,
				oApiObj As Object
			' Keys are passed through unchanged. Integer positions are 1-based, as
			' GetEnumerator uses them.
			oApiObj = m_oImplementation.Item(vntIndexKey)
			oApiInterface = Nothing

			'since we need to create the object, check for a valid conversion here
			If m_oImplementation.ConvertObjectToOleApiBase(oApiObj, oApiInterface, False) Then
				'create the object
				oCustomProperty = New CustomProperty()

				'assign the original object's API interface to the newly created object
				oCustomProperty.ApiInterface = oApiInterface
			End If
			' This returns a new CustomProperty per call, owned by the caller. It is Nothing
			' when the conversion fails.
			Return oCustomProperty
		End Get
	End Property

	''' <summary>
	''' Count property
	''' </summary>
	Public ReadOnly Property Count() As Integer Implements InteropServices.ICustomProperties.Count
		Get
			ThrowErrorIfDisposed()
			Return m_oImplementation.Count
		End Get
	End Property

	''' <summary>
	''' GetEnumerator method
	''' </summary>
	Function GetEnumerator() As System.Collections.IEnumerator Implements InteropServices.ICustomProperties.GetEnumerator,
		System.Collections.IEnumerable.GetEnumerator
		ThrowErrorIfDisposed()
		Dim oCol As New Microsoft.VisualBasic.Collection(), intI As Integer, intCount As Integer,
			oItem As ICustomProperty
		intCount = Me.Count
		' This is a snapshot taken at call time. Properties added or removed later are not
		' seen by this enumerator.
		For intI = 1 To intCount
			oItem = Me(intI)
			oCol.Add(oItem)
		Next intI
		Return oCol.GetEnumerator()
	End Function

	''' <summary>
	''' throws an error if the object has been disposed
	''' </summary>
	Private Sub ThrowErrorIfDisposed()
		Static s_strClazz As String = "CustomProperties"
		If m_bDisposed Then
			Throw New ObjectDisposedException(s_strClazz)
		End If
	End Sub

	''' <summary>
	''' disposes the object
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		'check if the object has been disposed
		If Not m_bDisposed Then
			'dispose the object
			Me.Dispose(True)

			'suppress the finalizer
			GC.SuppressFinalize(Me)
		End If
	End Sub

	''' <summary>
	''' disposes the object
	''' </summary>
	Private Sub Dispose(bDisposing As Boolean)
		If Not m_bDisposed Then
			If bDisposing Then
				'dispose the objects being used
				If Not IsNothing(m_oImplementation) Then
					Using m_oImplementation
					End Using
				End If

				'drop references
				m_oImplementation = Nothing
			End If
		End If
		m_bDisposed = True
	End Sub
End Class

''' <summary>
''' CustomProperty class
''' </summary>
<ComVisible(True), ClassInterface(ClassInterfaceType.None), Guid("F797DC49-EB60-11E1-9374-005056C00008"), ProgId("CaptureModule.CustomProperty")>
Public Class CustomProperty
	Implements InteropServices.ICustomProperty,
		IDisposable

	'member variables
	Private m_oImplementation As Implementation
	''' <summary>
	''' The constructor is Friend, so instances come from CustomProperties.Item, which sets
	''' ApiInterface right after New.
	''' </summary>
	Private m_bDisposed As Boolean = False

	''' <summary>
	''' CustomProperty constructor
	''' </summary>
	Friend Sub New()
		'create the implementation object
		m_oImplementation = New Implementation()
	End Sub

	''' <summary>
	''' ApiInterface property
	''' </summary>
	Friend WriteOnly Property ApiInterface() As Kacui.IOleApiBase
		Set(ByVal value As Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = value
		End Set
	End Property

	''' <summary>
	''' Name property
	''' </summary>
	Public ReadOnly Property Name() As String Implements InteropServices.ICustomProperty.Name
		Get
			ThrowErrorIfDisposed()
			' CStr passes a Nothing value through as Nothing rather than an empty string.
			Return CStr(m_oImplementation.Value(600))
		End Get
	End Property

	''' <summary>
	''' Value property
	''' </summary>
	Public Property Value() As String Implements InteropServices.ICustomProperty.Value
		Get
			ThrowErrorIfDisposed()
			Return CStr(m_oImplementation.Value(601))
		End Get
		Set(ByVal value As String)
			ThrowErrorIfDisposed()
			m_oImplementation.Value(601) = value
		End Set
	End Property

	''' <summary>
	''' OrderNumber property
	''' </summary>
	Public ReadOnly Property OrderNumber() As Integer Implements InteropServices.ICustomProperty.OrderNumber
		Get
			ThrowErrorIfDisposed()
			' CInt turns Nothing into 0, rounds fractions to even, and throws on non-numeric
			' text.
			Return CInt(m_oImplementation.Value(602))
		End Get
	End Property

	''' <summary>
	''' throws an error if the object has been disposed
	''' </summary>
	Private Sub ThrowErrorIfDisposed()
		Static s_strClazz As String = "CustomProperty"
		If m_bDisposed Then
			Throw New ObjectDisposedException(s_strClazz)
		End If
	End Sub

	''' <summary>
	''' disposes the object
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		'check if the object has been disposed
		If Not m_bDisposed Then
			'dispose the object
			Me.Dispose(True)

			'suppress the finalizer
			GC.SuppressFinalize(Me)
		End If
	End Sub

	''' <summary>
	''' disposes the object
	''' </summary>
	Private Sub Dispose(bDisposing As Boolean)
		If Not m_bDisposed Then
			If bDisposing Then
				'dispose the objects being used
				If Not IsNothing(m_oImplementation) Then
					Using m_oImplementation
					End Using
				End If

				'drop references
				m_oImplementation = Nothing
			End If
		End If
		m_bDisposed = True
	End Sub
End Class
