' Wraps an IOleApiBase object and turns numbered property and method requests into its GetSetting
' and SetSetting calls. Each value and index is first converted by WrapObjectForCOM and boxed in a
' VariantWrapper, so strings go as BSTRs, Booleans as Short 1 or 0, and unrecognised managed
' objects as IUnknown. ApiInterface must be set before any accessor, or CheckApi throws.
' Collections on the COM side are read through a second, short-lived Implementation, using setting
' 50 for the count and setting 51 for one-based items. Dispose releases the held IUnknown and the
' COM wrapper.
Imports System.Runtime.InteropServices
Imports Galtarix.Kacui

''' <summary>
''' Wraps the underlying COM api object and passes settings and method
''' calls to it.
''' </summary>
<Guid("F797DC9A-EB60-11E1-9374-005056C00008"), _
 ComVisible(True), _
 ClassInterface(ClassInterfaceType.None)>
Public NotInheritable Class Implementation
   Implements IDisposable

#Region "Private Member Variables"

   ''' <summary>
   ''' Used to test and cast objects in ConvertObjectToOleApiBase; it is Nothing when the
   ''' constructor's name lookup finds no type.
   ''' </summary>
   Private m_oApiBaseType As Type
   Private m_oApiInterface As IOleApiBase
   ''' <summary>
   ''' Extra IUnknown reference taken by the ApiInterface setter; a nonzero value is what tells
   ''' Dispose there is something to release.
   ''' </summary>
   Private m_pUnknown As IntPtr = IntPtr.Zero
   Private m_bDisposed As Boolean = False

#End Region

#Region "Constructors"

   Friend Sub New()
      ' The type is only resolved here; no COM instance is created. There is no COM here, so the
      ' API object's class is found by name.
      Me.m_oApiBaseType = Type.GetType("Galtarix.Kacui.OleApiBase, Galtarix.Kacui")
   End Sub

#End Region

