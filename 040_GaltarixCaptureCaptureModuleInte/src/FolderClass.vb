Option Compare Text
Option Explicit On
Option Infer Off
Option Strict On

Imports System.Runtime.InteropServices

Imports Galtarix.Kacui

''' <summary>
''' This object represents the folder class.
''' </summary>
<ComVisible(True)> _
<Guid("F797DC59-EB60-11E1-9374-005056C00008")> _
<ProgId("CaptureModule.FolderClass")> _
<ClassInterface(ClassInterfaceType.None)> _
Public Class FolderClass
	Implements Galtarix.Capture.CaptureModule.InteropServices.IFolderClass
	Implements IDisposable
	''' <summary>
	''' All member values are read through this proxy by numeric id.
	''' </summary>
	Private m_oImplementation As Implementation
	Private m_bDisposed As Boolean

	''' <summary>
	''' Constructor - Creates a new instance of the class.
	''' </summary>
	Friend Sub New()
		MyBase.New()
		m_bDisposed = False
		' The constructor is Friend, so COM clients get instances only from wrapping
		' properties such as Folder.FolderClass, which assign ApiInterface right after
		' creation.
		m_oImplementation = New Implementation()
	End Sub


	''' <summary>
	''' Neither accessor checks for disposal.
	''' </summary>
	Friend Property ApiInterface() As IOleApiBase
		Get
			Return m_oImplementation.ApiInterface
		End Get
		Set(ByVal Value As IOleApiBase)
			m_oImplementation.ApiInterface = Value
		End Set
	End Property

	''' <summary>
	''' This property specifies the name of the FolderClass.
	''' </summary>
	Public ReadOnly Property Name() As String Implements Galtarix.Capture.CaptureModule.InteropServices.IFolderClass.Name
		Get
			Call ThrowErrorIfDisposed()
			Return CType(m_oImplementation(5500), String)
		End Get
	End Property


	''' <summary>
	''' This property specifies the description of the FolderClass.
	''' </summary>
	Public ReadOnly Property Description() As String Implements Galtarix.Capture.CaptureModule.InteropServices.IFolderClass.Description
		Get
			Call ThrowErrorIfDisposed()
			Return CType(m_oImplementation(5501), String)
		End Get
	End Property


	''' <summary>
	''' Specifies application-specific parameters associated with the FolderClass.
	''' </summary>
	Default Public ReadOnly Property CustomStorageString(ByVal strName As String) As String
		Get
			Call ThrowErrorIfDisposed()
			' Here this indexer is read-only. On Folder the matching indexer can also be set.
			Return CType(m_oImplementation.IndexedValue(5502, strName), String)
		End Get
	End Property


	''' <summary>
	''' This method checks if the object is disposed, throws an error if disposed and does nothing if not.
	''' </summary>
	Private Sub ThrowErrorIfDisposed()
		If (m_bDisposed) Then
			Throw New ObjectDisposedException("FolderClass")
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
					' The Implementation is released only when bDisposing is True.
					Using oDispose As Implementation = m_oImplementation
						' -- Dispose unmanaged resources --
					End Using
				End If
				m_oImplementation = Nothing
			End If
		End If
		' This sits outside the outer check, so a repeated call only sets True again.
		m_bDisposed = True
	End Sub

End Class
