' Bridges the COM-visible wrapper classes to a Galtarix.Kacui.IOleApiBase object whose data is
' reached only through numbered settings. Implementation holds one API object plus a raw IUnknown
' reference to it, wraps every argument and value slot in a VariantWrapper before calling
' GetSetting or SetSetting, and uses numbers 50 to 54 as the collection protocol for count, item,
' add, remove and remove all. ConvertObjectToOleApiBase turns values returned by the API into
' typed API objects that callers wrap anew. ComDisposer and Utility serve calls that pass one
' wrapper's API object into another: Utility turns Nothing into a null dispatch pointer and
' ComDisposer releases the object afterwards.
Imports System.Runtime.InteropServices


''' <summary>
''' Wrapper helper object.
''' </summary>
<ComVisible(False)> _
Friend NotInheritable Class ComDisposer
	Implements IDisposable


	Private m_oComObject As Object
	Private m_oDisposedValue As Boolean = False

	''' <summary>
	''' The two constructors differ only in parameter type; the parameter is never reassigned, so
	''' ByRef has no effect on the caller.
	''' </summary>
	Public Sub New(ByRef oComObject As Galtarix.Kacui.IOleApiBase)
		m_oComObject = oComObject
	End Sub

	Public Sub New(ByRef oComObject As Object)
		m_oComObject = oComObject
	End Sub

	''' <summary>
	''' Releases the runtime callable wrapper once and drops the reference; Nothing and managed
	''' objects are only dropped. The flag makes a second call do nothing, and disposing is not
	''' consulted.
	''' </summary>
	Protected Sub Dispose(ByVal disposing As Boolean)
		If m_oDisposedValue = False Then
			If Not IsNothing(m_oComObject) AndAlso Marshal.IsComObject(m_oComObject) Then
				Marshal.ReleaseComObject(m_oComObject)
			End If
			m_oComObject = Nothing
		End If
		m_oDisposedValue = True
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		If m_oDisposedValue = False Then
			Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub
End Class

''' <summary>
''' Implementation utility methods.
''' </summary>
<ComVisible(False)> _
Friend Class Utility

	''' <summary>
	''' Returns COM-object (IOleApiBase). Handles NULL-object.
	''' </summary>
	''' <param name="oComObject">Input object.</param>
	''' <returns>COM-object or DispatchWrapper for NULL.</returns>
	Friend Shared Function GetCOMObject(ByVal oComObject As Galtarix.Kacui.IOleApiBase) As Object
		Dim oResult As Object
		' DispatchWrapper(Nothing) makes a missing object marshal as a null IDispatch rather than
		' an empty variant, so the API always receives an object-typed argument.
		If oComObject Is Nothing Then
			oResult = New DispatchWrapper(Nothing)
		Else
			oResult = oComObject
		End If
		Return oResult
	End Function
End Class


