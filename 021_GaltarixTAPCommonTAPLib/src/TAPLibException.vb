' Library exception that carries the name and ID of the item that caused it. Details appends a
' line for each non-empty item field after ToString, which includes type, message, inner exception
' and stack trace; Logger writes that text for loggable exceptions.
Imports System.Runtime.Serialization

''' <summary>
''' Thrown when a TAP Library exception occurs.
''' </summary>
<Serializable> _
Public Class TAPLibException
	Inherits ApplicationException
	Implements ILoggableException, IOffendingItemException

	''' <summary>
	''' Only the name is set; the ID stays Nothing, which the VB &lt;&gt; test in Details treats
	''' like an empty string, so no ID line appears.
	''' </summary>
	Public Sub New(message As String)
		MyBase.New(message)
		_offendingItemName = String.Empty
	End Sub

	Public Sub New(message As String, offendingItemName As String, offendingItemID As String)
		MyBase.New(message)
		_offendingItemName = offendingItemName
		_offendingItemID = offendingItemID
	End Sub

	Public Sub New(message As String, innerException As Exception)
		MyBase.New(message, innerException)
		_offendingItemName = String.Empty
		_offendingItemID = String.Empty
	End Sub

	Public Sub New(message As String, innerException As Exception, offendingItemName As String,
	               offendingItemID As String)
		MyBase.New(message, innerException)
		_offendingItemName = offendingItemName
		_offendingItemID = offendingItemID
	End Sub
	
	''' <summary>
	''' Restores only base exception data; both item fields stay Nothing and are omitted from
	''' Details.
	''' </summary>
	Public Sub New(info As SerializationInfo, context As StreamingContext)
		MyBase.New(info, context)
	End Sub

       Public Overridable ReadOnly Property Details As String Implements ILoggableException.Details
           Get
               Dim strMessage As String = ToString()
               ' With name "Invoice7" and ID "42", two lines follow ToString, each after a CRLF:
               ' "Offending Item Name: Invoice7" and "Offending Item ID: 42".
               If OffendingItemName <> String.Empty Then
                   strMessage &= vbCrLf & "Offending Item Name: " & OffendingItemName
               End If
               If OffendingItemID <> String.Empty Then
                   strMessage &= vbCrLf & "Offending Item ID: " & OffendingItemID
               End If
               Return strMessage
           End Get
       End Property

       Private _offendingItemID As String
       Public ReadOnly Property OffendingItemID As String Implements IOffendingItemException.OffendingItemID
           Get
               Return _offendingItemID
           End Get
       End Property

	Private _offendingItemName As String
	Public ReadOnly Property OffendingItemName As String Implements IOffendingItemException.OffendingItemName
		Get
			Return _offendingItemName
		End Get
	End Property
End Class
