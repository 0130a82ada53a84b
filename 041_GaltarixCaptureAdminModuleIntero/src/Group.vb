' Wraps one user group for COM clients. The owner attaches the group's API object through
' ApiInterface, Name reads setting &H780 from it through an Implementation, and Dispose releases
' that object through the Implementation.
Imports System.Runtime.InteropServices


''' <summary>
''' Represents a user group object.
''' </summary>
<ComVisible(True), _
	Guid("638D0014-A63C-11E1-B6C6-005056C00008"), _
	ClassInterface(ClassInterfaceType.None), _
	ProgId("CaptureAdminModule.Group")>
Public Class Group
	Implements IGroup, IDisposable

	Private m_oImplementation As Implementation
	Private m_bDisposed As Boolean = False


	Friend Sub New()
		MyBase.New()

		m_oImplementation = New Implementation()
	End Sub


	''' <summary>
	''' Readable within the assembly so the raw API object can be taken back out of a Group
	''' instance.
	''' </summary>
	Friend Property ApiInterface() As Galtarix.Kacui.IOleApiBase
		Get
			Return m_oImplementation.ApiInterface
		End Get
		Set(ByVal value As Galtarix.Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = value
		End Set
	End Property


	Public ReadOnly Property Name() As String Implements IGroup.Name
		Get
			' The setting comes back as Object and is converted to String by Visual Basic on
			' return.
			Return m_oImplementation.Value(&H780)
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
				Using m_oImplementation
				End Using
			End If
		End If
		m_bDisposed = True
	End Sub
End Class
