' Exposes a numbered collection of user groups to COM clients, with every read delegated to an
' Implementation over the collection's API object. ApiInterface must be set before Item, Count or
' enumeration, since all of them call the API through that Implementation. Each element is
' converted to the API interface and wrapped in a new Group, and Dispose releases the
' Implementation.
Imports System.Runtime.InteropServices


''' <summary>
''' Groups collection object.
''' </summary>
<ComVisible(True), _
	Guid("638D0016-A63C-11E1-B6C6-005056C00008"), _
	ClassInterface(ClassInterfaceType.None), _
	ProgId("CaptureAdminModule.Groups")>
Public Class Groups
	Implements IGroups, IEnumerable, IDisposable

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
	''' Not a default property here, so callers must name Item; a new Group is built per call, and
	''' Nothing is returned when the element does not convert.
	''' </summary>
	Public ReadOnly Property Item(ByVal vntIndexKey As Object) As IGroup
		Get
			Dim oResult As Group = Nothing
			Dim oTemp As Object = m_oImplementation.Item(vntIndexKey)
			Dim oApiBase As Galtarix.Kacui.IOleApiBase = Nothing
			If m_oImplementation.ConvertObjectToOleApiBase(oTemp, oApiBase, False) = True Then
				oResult = New Group()
				oResult.ApiInterface = oApiBase
			End If
			Return oResult
		End Get
	End Property

	Public ReadOnly Property Count() As Integer _
		Implements IGroups.Count
		Get
			Return m_oImplementation.Count
		End Get
	End Property

	Public Function GetEnumerator() As IEnumerator _
		Implements IGroups.GetEnumerator
		Dim oList As New Microsoft.VisualBasic.Collection()
		Dim nCount As Integer = Count
		' Reads indexes 1 to Count into a new collection, e.g. a count of 2 reads Item(1) and
		' Item(2); elements that fail to convert are added as Nothing.
		For i As Integer = 1 To nCount Step 1
			Dim oItem As IGroup = Item(i)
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
