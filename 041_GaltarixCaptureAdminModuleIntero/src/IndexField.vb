' Wraps one index field of the API for COM clients, mapping each property to a numbered setting
' read and written through an Implementation. Scalar properties go through Value, so strings and
' Booleans are converted by Visual Basic on the way out and wrapped by WrapObjectForCOM on the way
' in. Object-valued properties return fresh wrappers built from converted API objects. Calls that
' take other wrappers unwrap them to their ApiInterface, pass them through Utility.GetCOMObject
' and release them with ComDisposer. ApiInterface must be set before any member is used.
Imports System.Runtime.InteropServices


''' <summary>
''' Represents an Index Field object.
''' </summary>
<ComVisible(True), _
	Guid("638D001C-A63C-11E1-B6C6-005056C00008"), _
	ClassInterface(ClassInterfaceType.None), _
	ProgId("CaptureAdminModule.IndexField")>
Public Class IndexField
	Implements IIndexField, IDisposable


	Private m_oImplementation As Implementation
	Private m_bDisposed As Boolean = False


	Friend Sub New()
		MyBase.New()

		m_oImplementation = New Implementation()
	End Sub


	''' <summary>
	''' Readable so that a call on another field can pass this field's API object, as
	''' MoveIndexFieldTo does.
	''' </summary>
	Friend Property ApiInterface() As Galtarix.Kacui.IOleApiBase
		Get
			Return m_oImplementation.ApiInterface
		End Get
		Set(ByVal value As Galtarix.Kacui.IOleApiBase)
			m_oImplementation.ApiInterface = value
		End Set
	End Property


	Public ReadOnly Property Name() As String _
		Implements IIndexField.Name
		Get
			Return m_oImplementation.Value(&H4A4)
		End Get
	End Property

	Public Property DisplayLabel() As String _
	Implements IIndexField.DisplayLabel
		Get
			Return m_oImplementation.Value(&H4AC)
		End Get
		Set(ByVal value As String)
			m_oImplementation.Value(&H4AC) = value
		End Set
	End Property

	Public Property FieldType() As IFieldType _
		Implements IIndexField.FieldType
		Get
			Dim oResult As FieldType = Nothing
			Dim oTemp As Object = m_oImplementation.RefValue(&H4A5)
			Dim oApiBase As Galtarix.Kacui.IOleApiBase = Nothing
			' Returns Nothing when setting &H4A5 does not yield a convertible API object.
			If m_oImplementation.ConvertObjectToOleApiBase(oTemp, oApiBase, False) = True Then
				oResult = New FieldType()
				oResult.ApiInterface = oApiBase
			End If
			Return oResult
		End Get
		Set(ByVal value As IFieldType)
			Dim oComObject As Galtarix.Kacui.IOleApiBase = Nothing
			If Not (value Is Nothing) Then
				' The cast requires value to be this library's FieldType; any other IFieldType
				' implementation raises InvalidCastException.
				oComObject = (CType(value, FieldType)).ApiInterface
			End If

			' Nothing becomes a null dispatch pointer, and after the setting is written
			' ComDisposer releases the runtime callable wrapper of the passed object.
			Using oComDisposer As New ComDisposer(oComObject)
				m_oImplementation.RefValue(&H4A5) = Utility.GetCOMObject(oComObject)
			End Using
		End Set
	End Property

	Public Property [Default]() As String _
		Implements IIndexField.[Default]
		Get
			Return m_oImplementation.Value(&H4A6)
		End Get
		Set(ByVal value As String)
			m_oImplementation.Value(&H4A6) = value
		End Set
	End Property

	Public Property Required() As Boolean _
		Implements IIndexField.Required
		Get
			' The Object result is converted to Boolean on return, and a written True is sent as
			' the Short 1; the other Boolean properties work the same way.
			Return m_oImplementation.Value(&H4A7)
		End Get
		Set(ByVal value As Boolean)
			m_oImplementation.Value(&H4A7) = value
		End Set
	End Property

	Public Property Verify() As Boolean _
		Implements IIndexField.Verify
		Get
			Return m_oImplementation.Value(&H4A8)
		End Get
		Set(ByVal value As Boolean)
			m_oImplementation.Value(&H4A8) = value
		End Set
	End Property

	Public Property Hidden() As Boolean _
		Implements IIndexField.Hidden
		Get
			Return m_oImplementation.Value(&H4A9)
		End Get
		Set(ByVal value As Boolean)
			m_oImplementation.Value(&H4A9) = value
		End Set
	End Property

	Public Property Sticky() As Boolean _
		Implements IIndexField.Sticky
		Get
			Return m_oImplementation.Value(&H4AA)
		End Get
		Set(ByVal value As Boolean)
			m_oImplementation.Value(&H4AA) = value
		End Set
	End Property

	Public Property Total() As Boolean _
		Implements IIndexField.Total
		Get
			Return m_oImplementation.Value(&H4AB)
		End Get
		Set(ByVal value As Boolean)
			m_oImplementation.Value(&H4AB) = value
		End Set
	End Property

	Public Property CustomStorageString(ByVal strName As String) As String
		Get
			' strName goes in the argument slot to select the named entry of setting &H4AD.
			Return m_oImplementation.IndexedValue(&H4AD, strName)
		End Get
		Set(ByVal Value As String)
			m_oImplementation.IndexedValue(&H4AD, strName) = Value
		End Set
	End Property

	Public ReadOnly Property TableDefinition() As ITableDefinition _
		Implements IIndexField.TableDefinition
		Get
			Dim oResult As TableDefinition = Nothing
			Dim oTemp As Object = m_oImplementation.RefValue(&H4AF)
			Dim oApiBase As Galtarix.Kacui.IOleApiBase = Nothing
			' Returns Nothing when setting &H4AF does not yield a convertible API object.
			If m_oImplementation.ConvertObjectToOleApiBase(oTemp, oApiBase, False) = True Then
				oResult = New TableDefinition()
				oResult.ApiInterface = oApiBase
			End If
			Return oResult
		End Get
	End Property

	Public Sub MoveIndexFieldTo(Optional ByRef oNextIndexField As IIndexField = Nothing) _
		Implements IIndexField.MoveIndexFieldTo
		Dim oComObject As Galtarix.Kacui.IOleApiBase = Nothing
		If Not (oNextIndexField Is Nothing) Then
			' The cast requires this library's IndexField; any other IIndexField implementation
			' raises InvalidCastException.
			oComObject = (CType(oNextIndexField, IndexField)).ApiInterface
		End If

		Using oComDisposer As New ComDisposer(oComObject)
			' Slot 0 stays Nothing, slot 1 is the result slot RunMethod copies back, and slot 2
			' holds the next field or a null dispatch pointer when none is given.
			Dim vntArguments(2) As Object
			vntArguments(1) = 0
			vntArguments(2) = Utility.GetCOMObject(oComObject)
			' The copied-back result lands only in the local array; the ByRef parameter is not
			' reassigned.
			m_oImplementation.RunMethod(&H4AE, vntArguments)
		End Using
	End Sub

	Public Sub MoveIndexFieldToTable(ByRef oTableDefinition As ITableDefinition,
									Optional ByRef oNextIndexField As IIndexField = Nothing) _
		Implements IIndexField.MoveIndexFieldToTable
		Dim oTableDefinitionImpl As Galtarix.Kacui.IOleApiBase = Nothing
		If Not (oTableDefinition Is Nothing) Then
			oTableDefinitionImpl = (CType(oTableDefinition, TableDefinition)).ApiInterface
		End If

		Dim oNextIndexFieldImpl As Galtarix.Kacui.IOleApiBase = Nothing
		If Not (oNextIndexField Is Nothing) Then
			oNextIndexFieldImpl = (CType(oNextIndexField, IndexField)).ApiInterface
		End If

		Using oTableDefinitionDisposer As New ComDisposer(oTableDefinitionImpl)
			' The nested disposers release the next field's wrapper first and then the table's,
			' both after the call.
			Using oNextIndexFieldDisposer As New ComDisposer(oNextIndexFieldImpl)
				' Same layout as MoveIndexFieldTo, with the table in slot 2 and the next field in
				' slot 3; either may be a null dispatch pointer.
				Dim vntArguments(3) As Object
				vntArguments(1) = 0
				vntArguments(2) = Utility.GetCOMObject(oTableDefinitionImpl)
				vntArguments(3) = Utility.GetCOMObject(oNextIndexFieldImpl)
				m_oImplementation.RunMethod(&H4B0, vntArguments)
			End Using
		End Using
	End Sub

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
