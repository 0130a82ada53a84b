' Carries the data of an import to COM clients: a client creates the object, attaches the API
' object through the public ApiInterface setter, and then reads the import folder as a string and
' the batch class as a new BatchClass wrapper. All reads go through one Implementation, which
' Dispose releases.
Imports System.Runtime.InteropServices


''' <summary>
''' Import object argument object.
''' </summary>
<ComVisible(True), _
	Guid("638D001A-A63C-11E1-B6C6-005056C00008"), _
	ClassInterface(ClassInterfaceType.None), _
	ProgId("CaptureAdminModule.ImportEventArgs")>
Public Class ImportEventArgs
	Implements IImportEventArgs, IDisposable


	Private m_oImplementation As Implementation
	Private m_bDisposed As Boolean = False


	''' <summary>
	''' Public, unlike the other wrappers' constructors, so COM clients can create the object
	''' through its ProgId.
	''' </summary>
	Public Sub New()
		MyBase.New()

		m_oImplementation = New Implementation()
	End Sub


	Public WriteOnly Property ApiInterface As Galtarix.Kacui.IOleApiBase _
		Implements IImportEventArgs.ApiInterface
		Set(<InAttribute(), OutAttribute(), MarshalAs(UnmanagedType.Interface)> ByVal value As Galtarix.Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = value
		End Set
	End Property


	Public ReadOnly Property ImportFolder() As String _
		Implements IImportEventArgs.ImportFolder
		Get
			Return m_oImplementation.Value(&H77A)
		End Get
	End Property

	Public ReadOnly Property BatchClass() As IBatchClass _
		Implements IImportEventArgs.BatchClass
		Get
			Dim oResult As BatchClass = Nothing
			' BatchClass returns Nothing when this setting does not yield a convertible API
			' object.
			Dim oTemp As Object = m_oImplementation.RefValue(&H77B)
			Dim oApiBase As Galtarix.Kacui.IOleApiBase = Nothing
			If m_oImplementation.ConvertObjectToOleApiBase(oTemp, oApiBase, False) = True Then
				oResult = New BatchClass()
				oResult.ApiInterface = oApiBase
			End If
			Return oResult
		End Get
	End Property

	Public Sub Dispose() Implements IDisposable.Dispose
		If m_bDisposed = False Then
			Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub

	Private Sub Dispose(ByVal bDisposing As Boolean)
		If m_bDisposed = False Then
			If bDisposing = True Then
			End If
			' Disposes the Implementation whatever bDisposing is.
			Using m_oImplementation
			End Using
		End If
		m_bDisposed = True
	End Sub
End Class