#Region "Internal Methods and Properties"

   Friend Property ApiInterface() As IOleApiBase
      Get
         Return m_oApiInterface
      End Get
      Set(ByVal Value As IOleApiBase)
         ' GetIUnknownForObject adds a reference. m_pUnknown holds it until the next set or
         ' Dispose releases it.
         Dim pPrevious As IntPtr = m_pUnknown
         m_pUnknown = Marshal.GetIUnknownForObject(Value)
         ' The old reference is released only after the new one is taken, so setting the same
         ' object again never lets its count fall to zero in between.
         If pPrevious <> IntPtr.Zero Then Marshal.Release(pPrevious)
         ' The interface field changes only when a pointer was obtained.
         If m_pUnknown <> IntPtr.Zero Then m_oApiInterface = Value
      End Set
   End Property

   ''' <summary>
   ''' Reads or writes setting PropertyNum with an empty index; the getter returns whatever
   ''' GetSetting leaves in the value argument.
   ''' </summary>
   Default Friend Property Value(ByVal PropertyNum As Integer) As Object
      Get
         CheckApi()
         Dim oIndex As Object = CreateObjectWithVariantWrapper(Nothing)
         Dim oValue As Object = CreateObjectWithVariantWrapper(Nothing)
         m_oApiInterface.GetSetting(PropertyNum, oIndex, oValue)
         Return oValue
      End Get
      Set(ByVal vNewValue As Object)
         CheckApi()
         Dim oIndex As Object = CreateObjectWithVariantWrapper(Nothing)
         Dim oValue As Object = CreateObjectWithVariantWrapper(vNewValue)
         m_oApiInterface.SetSetting(PropertyNum, oIndex, oValue)
      End Set
   End Property

   ''' <summary>
   ''' Same calls as the default property but with a caller-supplied index, e.g. IndexedValue(51, 3)
   ''' reads item 3 of a collection object.
   ''' </summary>
   Friend Property IndexedValue(ByVal PropertyNum As Integer, ByVal vIndex As Object) As Object
      Get
         CheckApi()
         Dim oIndex As Object
         Dim oValue As Object = CreateObjectWithVariantWrapper(Nothing)
         oIndex = CreateObjectWithVariantWrapper(vIndex)
         m_oApiInterface.GetSetting(PropertyNum, oIndex, oValue)
         Return oValue
      End Get
      Set(ByVal vNewValue As Object)
         CheckApi()
         Dim oIndex As Object
         Dim oValue As Object = CreateObjectWithVariantWrapper(vNewValue)
         oIndex = CreateObjectWithVariantWrapper(vIndex)
         m_oApiInterface.SetSetting(PropertyNum, oIndex, oValue)
      End Set
   End Property

   ''' <summary>
   ''' Makes the same calls as the default Value property.
   ''' </summary>
   Friend Property RefValue(ByVal PropertyNum As Integer) As Object
      Get
         CheckApi()
         Dim oIndex As Object = CreateObjectWithVariantWrapper(Nothing)
         Dim oValue As Object = CreateObjectWithVariantWrapper(Nothing)
         m_oApiInterface.GetSetting(PropertyNum, oIndex, oValue)
         Return oValue
      End Get
      Set(ByVal vNewValue As Object)
         CheckApi()
         Dim oIndex As Object = CreateObjectWithVariantWrapper(Nothing)
         Dim oValue As Object = CreateObjectWithVariantWrapper(vNewValue)
         m_oApiInterface.SetSetting(PropertyNum, oIndex, oValue)
      End Set
   End Property

   ''' <summary>
   ''' Copies a COM collection into a new managed collection: the setting is read, converted to
   ''' IOleApiBase, and its items are added in order. If the conversion fails, an empty collection
   ''' is returned.
   ''' </summary>
   Friend ReadOnly Property CollectionValue(ByVal PropertyNum As Integer) As Galtarix.Collection.IKfxCollection
      Get
         CheckApi()
         Dim oApiBase As IOleApiBase
         Dim oCollection As Galtarix.Collection.IKfxCollection
         Dim oIndex As Object = CreateObjectWithVariantWrapper(Nothing)
         Dim oValue As Object = CreateObjectWithVariantWrapper(Nothing)
         m_oApiInterface.GetSetting(PropertyNum, oIndex, oValue)
         oCollection = New Galtarix.Collection.KfxCollectionClass()
         oApiBase = Nothing
         If ConvertObjectToOleApiBase(oValue, oApiBase, False) Then
            ' The temporary wrapper takes its own IUnknown reference on oApiBase and releases it
            ' when the Using block ends.
            Using oItems As New Implementation()
               oItems.ApiInterface = oApiBase
               Dim nItem As Integer
               ' Setting 50 gives the count and items are read from 1 up to it, so a count of 3
               ' copies items 1, 2 and 3, and a count of 0 copies none.
               Dim nCount As Integer = CInt(oItems.Value(50))
               Dim oItem As Object
               For nItem = 1 To nCount
                  oItem = oItems.IndexedValue(51, nItem)
                  oCollection.Add(oItem)
               Next
            End Using
         End If
         Return oCollection
      End Get
   End Property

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
   ''' Uses setting 51 with the key as index, the same lookup CollectionValue uses for each item.
   ''' </summary>
   Friend ReadOnly Property Item(ByVal vKey As Object) As Object
      Get
         CheckApi()
         Dim oIndex As Object = CreateObjectWithVariantWrapper(vKey)
         Dim oValue As Object = CreateObjectWithVariantWrapper(Nothing)
         m_oApiInterface.GetSetting(51, oIndex, oValue)
         Return oValue
      End Get
   End Property

   Friend ReadOnly Property Count() As Integer
      Get
         ' Setting 50 is the item count, read through the default property.
         Return CInt(Me.Value(50))
      End Get
   End Property

   ''' <summary>
   ''' Sends the whole argument array as one wrapped array value, with MethodNum as the setting
   ''' number. Callers read their result from element 1 afterwards.
   ''' </summary>
   Friend Sub RunMethod(ByVal MethodNum As Integer, ByRef vArguments() As Object)
      CheckApi()
      Dim oArguments As Object
      Dim oIndex As Object = CreateObjectWithVariantWrapper(Nothing)
      oArguments = CreateArrayObjectWithVariantWrapper(vArguments)
      m_oApiInterface.SetSetting(MethodNum, oIndex, oArguments)
      ' Element 1 is read back from whatever SetSetting leaves in oArguments; GetElement gives
      ' Nothing when that array has no index 1.
      vArguments(1) = GetElement(CType(oArguments, Object()), 1)
   End Sub

   ''' <summary>
   ''' Makes the same calls as RunMethod.
   ''' </summary>
   Friend Sub RunMethodRef(ByVal MethodNum As Integer, ByRef vArguments() As Object)
      CheckApi()
      Dim oArguments As Object
      Dim oIndex As Object = CreateObjectWithVariantWrapper(Nothing)
      oArguments = CreateArrayObjectWithVariantWrapper(vArguments)
      m_oApiInterface.SetSetting(MethodNum, oIndex, oArguments)
      vArguments(1) = GetElement(CType(oArguments, Object()), 1)
   End Sub

   ''' <summary>
   ''' Slot 0 is unused, slots 2 to 5 carry Item, Key, Before and After, and slot 1 starts at 0 and
   ''' holds the result once method 52 returns.
   ''' </summary>
   Friend Function Add(ByVal Item As Object, ByVal Key As Object, ByVal Before As Object, ByVal After As Object) As Object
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

   ''' <summary>
   ''' The key's type picks the index form: anything IsNumeric accepts, such as 7 or "7", is sent as
   ''' a Long, and everything else as a BSTR string for setting 53.
   ''' </summary>
   Friend Sub Remove(ByVal Key As Object)
      CheckApi()
      Dim oKey As VariantWrapper
      Dim oValue As Object = CreateObjectWithVariantWrapper(Nothing)
      If IsNumeric(Key) Then
         oKey = New VariantWrapper(CLng(Key))
      Else
         oKey = New VariantWrapper(New BStrWrapper(CStr(Key)))
      End If
      m_oApiInterface.SetSetting(53, oKey, oValue)
   End Sub

   ''' <summary>
   ''' Setting 54 is written with both index and value empty.
   ''' </summary>
   Friend Sub RemoveAll()
      CheckApi()
      Dim oValue As Object = CreateObjectWithVariantWrapper(Nothing)
      Dim oIndex As Object = CreateObjectWithVariantWrapper(Nothing)
      m_oApiInterface.SetSetting(54, oIndex, oValue)
   End Sub

   ''' <summary>
   ''' Returns True and sets oApiBase when the object is already of m_oApiBaseType or is a COM
   ''' object whose IUnknown can be bound to that type; otherwise oApiBase is left unchanged and
   ''' False is returned.
   ''' </summary>
   Friend Function ConvertObjectToOleApiBase(ByRef oUnknown As Object, ByRef oApiBase As IOleApiBase, Optional ByVal bThrowOnError As Boolean = False) As Boolean
      Dim bResult As Boolean = False
      If Not IsNothing(oUnknown) AndAlso m_oApiBaseType.IsInstanceOfType(oUnknown) Then
         ' An API object of the class itself needs no COM conversion.
         oApiBase = CType(oUnknown, IOleApiBase)
         bResult = True
      ElseIf Not IsNothing(oUnknown) AndAlso Marshal.IsComObject(oUnknown) Then
         Dim pUnknown As IntPtr = IntPtr.Zero
         Try
            pUnknown = Marshal.GetIUnknownForObject(oUnknown)
            Dim oObject As Object = Marshal.GetTypedObjectForIUnknown(pUnknown, m_oApiBaseType)
            If TypeOf oObject Is IOleApiBase Then
               oApiBase = CType(oObject, IOleApiBase)
               bResult = True
            End If
         Catch oException As COMException
            Dim strMessage As String
            strMessage = String.Format("COMException Message: {0}, HRESULT: {1}, LastWin32Err: {2}, StackTrace: {3}", oException.Message, oException.ErrorCode, Marshal.GetLastWin32Error(), oException.StackTrace)
            ' E_FAIL (0x80004005) is always swallowed; any other COMException is rethrown only
            ' when bThrowOnError is True, and otherwise the function returns False.
            If oException.ErrorCode <> &H80004005 Then
               If bThrowOnError Then Throw
            End If
         Finally
            ' Releases only the temporary reference from GetIUnknownForObject; the typed object
            ' returned keeps its own.
            If pUnknown <> IntPtr.Zero Then Marshal.Release(pUnknown)
         End Try
      End If
      Return bResult
   End Function

   ''' <summary>
   ''' Binds by QueryInterface for the IID generated from IOleApiBase rather than by class, and
   ''' accepts only COM objects. When the query fails, oApiBase is still assigned, becoming Nothing,
   ''' while the result stays False.
   ''' </summary>
   Friend Function ConvertObjectToOleApiBase2(ByRef oUnknown As Object, ByRef oApiBase As IOleApiBase, Optional ByVal bThrowOnError As Boolean = False) As Boolean
      Dim bResult As Boolean = False
      If Not IsNothing(oUnknown) AndAlso Marshal.IsComObject(oUnknown) Then
         Dim pApiBase As IntPtr
         Dim pUnknown As IntPtr = IntPtr.Zero
         pApiBase = IntPtr.Zero
         Try
            pUnknown = Marshal.GetIUnknownForObject(oUnknown)
            Dim gInterface As Guid = Marshal.GenerateGuidForType(GetType(IOleApiBase))
            Dim oObject As Object = Nothing
            If Marshal.QueryInterface(pUnknown, gInterface, pApiBase) = 0 Then
               oObject = Marshal.GetUniqueObjectForIUnknown(pApiBase)
               bResult = True
            End If
            oApiBase = CType(oObject, IOleApiBase)
         Catch oException As COMException
            Dim strMessage As String
            strMessage = String.Format("COMException Message: {0}, HRESULT: {1}, LastWin32Err: {2}, StackTrace: {3}", oException.Message, oException.ErrorCode, Marshal.GetLastWin32Error(), oException.StackTrace)
            If oException.ErrorCode <> &H80004005 Then
               If bThrowOnError Then Throw
            End If
         Finally
            If pUnknown <> IntPtr.Zero Then Marshal.Release(pUnknown)
            ' Both the IUnknown and the queried pointer are released here; the object from
            ' GetUniqueObjectForIUnknown holds its own reference.
            If pApiBase <> IntPtr.Zero Then Marshal.Release(pApiBase)
         End Try
      End If
      Return bResult
   End Function

