' Wraps admin objects reached through a Galtarix.Kacui.IOleApiBase in COM-visible classes: queues,
' queue properties, recognition profiles, registration zones, remote sites and rename event data,
' plus a plain RGB value holder. Each wrapper except RGB creates a private Implementation and
' forwards to it. Scalar properties read numbered property identifiers through the
' Implementation's default indexer. Collection wrappers fetch an element, turn it into an
' IOleApiBase with ConvertObjectToOleApiBase, and hand it to a new element wrapper through
' ApiInterface. Enumeration copies items 1 to Count into a VB Collection, and Dispose releases the
' Implementation once, guarded by a flag.
Imports System.Runtime.InteropServices

''' <summary>
''' With ClassInterfaceType.None, COM clients see only the implemented interfaces, not a generated
''' class interface. The fixed Guid keeps the CLSID stable across builds, and ProgId allows creation
''' by name from late-bound clients.
''' </summary>
<ComVisible(True)> _
<Guid("646AB5CF-A63C-11E1-B6C6-005056C00008")> _
<ClassInterface(ClassInterfaceType.None)> _
<ProgId("CaptureAdminModule.QueueProperties")> _
Public Class QueueProperties
	Implements IQueueProperties, IEnumerable, IDisposable

	''' <summary>
	''' This wrapper owns it: the wrapper creates it in the constructor and disposes it in
	''' Dispose(Boolean).
	''' </summary>
	Private m_oImplementation As Implementation
	Private m_bDisposed As Boolean

	''' <summary>
	''' Friend, so only code in this assembly can construct it. The new Implementation has no API
	''' object until ApiInterface is assigned, so every read below depends on that assignment coming
	''' first.
	''' </summary>
	Friend Sub New()
		m_bDisposed = False
		m_oImplementation = New Implementation()
	End Sub

	''' <summary>
	''' Write-only, so the wrapped API object is never handed back out of this class.
	''' </summary>
	Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
		Set(ByVal value As Galtarix.Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = value
		End Set
	End Property

	Public ReadOnly Property Count() As Integer Implements IQueueProperties.Count
		Get
			Return m_oImplementation.Count
		End Get
	End Property

	''' <summary>
	''' Passes the index or key to indexed property 1153 and wraps the result in a new
	''' QueueProperty. If the value does not convert to IOleApiBase, it returns Nothing instead of
	''' throwing. Every call builds a fresh wrapper, even for the same index.
	''' </summary>
	Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IQueueProperty
		Get
			Dim oProperty As QueueProperty = Nothing
			Dim vntValue As Object = m_oImplementation.RefValueIndexed(1153, vntIndexKey)
			Dim oApi As Galtarix.Kacui.IOleApiBase = Nothing
			If m_oImplementation.ConvertObjectToOleApiBase(vntValue, oApi, False) Then
				oProperty = New QueueProperty()
				oProperty.ApiInterface = oApi
			End If
			Return oProperty
		End Get
	End Property

	''' <summary>
	''' Slot 0 of the parameter array stays unused, so the parameters are 1-based. RunMethod 1158 is
	''' expected to write the new item's index back into slot 1. For example, if slot 1 comes back
	''' as 4, the result is Me(4). CShort throws OverflowException if the returned value is outside
	''' -32768 to 32767. Name is ByRef but is only read here.
	''' </summary>
	Public Function Add(ByRef Name As String) As IQueueProperty Implements IQueueProperties.Add
		Dim aParams(3) As Object
		aParams(1) = 0
		aParams(2) = Name
		aParams(3) = " "
		m_oImplementation.RunMethod(1158, aParams)
		Dim nIndex As Short = CShort(aParams(1))
		Return Me(nIndex)
	End Function

	Public Sub Remove(ByVal index As Object) Implements IQueueProperties.Remove
		' Like Add, slot 0 is unused and the single argument sits at index 1.
		Dim aParams(1) As Object
		' IsNumeric also accepts numeric strings, so "3" is sent as the Long 3 (a position), not
		' as a key. Nothing and non-numeric values are sent as strings.
		If Not IsNothing(index) AndAlso IsNumeric(index) Then
			aParams(1) = CLng(index)
		Else
			aParams(1) = CStr(index)
		End If
		m_oImplementation.RunMethod(1159, aParams)
	End Sub

	''' <summary>
	''' Takes a snapshot: Count is read once, and items 1 through Count are fetched one by one.
	''' Changes made during enumeration are not seen. A Count of 0 gives an empty enumerator. An
	''' item that fails conversion is stored as Nothing.
	''' </summary>
	Public Function GetEnumerator() As IEnumerator Implements IQueueProperties.GetEnumerator, IEnumerable.GetEnumerator
		Dim oColl As New Microsoft.VisualBasic.Collection()
		Dim nCount As Integer = Count
		For i As Integer = 1 To nCount
			Dim oItem As IQueueProperty = Me(i)
			oColl.Add(oItem)
		Next
		Return oColl.GetEnumerator()
	End Function

	''' <summary>
	''' The flag makes repeated calls harmless. SuppressFinalize tells the runtime that no
	''' finalization is needed after an explicit Dispose.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_bDisposed Then
			Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub

	Private Sub Dispose(ByVal bDisposing As Boolean)
		If Not m_bDisposed Then
			If bDisposing Then
				' The empty Using block disposes m_oImplementation when the block exits. The field
				' keeps its reference afterward.
				Using m_oImplementation
				End Using
			End If
		End If
		' Set on every path, including bDisposing = False, so a second call does nothing.
		m_bDisposed = True
	End Sub
