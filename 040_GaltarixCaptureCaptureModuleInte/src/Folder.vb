Option Compare Text
Option Explicit On
Option Infer Off
Option Strict On

Imports System.Runtime.InteropServices

Imports Galtarix.Kacui

''' <summary>
''' This object contains the data for one folder.
''' </summary>
<ComVisible(True)> _
<Guid("F797DC57-EB60-11E1-9374-005056C00008")> _
<ProgId("CaptureModule.Folder")> _
<ClassInterface(ClassInterfaceType.None)> _
Public Class Folder
	Implements Galtarix.Capture.CaptureModule.InteropServices.IFolder
	Implements IDisposable
	''' <summary>
	''' Every value is read and written through this proxy by a numeric member id. Dispose sets
	''' it to Nothing.
	''' </summary>
	Private m_oImplementation As Implementation
	''' <summary>
	''' When False, the public Dispose does nothing and the proxy stays alive. Only
	''' SetObjectDisposable changes it after construction.
	''' </summary>
	Private m_bDisposable As Boolean
	Private m_bDisposed As Boolean

	''' <summary>
	''' Constructor - Creates a new instance of the class.
	''' </summary>
	Public Sub New()
		MyBase.New()
		' A new Folder is disposable by default, so Dispose releases its proxy unless
		' SetObjectDisposable(False) is called first.
		m_bDisposable = True
		m_bDisposed = False
		m_oImplementation = New Implementation()
	End Sub


	''' <summary>
	''' This is public here, while the other classes keep it Friend. Neither accessor calls
	''' ThrowErrorIfDisposed.
	''' </summary>
	Public Property ApiInterface() As <MarshalAs(UnmanagedType.Interface)> IOleApiBase Implements Galtarix.Capture.CaptureModule.InteropServices.IFolder.ApiInterface
		Get
			Return m_oImplementation.ApiInterface
		End Get
		Set(<InAttribute(), OutAttribute(), MarshalAs(UnmanagedType.Interface)> ByVal Value As IOleApiBase)
			m_oImplementation.ApiInterface = Value
		End Set
	End Property

	''' <summary>
	''' Specifies the class of this folder.
	''' </summary>
	Public ReadOnly Property ClassID() As Integer Implements Galtarix.Capture.CaptureModule.InteropServices.IFolder.ClassID
		Get
			Call ThrowErrorIfDisposed()
			' The proxy returns an Object. CType raises InvalidCastException if that value
			' cannot be converted to Integer.
			Return CType(m_oImplementation(800), Integer)
		End Get
	End Property


	''' <summary>
	''' Specifies the class name of this folder.
	''' </summary>
	Public ReadOnly Property ClassName() As String Implements Galtarix.Capture.CaptureModule.InteropServices.IFolder.ClassName
		Get
			Call ThrowErrorIfDisposed()
			Return CType(m_oImplementation(801), String)
		End Get
	End Property


	''' <summary>
	''' This property specifies any other application's specific information that is associated with this folder.
	''' </summary>
	Default Public Property CustomStorageString(ByVal strName As String) As String
		Get
			Call ThrowErrorIfDisposed()
			' The name is passed as the index together with member id 802. The setter below
			' uses the same id, so both accessors address the same entry.
			Return CType(m_oImplementation.IndexedValue(802, strName), String)
		End Get
		Set(ByVal Value As String)
			Call ThrowErrorIfDisposed()
			m_oImplementation.IndexedValue(802, strName) = Value
		End Set
	End Property


	''' <summary>
	''' Specifies the documents collection of the current folder.
	''' </summary>
	Public ReadOnly Property Documents() As IDocuments Implements Galtarix.Capture.CaptureModule.InteropServices.IFolder.Documents
		Get
			Call ThrowErrorIfDisposed()
			Dim oWrapper As Object
			Dim oOleProxy As IOleApiBase
			' This stays Nothing when the reference cannot be converted to a proxy, so callers
			' get Nothing rather than an exception.
			Dim oNewObject As Documents = Nothing
			' -- Obtain the object's proxy --
			oOleProxy = Nothing
			' -- Obtain the referenced object --
			oWrapper = m_oImplementation.RefValue(803)
			' -- Convert the object to a dispatch interface --
			If (m_oImplementation.ConvertObjectToOleApiBase(oWrapper, oOleProxy, False)) Then
				' -- Create a new instance of the current object's class --
				oNewObject = New Documents
				' -- Assign the proxy to the instance so it uses the elements dispatch interface --
				oNewObject.ApiInterface = oOleProxy
			End If
			' -- Return the current object --
			Return oNewObject
		End Get
	End Property


	''' <summary>
	''' Specifies the parent folder of the current folder.
	''' </summary>
	Public Property Folder() As IFolder
		Get
			Call ThrowErrorIfDisposed()
			Dim oWrapper As Object
			Dim oOleProxy As IOleApiBase
			' The parent is wrapped in a new Folder on every read, so two reads never return
			' the same instance.
			Dim oNewObject As Folder = Nothing
			' -- Obtain the object's proxy --
			oOleProxy = Nothing
			' -- Obtain the referenced object --
			oWrapper = m_oImplementation.RefValue(804)
			' -- Convert the object to a dispatch interface --
			If (m_oImplementation.ConvertObjectToOleApiBase(oWrapper, oOleProxy, False)) Then
				' -- Create a new instance of the current object's class --
				oNewObject = New Folder
				' -- Assign the proxy to the instance so it uses the elements dispatch interface --
				oNewObject.ApiInterface = oOleProxy
			End If
			' -- Return the current object --
			Return oNewObject
		End Get
		Set(ByVal Value As IFolder)
			Call ThrowErrorIfDisposed()
			Dim oPKValue As IOleApiBase
			oPKValue = Nothing
			' A Nothing value is ignored. The stored parent is left as it was and is not
			' cleared.
			If Not (IsNothing(Value)) Then
				' -- Obtain the proxy of the new value --
				oPKValue = (CType(Value, Folder)).ApiInterface
				' The disposer lives only for this assignment, so its cleanup runs as soon as
				' RefValue(804) is written, even if the write throws.
				Using oPKProxy As ComDisposer = New ComDisposer(oPKValue)
					' -- Assign the object to the property --
					m_oImplementation.RefValue(804) = oPKValue
				End Using
			End If
		End Set
	End Property


	''' <summary>
	''' Specifies the parent batch of the current folder.
	''' </summary>
	Public ReadOnly Property Batch() As IBatch Implements Galtarix.Capture.CaptureModule.InteropServices.IFolder.Batch
		Get
			Call ThrowErrorIfDisposed()
			Dim oWrapper As Object
			Dim oOleProxy As IOleApiBase
			Dim oNewObject As Batch = Nothing
			' -- Obtain the object's proxy --
			oOleProxy = Nothing
			' -- Obtain the referenced object --
			oWrapper = m_oImplementation.RefValue(813)
			' -- Convert the object to a dispatch interface --
			If (m_oImplementation.ConvertObjectToOleApiBase(oWrapper, oOleProxy, False)) Then
				' -- Create a new instance of the current object's class --
				oNewObject = New Batch
				' -- Assign the proxy to the instance so it uses the elements dispatch interface --
				oNewObject.ApiInterface = oOleProxy
			End If
			' -- Return the current object --
			Return oNewObject
		End Get
	End Property


	''' <summary>
	''' Specifies the class of the folder, depending on the folder type. If the folder type is KCFolder, the user can set this class based on the document-type classes from the batch class.
	''' </summary>
	Public Property FolderClass() As IFolderClass Implements Galtarix.Capture.CaptureModule.InteropServices.IFolder.FolderClass
		Get
			Call ThrowErrorIfDisposed()
			Dim oWrapper As Object
			Dim oOleProxy As IOleApiBase
			Dim oNewObject As FolderClass = Nothing
			' -- Obtain the object's proxy --
			oOleProxy = Nothing
			' -- Obtain the referenced object --
			oWrapper = m_oImplementation.RefValue(805)
			' -- Convert the object to a dispatch interface --
			If (m_oImplementation.ConvertObjectToOleApiBase(oWrapper, oOleProxy, False)) Then
				' -- Create a new instance of the current object's class --
				oNewObject = New FolderClass
				' -- Assign the proxy to the instance so it uses the elements dispatch interface --
				oNewObject.ApiInterface = oOleProxy
			End If
			' -- Return the current object --
			Return oNewObject
		End Get
		Set(ByVal Value As IFolderClass)
			Call ThrowErrorIfDisposed()
			Dim oPKValue As IOleApiBase
			oPKValue = Nothing
			' As with Folder, assigning Nothing leaves the stored folder class unchanged.
			If Not (IsNothing(Value)) Then
				' -- Obtain the proxy of the new value --
				oPKValue = (CType(Value, FolderClass)).ApiInterface
				Using oPKProxy As ComDisposer = New ComDisposer(oPKValue)
					' -- Assign the object to the property --
					m_oImplementation.RefValue(805) = oPKValue
				End Using
			End If
		End Set
	End Property


	''' <summary>
	''' Specifies the Folders collection of the current folder.
	''' </summary>
	Public ReadOnly Property Folders() As IFolders Implements Galtarix.Capture.CaptureModule.InteropServices.IFolder.Folders
		Get
			Call ThrowErrorIfDisposed()
			Dim oWrapper As Object
			Dim oOleProxy As IOleApiBase
			Dim oNewObject As Folders = Nothing
			' -- Obtain the object's proxy --
			oOleProxy = Nothing
			' -- Obtain the referenced object --
			oWrapper = m_oImplementation.RefValue(806)
			' -- Convert the object to a dispatch interface --
			If (m_oImplementation.ConvertObjectToOleApiBase(oWrapper, oOleProxy, False)) Then
				' -- Create a new instance of the current object's class --
				oNewObject = New Folders
				' -- Assign the proxy to the instance so it uses the elements dispatch interface --
				oNewObject.ApiInterface = oOleProxy
			End If
			' -- Return the current object --
			Return oNewObject
		End Get
	End Property


	''' <summary>
	''' Specifies the identifier of this folder.
	''' </summary>
	Public ReadOnly Property ID() As Integer Implements Galtarix.Capture.CaptureModule.InteropServices.IFolder.ID
		Get
			Call ThrowErrorIfDisposed()
			Return CType(m_oImplementation(807), Integer)
		End Get
	End Property


	''' <summary>
	''' Specifies the number of index fields in the IndexFields collection of the current folder.
	''' </summary>
	Public ReadOnly Property IndexFieldCount() As Integer Implements Galtarix.Capture.CaptureModule.InteropServices.IFolder.IndexFieldCount
		Get
			Call ThrowErrorIfDisposed()
			Return CType(m_oImplementation(808), Integer)
		End Get
	End Property


	''' <summary>
	''' Specifies the IndexFields collection of the current folder.
	''' </summary>
	Public ReadOnly Property IndexFields() As IIndexFields Implements Galtarix.Capture.CaptureModule.InteropServices.IFolder.IndexFields
		Get
			Call ThrowErrorIfDisposed()
			Dim oWrapper As Object
			Dim oOleProxy As IOleApiBase
			Dim oNewObject As IndexFields = Nothing
			' -- Obtain the object's proxy --
			oOleProxy = Nothing
			' -- Obtain the referenced object --
			oWrapper = m_oImplementation.RefValue(809)
			' -- Convert the object to a dispatch interface --
			If (m_oImplementation.ConvertObjectToOleApiBase(oWrapper, oOleProxy, False)) Then
				' -- Create a new instance of the current object's class --
				oNewObject = New IndexFields
				' -- Assign the proxy to the instance so it uses the elements dispatch interface --
				oNewObject.ApiInterface = oOleProxy
			End If
			' -- Return the current object --
			Return oNewObject
		End Get
	End Property


	''' <summary>
	''' Specifies the order number of the current folder in the Folders collection of the parent folder.
	''' </summary>
	Public ReadOnly Property OrderNumber() As Integer Implements Galtarix.Capture.CaptureModule.InteropServices.IFolder.OrderNumber
		Get
			Call ThrowErrorIfDisposed()
			Return CType(m_oImplementation(810), Integer)
		End Get
	End Property


	''' <summary>
	''' Specifies whether the Folder has been validated by a validation script.
	''' </summary>
	Public Property Validated() As Boolean Implements Galtarix.Capture.CaptureModule.InteropServices.IFolder.Validated
		Get
			Call ThrowErrorIfDisposed()
			Return CType(m_oImplementation(811), Boolean)
		End Get
		Set(ByVal Value As Boolean)
			Call ThrowErrorIfDisposed()
			m_oImplementation(811) = Value
		End Set
	End Property


	''' <summary>
	''' Specifies whether the Folder has been verified.
	''' </summary>
	Public Property Verified() As Boolean Implements Galtarix.Capture.CaptureModule.InteropServices.IFolder.Verified
		Get
			Call ThrowErrorIfDisposed()
			Return CType(m_oImplementation(812), Boolean)
		End Get
		Set(ByVal Value As Boolean)
			Call ThrowErrorIfDisposed()
			m_oImplementation(812) = Value
		End Set
	End Property

	''' <summary>
	''' Retrieves the globally unique identifier (GUID) of a folder in the XML representation.
	''' </summary>
	Public ReadOnly Property FolderGUID() As String Implements Galtarix.Capture.CaptureModule.InteropServices.IFolder.FolderGUID
		Get
			Call ThrowErrorIfDisposed()
			Return CType(m_oImplementation(814), String)
		End Get
	End Property


	''' <summary>
	''' This method moves the folder to a batch. If the batch has been opened, the folder acquires an ID and the method moves all data to the database.
	''' </summary>
	Public Sub MoveToBatch(Optional ByRef oNextFolder As IFolder = Nothing) Implements Galtarix.Capture.CaptureModule.InteropServices.IFolder.MoveToBatch
		Call ThrowErrorIfDisposed()
		Dim oParameters() As Object
		Dim oParamNextFolder As Object = Nothing
		' -- Convert the ApiInterface object into a passable argument --
		If (Not (oNextFolder) Is Nothing) Then
			' Only this assembly's Folder class is accepted. Its proxy is sent, not the
			' managed wrapper.
			oParamNextFolder = (CType(oNextFolder, Folder)).ApiInterface
		Else
			' DispatchWrapper(Nothing) marshals as a null dispatch reference, so the callee
			' still receives an object-typed argument when no next folder is given.
			oParamNextFolder = New DispatchWrapper(Nothing)
		End If
		' -- Create a disposer for the parameter to make sure it is disposed --
		Using oDisposerNextFolder As ComDisposer = New ComDisposer(oParamNextFolder)
			' -- Allocate the parameters --
			ReDim oParameters(2)
			' ReDim oParameters(2) gives slots 0, 1 and 2. Slot 0 stays Nothing, slot 1 holds
			' 0 and the next folder goes in slot 2.
			oParameters(1) = 0
			oParameters(2) = oParamNextFolder
			' -- Run the method --
			m_oImplementation.RunMethod(830, oParameters)
		End Using
	End Sub


	''' <summary>
	''' This method moves the folder to another parent Folder. If the batch has been opened, the folder acquires an ID and the method moves all data to the database.
	''' </summary>
	Public Sub MoveToFolder(ByRef oFolder As IFolder, Optional ByRef oNextFolder As IFolder = Nothing) Implements Galtarix.Capture.CaptureModule.InteropServices.IFolder.MoveToFolder
		Call ThrowErrorIfDisposed()
		Dim oParameters() As Object
		Dim oParamFolder As Object = Nothing
		' -- Convert the ApiInterface object into a passable argument --
		If (Not (oFolder) Is Nothing) Then
			' A missing target folder is not rejected here. It is sent as a null dispatch
			' reference, like the next folder below.
			oParamFolder = (CType(oFolder, Folder)).ApiInterface
		Else
			oParamFolder = New DispatchWrapper(Nothing)
		End If
		Dim oParamNextFolder As Object = Nothing
		' -- Convert the ApiInterface object into a passable argument --
		If (Not (oNextFolder) Is Nothing) Then
			oParamNextFolder = (CType(oNextFolder, Folder)).ApiInterface
		Else
			oParamNextFolder = New DispatchWrapper(Nothing)
		End If
		' -- Create a disposer for the parameter to make sure it is disposed --
		Using oDisposerFolder As ComDisposer = New ComDisposer(oParamFolder)
			' -- Create a disposer for the parameter to make sure it is disposed --
			Using oDisposerNextFolder As ComDisposer = New ComDisposer(oParamNextFolder)
				' -- Allocate the parameters --
				ReDim oParameters(3)
				' ReDim oParameters(3) gives slots 0 to 3. The target folder goes in slot 2
				' and the next folder in slot 3, after the same 0 in slot 1.
				oParameters(1) = 0
				oParameters(2) = oParamFolder
				oParameters(3) = oParamNextFolder
				' -- Run the method --
				m_oImplementation.RunMethod(831, oParameters)
			End Using
		End Using
	End Sub


	''' <summary>
	''' This method sets the property value bObjectDisposable and prevents/allows the object to dispose from managed code.
	''' </summary>
	Private Sub SetObjectDisposable(ByVal bDisposable As Boolean)
		' This can only change while the object is undisposed. Passing False makes later
		' Dispose calls no-ops.
		Call ThrowErrorIfDisposed()
		m_bDisposable = bDisposable
	End Sub

	''' <summary>
	''' This method checks if the object is disposed, throws an error if disposed and does nothing if not.
	''' </summary>
	Private Sub ThrowErrorIfDisposed()
		If (m_bDisposed) Then
			Throw New ObjectDisposedException("Folder")
		End If
	End Sub

	''' <summary>
	''' This method disposes the object.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		' Both conditions are needed: a non-disposable Folder stays usable after Dispose, and
		' a second call does nothing.
		If (m_bDisposable AndAlso (Not (m_bDisposed))) Then
			Call Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub

	''' <summary>
	''' Overloaded. Called for implementing IDisposable.Dispose.
	''' </summary>
	Private Sub Dispose(ByVal bDisposing As Boolean)
		If Not (m_bDisposed) Then
			If (bDisposing) Then
				' -- Dispose managed objects --
			End If
			' The Implementation is released whether or not bDisposing is True, because this
			' check sits outside the bDisposing block.
			If Not (IsNothing(m_oImplementation)) Then
				' The Using block has an empty body, so its only effect is the Dispose call at
				' End Using.
				Using oDispose As Implementation = m_oImplementation
					' -- Dispose unmanaged resources --
				End Using
				m_oImplementation = Nothing
			End If
			' From here on, every member that calls ThrowErrorIfDisposed raises
			' ObjectDisposedException.
			m_bDisposed = True
		End If
	End Sub

End Class
