Option Compare Text
Option Explicit On
Option Infer Off
Option Strict On

Imports System.Runtime.InteropServices

Imports Galtarix.Kacui

''' <summary>
''' This object represents the form type.
''' </summary>
<ComVisible(True)> _
<Guid("F797DC5F-EB60-11E1-9374-005056C00008")> _
<ProgId("CaptureModule.FormType")> _
<ClassInterface(ClassInterfaceType.None)> _
Public Class FormType
	Implements Galtarix.Capture.CaptureModule.InteropServices.IFormType
	Implements IDisposable
	''' <summary>
	''' Name, description, document class and storage strings are all read through this proxy.
	''' </summary>
	Private m_oImplementation As Implementation
	Private m_bDisposed As Boolean

	''' <summary>
	''' Constructor - Creates a new instance of the class.
	''' </summary>
	Friend Sub New()
		MyBase.New()
		m_bDisposed = False
		' The constructor is Friend, so instances come from FormTypes.Item, which sets
		' ApiInterface right after creation.
		m_oImplementation = New Implementation()
	End Sub


	''' <summary>
	''' The accessors skip the disposal check.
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
	''' This property specifies the name of the FormType.
	''' </summary>
	Public ReadOnly Property Name() As String Implements Galtarix.Capture.CaptureModule.InteropServices.IFormType.Name
		Get
			Call ThrowErrorIfDisposed()
			Return CType(m_oImplementation(5200), String)
		End Get
	End Property


	''' <summary>
	''' This property specifies the description of the FormType.
	''' </summary>
	Public ReadOnly Property Description() As String Implements Galtarix.Capture.CaptureModule.InteropServices.IFormType.Description
		Get
			Call ThrowErrorIfDisposed()
			Return CType(m_oImplementation(5201), String)
		End Get
	End Property


	''' <summary>
	''' Specifies the document class of the FormType object.
	''' </summary>
	Public ReadOnly Property DocumentClass() As IDocumentClass Implements Galtarix.Capture.CaptureModule.InteropServices.IFormType.DocumentClass
		Get
			Call ThrowErrorIfDisposed()
			Dim oWrapper As Object
			Dim oOleProxy As IOleApiBase
			' This stays Nothing when the referenced document class cannot be converted, so
			' the property may return Nothing.
			Dim oNewObject As DocumentClass = Nothing
			' -- Obtain the object's proxy --
			oOleProxy = Nothing
			' -- Obtain the referenced object --
			oWrapper = m_oImplementation.RefValue(5202)
			' -- Convert the object to a dispatch interface --
			If (m_oImplementation.ConvertObjectToOleApiBase(oWrapper, oOleProxy, False)) Then
				' -- Create a new instance of the current object's class --
				oNewObject = New DocumentClass
				' -- Assign the proxy to the instance so it uses the elements dispatch interface --
				oNewObject.ApiInterface = oOleProxy
			End If
			' -- Return the current object --
			Return oNewObject
		End Get
	End Property


	''' <summary>
	''' Specifies application-specific parameters associated with the FormType.
	''' </summary>
	Default Public ReadOnly Property CustomStorageString(ByVal strName As String) As String
		Get
			Call ThrowErrorIfDisposed()
			' The entry is read by member id 5204 with the name as its index. There is no
			' setter here.
			Return CType(m_oImplementation.IndexedValue(5204, strName), String)
		End Get
	End Property


	''' <summary>
	''' This method checks if the object is disposed, throws an error if disposed and does nothing if not.
	''' </summary>
	Private Sub ThrowErrorIfDisposed()
		If (m_bDisposed) Then
			Throw New ObjectDisposedException("FormType")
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
					' The field keeps its reference after disposal. Guarded members still
					' throw first because m_bDisposed is set.
					Using oDispose As Implementation = m_oImplementation
						' -- Dispose unmanaged resources --
					End Using
				End If
			End If
		End If
		' Once this is True, every guarded member raises ObjectDisposedException("FormType").
		m_bDisposed = True
	End Sub

End Class