End Class

<ComVisible(True)> _
<Guid("646AB5D1-A63C-11E1-B6C6-005056C00008")> _
<ClassInterface(ClassInterfaceType.None)> _
<ProgId("CaptureAdminModule.QueueProperty")> _
Public Class QueueProperty
	Implements IQueueProperty, IDisposable

	''' <summary>
	''' Created and disposed only by this wrapper.
	''' </summary>
	Private m_oImplementation As Implementation
	Private m_bDisposed As Boolean

	''' <summary>
	''' Built by QueueProperties.Item, which assigns ApiInterface right after construction.
	''' </summary>
	Friend Sub New()
		m_bDisposed = False
		m_oImplementation = New Implementation()
	End Sub

	Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
		Set(ByVal value As Galtarix.Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = value
		End Set
	End Property

	''' <summary>
	''' Read-only: only a getter for property 1156 exists. The name is fixed when the item is
	''' created through QueueProperties.Add.
	''' </summary>
	Public ReadOnly Property Name() As String Implements IQueueProperty.Name
		Get
			Return CStr(m_oImplementation(1156))
		End Get
	End Property

	''' <summary>
	''' Reads and writes go through the same identifier, 1157. Each access reaches the API object;
	''' nothing is cached here.
	''' </summary>
	Public Property Value() As String Implements IQueueProperty.Value
		Get
			Return CStr(m_oImplementation(1157))
		End Get
		Set(ByVal value As String)
			m_oImplementation(1157) = value
		End Set
	End Property

	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_bDisposed Then
			Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub

	Private Sub Dispose(ByVal bDisposing As Boolean)
		If Not m_bDisposed Then
			If bDisposing Then
				' Disposing the wrapper also disposes its Implementation, so a QueueProperty must
				' not be used after Dispose.
				Using m_oImplementation
				End Using
			End If
		End If
		m_bDisposed = True
	End Sub
End Class

<ComVisible(True)> _
<Guid("646AB5D3-A63C-11E1-B6C6-005056C00008")> _
<ClassInterface(ClassInterfaceType.None)> _
<ProgId("CaptureAdminModule.Queues")> _
Public Class Queues
	Implements IQueues, IEnumerable, IDisposable

	''' <summary>
	''' Owns the Implementation that supplies Count and elements.
	''' </summary>
	Private m_oImplementation As Implementation
	Private m_bDisposed As Boolean

	Friend Sub New()
		m_bDisposed = False
		m_oImplementation = New Implementation()
	End Sub

	Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
		Set(ByVal value As Galtarix.Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = value
		End Set
	End Property

	''' <summary>
	''' Unlike QueueProperties, this looks the element up through Implementation.Item rather than a
	''' numbered indexed property. If conversion fails, the result is Nothing.
	''' </summary>
	Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IQueue
		Get
			Dim oQueue As Queue = Nothing
			Dim vntValue As Object = m_oImplementation.Item(vntIndexKey)
			Dim oApi As Galtarix.Kacui.IOleApiBase = Nothing
			If m_oImplementation.ConvertObjectToOleApiBase(vntValue, oApi, False) Then
				oQueue = New Queue()
				oQueue.ApiInterface = oApi
			End If
			Return oQueue
		End Get
	End Property

	Public ReadOnly Property Count() As Integer Implements IQueues.Count
		Get
			Return m_oImplementation.Count
		End Get
	End Property

	''' <summary>
	''' One-based snapshot of the Count items taken when the call starts. A later Count change is
	''' not reflected.
	''' </summary>
	Public Function GetEnumerator() As IEnumerator Implements IQueues.GetEnumerator, IEnumerable.GetEnumerator
		Dim oColl As New Microsoft.VisualBasic.Collection()
		Dim nCount As Integer = Count
		For i As Integer = 1 To nCount
			Dim oItem As IQueue = Me(i)
			oColl.Add(oItem)
		Next
		Return oColl.GetEnumerator()
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_bDisposed Then
			Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub

	Private Sub Dispose(ByVal bDisposing As Boolean)
		If Not m_bDisposed Then
			If bDisposing Then
				' Releases only this collection's Implementation. Queue objects already handed out
				' keep their own.
				Using m_oImplementation
				End Using
			End If
		End If
		m_bDisposed = True
	End Sub
End Class

<ComVisible(True)> _
<Guid("646AB5D5-A63C-11E1-B6C6-005056C00008")> _
<ClassInterface(ClassInterfaceType.None)> _
<ProgId("CaptureAdminModule.RecognitionProf")> _
Public Class RecognitionProf
	Implements IRecognitionProf, IDisposable

	Private m_oImplementation As Implementation
	Private m_bDisposed As Boolean

	Friend Sub New()
		m_bDisposed = False
		m_oImplementation = New Implementation()
	End Sub

	''' <summary>
	''' Readable as well as writable, so other code in this assembly can retrieve the underlying API
	''' object from a profile.
	''' </summary>
	Friend Property ApiInterface() As Galtarix.Kacui.IOleApiBase
		Get
			Return m_oImplementation.ApiInterface
		End Get
		Set(ByVal value As Galtarix.Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = value
		End Set
	End Property

	Public ReadOnly Property Name() As String Implements IRecognitionProf.Name
		Get
			' Property 1901 is the only value this wrapper exposes.
			Return CStr(m_oImplementation(1901))
		End Get
	End Property

	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_bDisposed Then
			Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub

	Private Sub Dispose(ByVal bDisposing As Boolean)
		If Not m_bDisposed Then
			If bDisposing Then
				Using m_oImplementation
				End Using
			End If
		End If
		m_bDisposed = True
	End Sub
End Class

<ComVisible(True)> _
<Guid("646AB5D7-A63C-11E1-B6C6-005056C00008")> _
<ClassInterface(ClassInterfaceType.None)> _
<ProgId("CaptureAdminModule.RecognitionProfs")> _
Public Class RecognitionProfs
	Implements IRecognitionProfs, IEnumerable, IDisposable

	Private m_oImplementation As Implementation
	Private m_bDisposed As Boolean

	Friend Sub New()
		m_bDisposed = False
		m_oImplementation = New Implementation()
	End Sub

	Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
		Set(ByVal value As Galtarix.Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = value
		End Set
	End Property

	''' <summary>
	''' Declared in IRecognitionProfs, unlike the Item of QueueProperties and Queues, so interface
	''' clients can index it directly. A non-convertible value yields Nothing.
	''' </summary>
	Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IRecognitionProf Implements IRecognitionProfs.Item
		Get
			Dim oProf As RecognitionProf = Nothing
			Dim vntValue As Object = m_oImplementation.Item(vntIndexKey)
			Dim oApi As Galtarix.Kacui.IOleApiBase = Nothing
			If m_oImplementation.ConvertObjectToOleApiBase(vntValue, oApi, False) Then
				oProf = New RecognitionProf()
				oProf.ApiInterface = oApi
			End If
			Return oProf
		End Get
	End Property

	Public ReadOnly Property Count() As Integer Implements IRecognitionProfs.Count
		Get
			Return m_oImplementation.Count
		End Get
	End Property

	''' <summary>
	''' Iterates positions 1 through Count and relies on numeric indexes being accepted by
	''' Implementation.Item.
	''' </summary>
	Public Function GetEnumerator() As IEnumerator Implements IRecognitionProfs.GetEnumerator, IEnumerable.GetEnumerator
		Dim oColl As New Microsoft.VisualBasic.Collection()
		Dim nCount As Integer = Count
		For i As Integer = 1 To nCount
			Dim oItem As IRecognitionProf = Me(i)
			oColl.Add(oItem)
		Next
		Return oColl.GetEnumerator()
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_bDisposed Then
			Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub

	Private Sub Dispose(ByVal bDisposing As Boolean)
		If Not m_bDisposed Then
			If bDisposing Then
				Using m_oImplementation
				End Using
			End If
		End If
		m_bDisposed = True
	End Sub
End Class

<ComVisible(True)> _
<Guid("646AB5D9-A63C-11E1-B6C6-005056C00008")> _
<ClassInterface(ClassInterfaceType.None)> _
<ProgId("CaptureAdminModule.RegistrationZone")> _
Public Class RegistrationZone
	Implements IRegistrationZone, IDisposable

	Private m_oImplementation As Implementation
	Private m_bDisposed As Boolean

	''' <summary>
	''' Created by RegZoneColl.Item, which sets ApiInterface immediately afterward.
	''' </summary>
	Friend Sub New()
		m_bDisposed = False
		m_oImplementation = New Implementation()
	End Sub

	Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
		Set(ByVal value As Galtarix.Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = value
		End Set
	End Property

	''' <summary>
	''' Read-only, like every property in this class: the zone exposes no setters.
	''' </summary>
	Public ReadOnly Property SearchText() As String Implements IRegistrationZone.SearchText
		Get
			Return CStr(m_oImplementation(1501))
		End Get
	End Property

	''' <summary>
	''' The value is converted to Integer first and then cast to the enum. A number with no named
	''' member passes through unchanged instead of failing.
	''' </summary>
	Public ReadOnly Property ShapeType() As KfxApiAdminShapeType Implements IRegistrationZone.ShapeType
		Get
			Return CType(CInt(m_oImplementation(1506)), KfxApiAdminShapeType)
		End Get
	End Property

	''' <summary>
	''' Left, top, width and height come from consecutive identifiers 1502 to 1505, and each CInt
	''' converts one value separately. Each read reaches the API object, so values read at different
	''' times may not come from one consistent snapshot.
	''' </summary>
	Public ReadOnly Property ZoneLeft() As Integer Implements IRegistrationZone.ZoneLeft
		Get
			Return CInt(m_oImplementation(1502))
		End Get
	End Property

	Public ReadOnly Property ZoneTop() As Integer Implements IRegistrationZone.ZoneTop
		Get
			Return CInt(m_oImplementation(1503))
		End Get
	End Property

	Public ReadOnly Property ZoneWidth() As Integer Implements IRegistrationZone.ZoneWidth
		Get
			Return CInt(m_oImplementation(1504))
		End Get
	End Property

	Public ReadOnly Property ZoneHeight() As Integer Implements IRegistrationZone.ZoneHeight
		Get
			Return CInt(m_oImplementation(1505))
		End Get
	End Property

	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_bDisposed Then
			Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub

	Private Sub Dispose(ByVal bDisposing As Boolean)
		If Not m_bDisposed Then
			If bDisposing Then
				Using m_oImplementation
				End Using
			End If
		End If
		m_bDisposed = True
	End Sub
End Class

<ComVisible(True)> _
<Guid("646AB5DB-A63C-11E1-B6C6-005056C00008")> _
<ClassInterface(ClassInterfaceType.None)> _
<ProgId("CaptureAdminModule.RegZoneColl")> _
Public Class RegZoneColl
	Implements IRegZoneColl, IEnumerable, IDisposable

	Private m_oImplementation As Implementation
	Private m_bDisposed As Boolean

	Friend Sub New()
		m_bDisposed = False
		m_oImplementation = New Implementation()
	End Sub

	Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
		Set(ByVal value As Galtarix.Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = value
		End Set
	End Property

	''' <summary>
	''' Same pattern as the other collections: look up, convert, wrap, or return Nothing.
	''' </summary>
	Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IRegistrationZone
		Get
			Dim oZone As RegistrationZone = Nothing
			Dim vntValue As Object = m_oImplementation.Item(vntIndexKey)
			Dim oApi As Galtarix.Kacui.IOleApiBase = Nothing
			If m_oImplementation.ConvertObjectToOleApiBase(vntValue, oApi, False) Then
				oZone = New RegistrationZone()
				oZone.ApiInterface = oApi
			End If
			Return oZone
		End Get
	End Property

	''' <summary>
	''' Unlike the other collections, Count comes from property 1600 instead of
	''' Implementation.Count. GetEnumerator's loop bound depends on this value.
	''' </summary>
	Public ReadOnly Property Count() As Integer Implements IRegZoneColl.Count
		Get
			Return CInt(m_oImplementation(1600))
		End Get
	End Property

	''' <summary>
	''' Uses positions 1 through the Count value read at the start.
	''' </summary>
	Public Function GetEnumerator() As IEnumerator Implements IRegZoneColl.GetEnumerator, IEnumerable.GetEnumerator
		Dim oColl As New Microsoft.VisualBasic.Collection()
		Dim nCount As Integer = Count
		For i As Integer = 1 To nCount
			Dim oItem As IRegistrationZone = Me(i)
			oColl.Add(oItem)
		Next
		Return oColl.GetEnumerator()
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_bDisposed Then
			Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub

	Private Sub Dispose(ByVal bDisposing As Boolean)
		If Not m_bDisposed Then
			If bDisposing Then
				Using m_oImplementation
				End Using
			End If
		End If
		m_bDisposed = True
	End Sub
End Class

<ComVisible(True)> _
<Guid("646AB5DD-A63C-11E1-B6C6-005056C00008")> _
<ClassInterface(ClassInterfaceType.None)> _
<ProgId("CaptureAdminModule.RemoteSite")> _
Public Class RemoteSite
	Implements IRemoteSite, IDisposable

	Private m_oImplementation As Implementation
	Private m_bDisposed As Boolean

	Friend Sub New()
		m_bDisposed = False
		m_oImplementation = New Implementation()
	End Sub

	''' <summary>
	''' Has a getter, like RecognitionProf, so the API object can be read back inside the assembly.
	''' </summary>
	Friend Property ApiInterface() As Galtarix.Kacui.IOleApiBase
		Get
			Return m_oImplementation.ApiInterface
		End Get
		Set(ByVal value As Galtarix.Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = value
		End Set
	End Property

	Public ReadOnly Property Name() As String Implements IRemoteSite.Name
		Get
			Return CStr(m_oImplementation(1930))
		End Get
	End Property

	''' <summary>
	''' Returned as the string that property 1931 converts to. It is not parsed into a System.Guid.
	''' </summary>
	Public ReadOnly Property GUID() As String Implements IRemoteSite.GUID
		Get
			Return CStr(m_oImplementation(1931))
		End Get
	End Property

	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_bDisposed Then
			Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub

	Private Sub Dispose(ByVal bDisposing As Boolean)
		If Not m_bDisposed Then
			If bDisposing Then
				Using m_oImplementation
				End Using
			End If
		End If
		m_bDisposed = True
	End Sub
End Class

<ComVisible(True)> _
<Guid("646AB5DF-A63C-11E1-B6C6-005056C00008")> _
<ClassInterface(ClassInterfaceType.None)> _
<ProgId("CaptureAdminModule.RemoteSites")> _
Public Class RemoteSites
	Implements IRemoteSites, IEnumerable, IDisposable

	Private m_oImplementation As Implementation
	Private m_bDisposed As Boolean

	Friend Sub New()
		m_bDisposed = False
		m_oImplementation = New Implementation()
	End Sub

	Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
		Set(ByVal value As Galtarix.Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = value
		End Set
	End Property

	''' <summary>
	''' Not marked Default, so GetEnumerator must call Item(i) explicitly; Me(i) would not compile
	''' here. Failed conversion yields Nothing.
	''' </summary>
	Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IRemoteSite
		Get
			Dim oSite As RemoteSite = Nothing
			Dim vntValue As Object = m_oImplementation.Item(vntIndexKey)
			Dim oApi As Galtarix.Kacui.IOleApiBase = Nothing
			If m_oImplementation.ConvertObjectToOleApiBase(vntValue, oApi, False) Then
				oSite = New RemoteSite()
				oSite.ApiInterface = oApi
			End If
			Return oSite
		End Get
	End Property

	Public ReadOnly Property Count() As Integer Implements IRemoteSites.Count
		Get
			Return m_oImplementation.Count
		End Get
	End Property

	''' <summary>
	''' Snapshot of items 1 through Count, taken through the explicit Item call.
	''' </summary>
	Public Function GetEnumerator() As IEnumerator Implements IRemoteSites.GetEnumerator, IEnumerable.GetEnumerator
		Dim oColl As New Microsoft.VisualBasic.Collection()
		Dim nCount As Integer = Count
		For i As Integer = 1 To nCount
			Dim oItem As IRemoteSite = Item(i)
			oColl.Add(oItem)
		Next
		Return oColl.GetEnumerator()
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_bDisposed Then
			Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub

	Private Sub Dispose(ByVal bDisposing As Boolean)
		If Not m_bDisposed Then
			If bDisposing Then
				Using m_oImplementation
				End Using
			End If
		End If
		m_bDisposed = True
	End Sub
End Class

<ComVisible(True)> _
<Guid("646AB5E1-A63C-11E1-B6C6-005056C00008")> _
<ClassInterface(ClassInterfaceType.None)> _
<ProgId("CaptureAdminModule.RenameEventArgs")> _
Public Class RenameEventArgs
	Implements IRenameEventArgs, IDisposable

	Private m_oImplementation As Implementation
	Private m_bDisposed As Boolean

	''' <summary>
	''' Public, unlike the other wrappers, so code outside this assembly can create the object and
	''' then attach the API object.
	''' </summary>
	Public Sub New()
		m_bDisposed = False
		m_oImplementation = New Implementation()
	End Sub

	''' <summary>
	''' Part of IRenameEventArgs, so it can be assigned through the interface.
	''' MarshalAs(UnmanagedType.Interface) marshals the argument as a COM interface pointer.
	''' </summary>
	Public WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase Implements IRenameEventArgs.ApiInterface
		Set(<[In](), Out(), MarshalAs(UnmanagedType.Interface)> ByVal value As Galtarix.Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = value
		End Set
	End Property

	''' <summary>
	''' ParentName, OldName and NewName read identifiers 1911, 1912 and 1913. All three depend on
	''' ApiInterface being set first.
	''' </summary>
	Public ReadOnly Property ParentName() As String Implements IRenameEventArgs.ParentName
		Get
			Return CStr(m_oImplementation(1911))
		End Get
	End Property

	Public ReadOnly Property OldName() As String Implements IRenameEventArgs.OldName
		Get
			Return CStr(m_oImplementation(1912))
		End Get
	End Property

	Public ReadOnly Property NewName() As String Implements IRenameEventArgs.NewName
		Get
			Return CStr(m_oImplementation(1913))
		End Get
	End Property

	Public Sub Dispose() Implements IDisposable.Dispose
		If Not m_bDisposed Then
			Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub

	Private Sub Dispose(ByVal bDisposing As Boolean)
		If Not m_bDisposed Then
			If bDisposing Then
				Using m_oImplementation
				End Using
			End If
		End If
		m_bDisposed = True
	End Sub
End Class

''' <summary>
''' Immutable value holder with no Implementation and no Dispose. The components are set only by the
''' Friend constructor.
''' </summary>
<ComVisible(True)> _
<Guid("646AB5E3-A63C-11E1-B6C6-005056C00008")> _
<ClassInterface(ClassInterfaceType.None)> _
<ProgId("CaptureAdminModule.RGB")> _
Public Class RGB
	Implements IRGB

	Private m_nRed As Short
	Private m_nGreen As Short
	Private m_nBlue As Short

	''' <summary>
	''' No range check is made, so any Short value, including negatives or values above 255, is
	''' stored as given.
	''' </summary>
	Friend Sub New(ByVal nRed As Short, ByVal nGreen As Short, ByVal nBlue As Short)
		m_nRed = nRed
		m_nGreen = nGreen
		m_nBlue = nBlue
	End Sub

	Public ReadOnly Property Red() As Short Implements IRGB.Red
		Get
			Return m_nRed
		End Get
	End Property

	Public ReadOnly Property Green() As Short Implements IRGB.Green
		Get
			Return m_nGreen
		End Get
	End Property

	Public ReadOnly Property Blue() As Short Implements IRGB.Blue
		Get
			Return m_nBlue
		End Get
	End Property
End Class