''' <summary>
''' Provides all implementation functionality.
''' </summary>
<ComVisible(True), _
	Guid("646AB611-A63C-11E1-B6C6-005056C00008"), _
	ClassInterface(ClassInterfaceType.None)>
Public NotInheritable Class Implementation
	Implements IDisposable

	''' <summary>
	''' Used both to recognise managed API instances and as the target type when converting COM
	''' pointers.
	''' </summary>
	Private m_oApiBaseType As Type
	Private m_oApiInterface As Galtarix.Kacui.IOleApiBase
	Private m_pUnknown As IntPtr = IntPtr.Zero
	''' <summary>
	''' Generation of this instance at construction, collected again in Dispose.
	''' </summary>
	Private m_nMyGeneration As Integer
	Private m_bDisposed As Boolean = False

	Friend Sub New()
		MyBase.New()

		' Resolved once per instance; ConvertObjectToOleApiBase uses it to type the wrappers
		' it creates.
		' There is no COM here, so the API object's class is found by name.
		m_oApiBaseType = Type.GetType("Galtarix.Kacui.OleApiBase, Galtarix.Kacui")
		m_nMyGeneration = GC.GetGeneration(Me)
	End Sub

	Friend Property ApiInterface() As Galtarix.Kacui.IOleApiBase
		Get
			Return m_oApiInterface
		End Get
		Set(ByVal value As Galtarix.Kacui.IOleApiBase)
			' This adds a reference that is held in m_pUnknown until the next set or Dispose
			' releases it.
			Dim pPrevious As IntPtr = m_pUnknown
			' Taking the new reference before releasing the old one keeps the count above zero
			' when the same object is assigned again.
			m_pUnknown = Marshal.GetIUnknownForObject(value)
			If pPrevious <> IntPtr.Zero Then
				Marshal.Release(pPrevious)
			End If
			If m_pUnknown <> IntPtr.Zero Then
				m_oApiInterface = value
			End If
		End Set
	End Property

	''' <summary>
	''' Default accessor for a plain numbered setting: the argument slot is an empty wrapped
	''' variant, the value slot is handed to GetSetting to fill, and whatever it holds afterwards is
	''' returned. The setter puts the new value in the value slot, wrapped by WrapObjectForCOM, so
	''' True arrives as the Short 1.
	''' </summary>
	Default Friend Property Value(ByVal PropertyNum As Integer) As Object
		Get
			CheckApi()

			Dim oArguments As Object = CreateObjectWithVariantWrapper(Nothing)
			Dim vValue As Object = CreateObjectWithVariantWrapper(Nothing)
			m_oApiInterface.GetSetting(PropertyNum, oArguments, vValue)
			Return vValue
		End Get
		Set(ByVal value As Object)
			CheckApi()

			Dim oArguments As Object = CreateObjectWithVariantWrapper(Nothing)
			Dim vValue As Object = CreateObjectWithVariantWrapper(value)
			m_oApiInterface.SetSetting(PropertyNum, oArguments, vValue)
		End Set
	End Property

	''' <summary>
	''' Like Value, but vIndex goes in the argument slot to select an entry by index or name; an
	''' omitted index is passed as an empty slot.
	''' </summary>
	Friend Property IndexedValue(ByVal PropertyNum As Integer, Optional ByVal vIndex As Object = Nothing) As Object
		Get
			CheckApi()
			Dim oValue As Object = CreateObjectWithVariantWrapper(Nothing)
			Dim oIndex As Object = CreateObjectWithVariantWrapper(vIndex)
			m_oApiInterface.GetSetting(PropertyNum, oIndex, oValue)
			Return oValue
		End Get
		Set(ByVal Value As Object)
			CheckApi()

			Dim oTemp As Object = CreateObjectWithVariantWrapper(Value)
			Dim oIndex As Object = CreateObjectWithVariantWrapper(vIndex)
			m_oApiInterface.SetSetting(PropertyNum, oIndex, oTemp)
		End Set
	End Property

	''' <summary>
	''' Same calls as Value; wrappers use it for settings whose value is an API object that they
	''' then pass through ConvertObjectToOleApiBase.
	''' </summary>
	Friend Property RefValue(ByVal PropertyNum As Integer) As Object
		Get
			CheckApi()
			Dim vArguments As Object = CreateObjectWithVariantWrapper(Nothing)
			Dim vValue As Object = CreateObjectWithVariantWrapper(Nothing)
			m_oApiInterface.GetSetting(PropertyNum, vArguments, vValue)
			Return vValue
		End Get
		Set(ByVal Value As Object)
			CheckApi()
			Dim vArguments As Object = CreateObjectWithVariantWrapper(Nothing)
			Dim vValue As Object = CreateObjectWithVariantWrapper(Value)
			m_oApiInterface.SetSetting(PropertyNum, vArguments, vValue)
		End Set
	End Property

	''' <summary>
	''' Copies a collection-valued setting into a new IKfxCollection. The value is converted to an
	''' API object and read through a temporary Implementation with the same protocol as Count and
	''' Item: setting 50 for the count, then setting 51 for indexes 1 to count, skipping Nothing. A
	''' count of 3 with element 2 empty yields two items; an unconvertible value yields an empty
	''' collection.
	''' </summary>
	Friend Function AdminCollectionValue(ByVal PropertyNum As Integer) As Galtarix.Collection.IKfxCollection
		' Check the API.
		CheckApi()

		Dim vArguments As Object = CreateObjectWithVariantWrapper(Nothing)
		Dim vValue As Object = CreateObjectWithVariantWrapper(Nothing)
		m_oApiInterface.GetSetting(PropertyNum, vArguments, vValue)
		Dim oResult As Galtarix.Collection.IKfxCollection = New Galtarix.Collection.KfxCollectionClass()
		Dim oValueTemp As Galtarix.Kacui.IOleApiBase = Nothing
		If ConvertObjectToOleApiBase(vValue, oValueTemp, False) = True Then
			' Value actually points to our COM object, no need to apply security checks.
			Using oImplementation As New Implementation()
				' Leaving the Using block disposes this temporary Implementation, releasing the
				' reference it takes here.
				oImplementation.ApiInterface = oValueTemp
				Dim nCount As Integer = CInt(oImplementation.Value(50))
				For i As Integer = 1 To nCount Step 1
					Dim oItem As Object = oImplementation.IndexedValue(51, i)
					If Not IsNothing(oItem) Then
						oResult.Add(oItem)
					End If
				Next
			End Using
		End If
		Return oResult
	End Function

	Friend ReadOnly Property RefValueIndexed(ByVal PropertyNum As Integer, ByVal vIndex As Object) As Object
		Get
			CheckApi()

			Dim oIndex As Object = CreateObjectWithVariantWrapper(vIndex)
			Dim oValue As Object = CreateObjectWithVariantWrapper(Nothing)
			m_oApiInterface.GetSetting(PropertyNum, oIndex, oValue)
			Return oValue
		End Get
	End Property

	''' <summary>
	''' Setting 51 with the key in the argument slot yields one element; the key is passed as given,
	''' whether an Integer index, as the enumerators use, or another value.
	''' </summary>
	Friend ReadOnly Property Item(ByVal vKey As Object) As Object
		Get
			CheckApi()

			Dim oKey As Object = CreateObjectWithVariantWrapper(vKey)
			Dim oValue As Object = CreateObjectWithVariantWrapper(Nothing)
			m_oApiInterface.GetSetting(51, oKey, oValue)
			Return oValue
		End Get
	End Property

	Friend ReadOnly Property Count() As Integer
		Get
			' Setting 50 holds the element count; a Nothing result converts to 0.
			Return CInt(Me.Value(50))
		End Get
	End Property

	''' <summary>
	''' Runs specified OLE method with passed arguments.
	''' </summary>
	''' <param name="MethodNum">Method number.</param>
	''' <param name="vArguments">Arguments.</param>
	Friend Sub RunMethod(ByVal MethodNum As Integer, ByRef vArguments() As Object)
		CheckApi()

		Dim vValue As Object = CreateObjectWithVariantWrapper(Nothing)
		' The whole argument array, each element wrapped by WrapObjectForCOM, goes into the value
		' slot as one VariantWrapper, and the method number is passed as the setting number with
		' an empty argument slot.
		Dim vArgs As Object = CreateArrayObjectWithVariantWrapper(vArguments)
		m_oApiInterface.SetSetting(MethodNum, vValue, vArgs)
		' Element 1 is the result slot (Add seeds it with 0 and returns it); it is read from what
		' SetSetting left in vArgs and copied back. GetElement gives Nothing when index 1 is
		' outside the bounds.
		Dim oTemp As Object = GetElement(vArgs, 1)
		vArguments(1) = oTemp
	End Sub

	''' <summary>
	''' Runs specified OLE method with passed arguments. Copies back Arguments(1) (if any)
	''' </summary>
	''' <param name="MethodNum">Method number.</param>
	''' <param name="vArguments">Arguments.</param>
	Friend Sub RunMethodRef(ByVal MethodNum As Integer, ByRef vArguments() As Object)
		' Same steps as RunMethod, including the copy back of element 1.
		CheckApi()

		Dim vValue As Object = CreateObjectWithVariantWrapper(Nothing)
		Dim vArgs As Object = CreateArrayObjectWithVariantWrapper(vArguments)
		m_oApiInterface.SetSetting(MethodNum, vValue, vArgs)
		Dim oTemp As Object = GetElement(vArgs, 1)
		vArguments(1) = oTemp
	End Sub

	Friend Function Add(ByVal Item As Object,
						ByVal Key As Object,
						ByVal Before As Object,
						ByVal After As Object) As Object
		' Slot 0 stays Nothing, slot 1 is seeded with 0 and receives the result, and slots 2 to 5
		' hold item, key, before and after; Nothing arguments reach the API as empty slots.
		Dim vArguments(5) As Object
		vArguments(1) = 0
		vArguments(2) = Item

		If Key Is Nothing Then
			vArguments(3) = Nothing
		Else
			vArguments(3) = Key
		End If

		If Before Is Nothing Then
			vArguments(4) = Nothing
		Else
			vArguments(4) = Before
		End If

		If After Is Nothing Then
			vArguments(5) = Nothing
		Else
			vArguments(5) = After
		End If

		RunMethod(52, vArguments)
		Return vArguments(1)
	End Function

	' Removes the item from the collection.
	Friend Sub Remove(ByVal Key As Object)
		CheckApi()
		Dim oValue As Object = CreateObjectWithVariantWrapper(Nothing)
		Dim oKey As Object = CreateObjectWithVariantWrapper(Key)
		' Setting 53 removes by key, with the key in the argument slot and an empty value slot.
		m_oApiInterface.SetSetting(53, oKey, oValue)
	End Sub

	Friend Sub RemoveAll()
		CheckApi()
		Dim oValue As Object = CreateObjectWithVariantWrapper(Nothing)
		Dim oKey As Object = CreateObjectWithVariantWrapper(Nothing)
		' Setting 54 clears the collection; both slots are empty.
		m_oApiInterface.SetSetting(54, oKey, oValue)
	End Sub

	Friend Function ConvertObjectToOleApiBase(ByRef oUnknown As Object,
												ByRef oApiBase As Galtarix.Kacui.IOleApiBase,
												Optional ByVal bThrowOnError As Boolean = False) As Boolean
		' Returns True and sets oApiBase when oUnknown is, or can be turned into, an API object;
		' on False oApiBase is left as it was and oUnknown is never reassigned.
		Dim bReturnValue As Boolean = False
		If Not IsNothing(oUnknown) AndAlso m_oApiBaseType.IsInstanceOfType(oUnknown) Then
			' An API object of the class itself needs no COM conversion.
			oApiBase = CType(oUnknown, Galtarix.Kacui.IOleApiBase)
			bReturnValue = True
		ElseIf Not IsNothing(oUnknown) AndAlso Marshal.IsComObject(oUnknown) Then
			Dim pUnknown As IntPtr = IntPtr.Zero
			Try
				' This adds a reference that the Finally block releases whether or not the
				' conversion succeeds.
				pUnknown = Marshal.GetIUnknownForObject(oUnknown)

				Dim oValue As Object = Marshal.GetTypedObjectForIUnknown(pUnknown, m_oApiBaseType)
				' A result that does not implement the interface leaves the return value False
				' without an exception.
				If TypeOf oValue Is Galtarix.Kacui.IOleApiBase Then
					oApiBase = oValue
					bReturnValue = True
				End If
			Catch oException As COMException
				Dim message As String = String.Format("COMException Message: {0}, HRESULT: {1}, LastWin32Err: {2}, StackTrace: {3}", oException.Message, oException.ErrorCode, Marshal.GetLastWin32Error(), oException.StackTrace)

				' One specific error code is always swallowed; any other COMException is rethrown
				' only when bThrowOnError is True, otherwise the method returns False. Exceptions
				' of other types are not caught here.
				If oException.ErrorCode <> -2147467259 Then
					If bThrowOnError = True Then
						Throw
					Else
						' That's fine. We don't need to throw anything.
					End If
				End If
			Finally
				If pUnknown <> IntPtr.Zero Then
					Marshal.Release(pUnknown)
				End If
			End Try
		End If
		Return bReturnValue
	End Function

	Private Sub CheckApi()
		If m_oApiInterface Is Nothing Then
			' Each settings and method call starts here, so a missing API object surfaces as a
			' COMException with code 31004 rather than a null reference.
			Throw New COMException("Implementation", 31004)
		End If
	End Sub

	Private Function CreateArrayObjectWithVariantWrapper(ByVal vArguments() As Object) As VariantWrapper
		Dim oResult As VariantWrapper

		Dim nLBound As Integer = 0
		Dim nUBound As Integer = 0
		' For Nothing the bounds stay 0 and 0, giving a one-element array whose slot is Nothing.
		If Not (vArguments Is Nothing) And TypeOf vArguments Is Array Then
			nLBound = LBound(vArguments)
			nUBound = UBound(vArguments)
		End If
		' Visual Basic arrays start at 0, so this copies element for element, e.g. vArguments(5)
		' gives six slots, 0 to 5.
		Dim oArguments(nUBound - nLBound) As Object
		If Not (vArguments Is Nothing) And TypeOf vArguments Is Array Then
			For i As Integer = nLBound To nUBound Step 1
				oArguments(i) = WrapObjectForCOM(vArguments(i))
			Next
		Else
			oArguments(0) = WrapObjectForCOM(vArguments)
		End If

		' The array is wrapped as a whole so it crosses as one variant passed by reference.
		oResult = New VariantWrapper(oArguments)
		Return oResult
	End Function

	Private Function CreateObjectWithVariantWrapper(ByVal oObject As Object) As VariantWrapper
		' VariantWrapper makes the value marshal as a VARIANT passed by reference, letting the API
		' write results back into the slot.
		Dim oResult As New VariantWrapper(WrapObjectForCOM(oObject))
		Return oResult
	End Function

	''' <summary>
	''' Wraps the object passed into the type, which is suitable for COM.
	''' </summary>
	''' <param name="oObject">The incoming object of undefined type.</param>
	''' <returns>An object inherited from DispatchWrapper, BStrWrapper, or VariantWrapper; or object which can be safely delivered through COM.</returns>
	Private Function WrapObjectForCOM(ByVal oObject As Object) As Object
		Dim oResult As Object
		' Integer, Short, Long, Double and pointer types, COM objects and existing wrappers pass
		' unchanged, strings go into BStrWrapper, and any other value, including types not listed
		' such as Single or Date, is wrapped in UnknownWrapper.
		If oObject Is Nothing Then
			oResult = Nothing
		ElseIf TypeOf oObject Is Integer Or TypeOf oObject Is UInt32 Then
			oResult = oObject
		ElseIf TypeOf oObject Is Short Or TypeOf oObject Is UShort Then
			oResult = oObject
		ElseIf TypeOf oObject Is Long Or TypeOf oObject Is ULong Then
			oResult = oObject
		ElseIf TypeOf oObject Is Double Then
			oResult = oObject
		ElseIf TypeOf oObject Is Boolean Then
			' Booleans are sent as Short 1 or 0, e.g. True becomes 1.
			oResult = IIf(CBool(oObject), CShort(1), CShort(0))
		ElseIf TypeOf oObject Is IntPtr Or TypeOf oObject Is UIntPtr Then
			oResult = oObject
		ElseIf TypeOf oObject Is String Then
			oResult = New BStrWrapper(oObject)
		ElseIf Marshal.IsComObject(oObject) Then
			oResult = oObject
		Else
			' Check if the object is already wrapped.
			If TypeOf oObject Is DispatchWrapper Or TypeOf oObject Is UnknownWrapper Or TypeOf oObject Is VariantWrapper Then
				oResult = oObject
			Else
				oResult = New UnknownWrapper(oObject)
			End If
		End If
		Return oResult
	End Function

	Private Function GetElement(ByVal vArguments() As Object, ByVal nIndex As Integer) As Object
		' Returns Nothing instead of throwing when nIndex is outside the bounds, e.g. index 1 of a
		' one-element array.
		Dim nLBound As Integer = LBound(vArguments)
		Dim nUBound As Integer = UBound(vArguments)
		If (nLBound <= nIndex) And (nIndex <= nUBound) Then
			Return vArguments(nIndex)
		Else
			Return Nothing
		End If
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose

		' Do not change this code. Put cleanup code in Dispose(ByVal bDisposing As Boolean).
		If m_bDisposed = False Then
			Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub

	Private Sub Dispose(ByVal bDisposing As Boolean)
		Try
			If m_bDisposed = False Then
				If bDisposing = True Then
					' Dispose managed resources.
				End If
				' Releases only when an API object was attached: first its runtime callable
				' wrapper, then the raw reference taken in the ApiInterface setter, clearing both.
				If m_pUnknown <> IntPtr.Zero Then
					Marshal.ReleaseComObject(m_oApiInterface)
					Marshal.Release(m_pUnknown)
					m_oApiInterface = Nothing
					m_pUnknown = IntPtr.Zero
				End If
			End If
		Catch oException As Exception
			' Failures go only to debug output, so Dispose does not raise them.
			Dim message As String = String.Format("An error occurred while garbaging collection: {0}{1}{2}", oException.Message, Environment.NewLine, oException.StackTrace)
			Debug.WriteLine(message)
		Finally
			Try
				' Collects the generation recorded at construction; any error from this is
				' ignored.
				GC.Collect(m_nMyGeneration)
			Catch

			End Try
		End Try
		' Set even if releasing failed, so a later call does not retry.
		m_bDisposed = True
	End Sub
End Class