#End Region

#Region "Private Methods"

   Private Sub CheckApi()
      ' Error 31004 marks a call made before ApiInterface was set.
      If m_oApiInterface Is Nothing Then Throw New COMException("Implementation", 31004)
   End Sub

   ''' <summary>
   ''' Wraps each element into a new zero-based array inside one VariantWrapper; an argument array
   ''' declared as (4) gives five wrapped elements, and Nothing gives a single element holding
   ''' Nothing.
   ''' </summary>
   Private Function CreateArrayObjectWithVariantWrapper(ByVal vArguments() As Object) As VariantWrapper
      Dim nLower As Integer = 0
      Dim nUpper As Integer = 0
      If Not (vArguments Is Nothing) And TypeOf vArguments Is Array Then
         nLower = LBound(vArguments, 1)
         nUpper = UBound(vArguments, 1)
      End If
      Dim oWrapped(nUpper - nLower) As Object
      If Not (vArguments Is Nothing) And TypeOf vArguments Is Array Then
         Dim nIndex As Integer
         For nIndex = nLower To nUpper
            oWrapped(nIndex) = WrapObjectForCOM(vArguments(nIndex))
         Next
      Else
         oWrapped(0) = WrapObjectForCOM(vArguments)
      End If
      Return New VariantWrapper(oWrapped)
   End Function

   Private Function CreateObjectWithVariantWrapper(ByVal oObject As Object) As VariantWrapper
      Dim oWrapper As New VariantWrapper(WrapObjectForCOM(oObject))
      Return oWrapper
   End Function

   ''' <summary>
   ''' Integer types, Double, pointers, COM objects, arrays and existing interop wrappers pass
   ''' through unchanged; Boolean becomes Short 1 or 0; String becomes BStrWrapper; anything else,
   ''' such as Decimal or Date, goes as IUnknown.
   ''' </summary>
   Private Function WrapObjectForCOM(ByVal oObject As Object) As Object
      If oObject Is Nothing Then
         Return Nothing
      Else
         If TypeOf oObject Is Integer Or TypeOf oObject Is UInteger Then
            Return oObject
         ElseIf TypeOf oObject Is Short Or TypeOf oObject Is UShort Then
            Return oObject
         ElseIf TypeOf oObject Is Long Or TypeOf oObject Is ULong Then
            Return oObject
         ElseIf TypeOf oObject Is Double Then
            Return oObject
         ElseIf TypeOf oObject Is Boolean Then
            Return IIf(CBool(oObject), CShort(1), CShort(0))
         ElseIf TypeOf oObject Is IntPtr Or TypeOf oObject Is UIntPtr Then
            Return oObject
         ElseIf TypeOf oObject Is String Then
            Return New BStrWrapper(oObject)
         ElseIf Marshal.IsComObject(oObject) Then
            Return oObject
         ElseIf TypeOf oObject Is Array Then
            Return oObject
         ElseIf TypeOf oObject Is DispatchWrapper Or TypeOf oObject Is UnknownWrapper Or TypeOf oObject Is VariantWrapper Then
            Return oObject
         Else
            Return New UnknownWrapper(oObject)
         End If
      End If
   End Function

   ''' <summary>
   ''' Bounds-checked read that returns Nothing for an index outside the array instead of throwing.
   ''' </summary>
   Private Function GetElement(ByVal vArguments() As Object, ByVal nIndex As Integer) As Object
      Dim nLower As Integer = LBound(vArguments, 1)
      Dim nUpper As Integer = UBound(vArguments, 1)
      If nLower <= nIndex And nIndex <= nUpper Then
         Return vArguments(nIndex)
      Else
         Return Nothing
      End If
   End Function

#End Region

#Region "Private IDisposable-implementing methods"

   Public Sub Dispose() Implements IDisposable.Dispose
      If m_bDisposed = False Then
         Dispose(True)
         GC.SuppressFinalize(Me)
      End If
   End Sub

   ''' <summary>
   ''' Releases the IUnknown and the wrapper only if an interface was ever set, then forces a
   ''' collection. Exceptions inside are caught and not rethrown, and the flag is set in every case,
   ''' so later calls do nothing.
   ''' </summary>
   Private Sub Dispose(ByVal bDisposing As Boolean)
      Try
         If m_bDisposed = False Then
            If m_pUnknown <> IntPtr.Zero Then
               Marshal.Release(m_pUnknown)
               Marshal.ReleaseComObject(m_oApiInterface)
               m_pUnknown = IntPtr.Zero
            End If
            GC.Collect()
         End If
      Catch oException As Exception
         Dim strMessage As String
         strMessage = String.Format("An error occurred while garbaging collection: {0}{1}{2}", oException.Message, Environment.NewLine, oException.StackTrace)
      End Try
      m_bDisposed = True
   End Sub

#End Region

End Class
