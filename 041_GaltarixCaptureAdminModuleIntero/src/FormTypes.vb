' Exposes a numbered collection of form types to COM clients by delegating every read to an
' Implementation that holds the underlying API object. The owner must set ApiInterface before
' Item, Count or enumeration is used, because each of them reaches the API through that
' Implementation. Each element read is converted to the API interface and wrapped in a fresh
' FormType. Dispose passes disposal on to the Implementation.
Imports System.Runtime.InteropServices


''' <summary>
''' Form types collection object.
''' </summary>
<ComVisible(True), _
	Guid("638D0012-A63C-11E1-B6C6-005056C00008"), _
	ClassInterface(ClassInterfaceType.None), _
	ProgId("CaptureAdminModule.FormTypes")>
Public Class FormTypes
	Implements IFormTypes, IEnumerable, IDisposable

	Private m_oImplementation As Implementation
	Private m_bDisposed As Boolean = False


	Friend Sub New()
		MyBase.New()

		m_oImplementation = New Implementation()
	End Sub


	Friend WriteOnly Property ApiInterface() As Galtarix.Kacui.IOleApiBase
		Set(ByVal value As Galtarix.Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = value
		End Set
	End Property


	''' <summary>
	''' Returns Nothing when the element does not convert to the API interface; otherwise a new
	''' wrapper is built on every call, so two reads of the same index give distinct objects.
	''' </summary>
	Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IFormType
		Get
			Dim oResult As FormType = Nothing
			Dim oTemp As Object = m_oImplementation.Item(vntIndexKey)
			Dim oApiBase As Galtarix.Kacui.IOleApiBase = Nothing
			If m_oImplementation.ConvertObjectToOleApiBase(oTemp, oApiBase, False) = True Then
				oResult = New FormType()
				oResult.ApiInterface = oApiBase
			End If
			Return oResult
		End Get
	End Property

	Public ReadOnly Property Count() As Integer _
		Implements IFormTypes.Count
		Get
			Return m_oImplementation.Count
		End Get
	End Property

	Public Function GetEnumerator() As IEnumerator _
		Implements IFormTypes.GetEnumerator
		Dim oList As New Microsoft.VisualBasic.Collection()
		Dim nCount As Integer = Count
		' Indexes run from 1 to Count, e.g. a count of 3 reads Me(1), Me(2) and Me(3); the result
		' is a snapshot.
		For i As Integer = 1 To nCount Step 1
			Dim oItem As IFormType = Me(i)
			oList.Add(oItem)
		Next
		Return oList.GetEnumerator()
	End Function

	Private Function IEnumerable_GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
		Return Me.GetEnumerator()
	End Function

	Public Sub Dispose() Implements IDisposable.Dispose
		If m_bDisposed = False Then
			Dispose(True)
			GC.SuppressFinalize(Me)
		End If
	End Sub

	Private Sub Dispose(ByVal bDisposing As Boolean)
		If m_bDisposed = False Then
			If bDisposing = True Then
				' The empty Using block disposes m_oImplementation on exit.
				Using m_oImplementation
				End Using
			End If
		End If
		m_bDisposed = True
	End Sub
End Class
