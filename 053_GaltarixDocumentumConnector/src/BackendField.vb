Imports Galtarix.Documentum.ConnectorInterface

''' <summary>
''' Represents a backend field
''' </summary>
Public Class BackendField
	Implements IBackendField

	Private _name As String
	Private _type As IBackendField.TypeEnum
	''' <summary>
	''' The value is not checked against Type here, so any object can be stored.
	''' </summary>
	Private _value As Object
	Private _splitter As String

	''' <summary>
	''' Constructor
	''' </summary>
	Public Sub New(ByVal strName As String, ByVal oValue As Object, ByVal oType As IBackendField.TypeEnum, ByVal strSplitter As String)
		_name = strName
		_type = oType
		_value = oValue
		' A Nothing or empty splitter falls back to a comma. The Splitter setter does not
		' apply this default, so it can still store an empty value.
		If String.IsNullOrEmpty(strSplitter) Then
			_splitter = ","
		Else
			_splitter = strSplitter
		End If

	End Sub

	''' <summary>
	''' Gets the name of the field
	''' </summary>
	Public ReadOnly Property Name() As String Implements IBackendField.Name
		Get
			Return _name
		End Get
	End Property

	''' <summary>
	''' gets the type of the field
	''' </summary>
	Public ReadOnly Property Type() As IBackendField.TypeEnum Implements IBackendField.Type
		Get
			Return _type
		End Get
	End Property

	''' <summary>
	''' gets or sets the value to the field
	''' </summary>
	Public Property Value() As Object Implements IBackendField.Value
		Get
			Return _value
		End Get
		Set(ByVal value As Object)
			_value = value
		End Set
	End Property

	''' <summary>
	''' gets or sets the splitter cahracter
	''' </summary>
	Public Property Splitter() As String Implements IBackendField.Splitter
		Get
			Return _splitter
		End Get
		Set(ByVal value As String)
			_splitter = value
		End Set
	End Property

End Class
