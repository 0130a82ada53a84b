Option Compare Text
Option Explicit On
Option Infer Off
Option Strict On

Imports System.Runtime.InteropServices

Imports Galtarix.Kacui

''' <summary>
''' This object contains the data for Folders.
''' </summary>
<ComVisible(True)> _
<Guid("F797DC5D-EB60-11E1-9374-005056C00008")> _
<ProgId("CaptureModule.Folders")> _
<ClassInterface(ClassInterfaceType.None)> _
Public Class Folders
	Implements Galtarix.Capture.CaptureModule.InteropServices.IFolders
	Implements System.Collections.IEnumerable
	Implements IDisposable
	Private m_oImplementation As Implementation
	Private m_bDisposed As Boolean

	''' <summary>
	''' Constructor - Creates a new instance of the class.
	''' </summary>
	Friend Sub New()
		MyBase.New()
		m_bDisposed = False
		m_oImplementation = New Implementation()
	End Sub


	''' <summary>
	''' Items are read by indexing the proxy, so no getter is needed.
	''' </summary>
	Friend WriteOnly Property ApiInterface() As IOleApiBase
		Set(ByVal Value As IOleApiBase)
			m_oImplementation.ApiInterface = Value
		End Set
	End Property

	''' <summary>
	''' This method returns the indexed item of the collection.
	''' </summary>
	Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IFolder
		Get
			Call ThrowErrorIfDisposed()
			' Each lookup wraps the result in a new Folder, which is disposable by default.
			Dim oWrapper As Object
			Dim oOleProxy As IOleApiBase
			' If the entry cannot be converted to a proxy, the property returns Nothing.
			Dim oNewObject As Folder = Nothing
			' -- Obtain the referenced object --
			oWrapper = m_oImplementation.Item(vntIndexKey)
			' -- Obtain the object's proxy --
			oOleProxy = Nothing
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
	End Property


	''' <summary>
	''' This method returns the number of objects currently as a member of the collection.
	''' </summary>
	Public ReadOnly Property Count() As Integer Implements Galtarix.Capture.CaptureModule.InteropServices.IFolders.Count
		Get
			Call ThrowErrorIfDisposed()
			Return m_oImplementation.Count
		End Get
	End Property


	''' <summary>
	''' This method returns the enumerator object for the collection.
	''' </summary>
	Public Function GetEnumerator() As System.Collections.IEnumerator Implements Galtarix.Capture.CaptureModule.InteropServices.IFolders.GetEnumerator, System.Collections.IEnumerable.GetEnumerator
		Call ThrowErrorIfDisposed()
		Dim nIndex As Integer
		Dim nCount As Integer
		' The enumerator walks a snapshot taken now, so it does not follow later changes to
		' the folder list.
		Dim oList As Microsoft.VisualBasic.Collection = New Microsoft.VisualBasic.Collection
		Dim oObject As IFolder
		' -- Return the number of objects currently managed by the collection --
		nCount = Me.Count
		' -- Loop through all objects in the collection and add them to the return Collection object in order of the index --
		For nIndex = 1 To nCount
			' Indexing is 1-based from 1 to Count. For example, 2 folders give Me(1) and
			' Me(2), and 0 folders give an empty enumerator.
			oObject = Me(nIndex)
			' -- Add each object to the Collection --
			oList.Add(oObject)
		Next
		Return oList.GetEnumerator
	End Function


	''' <summary>
	''' This method checks if the object is disposed, throws an error if disposed and does nothing if not.
	''' </summary>
	Private Sub ThrowErrorIfDisposed()
		If (m_bDisposed) Then
			Throw New ObjectDisposedException("Folders")
		End If
	End Sub

	''' <summary>
	''' This method disposes the object.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		If Not (m_bDisposed) Then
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
				If Not (IsNothing(m_oImplementation)) Then
					' The Implementation is disposed only on the bDisposing path, and the
					' field is cleared afterwards.
					Using oDispose As Implementation = m_oImplementation
						' -- Dispose unmanaged resources --
					End Using
				End If
				m_oImplementation = Nothing
			End If
		End If
		' This is assigned unconditionally, so calling Dispose again is harmless.
		m_bDisposed = True
	End Sub

End Class
