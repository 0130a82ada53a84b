''' <summary>
''' Declares three exception types, all deriving from TAPLibException and differing only in name, so
''' callers can catch each case separately. Each forwards the same five constructor shapes to the
''' base: message alone, message with the offending item's name and ID, either of those with an
''' inner exception, and the serialization form. Being Friend, they are visible only inside this
''' assembly.
''' </summary>
<Serializable()>
Friend Class InvalidSingleXmlFileException
	Inherits Galtarix.TAPCommon.TAPLib.TAPLibException

	Public Sub New(ByVal strMessage As String)
		MyBase.New(strMessage)
	End Sub

	''' <summary>
	''' Passes the offending item's name and ID straight to the base alongside the message.
	''' </summary>
	Sub New(ByVal strMessage As String, offendingItemName As String, offendingItemID As String)
		MyBase.New(strMessage, offendingItemName, offendingItemID)
	End Sub

	Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
		MyBase.New(strMessage, innerException)
	End Sub

	Sub New(ByVal strMessage As String, ByVal innerException As Exception, offendingItemName As String, offendingItemID As String)
		MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
	End Sub

	' This constructor is required by serialization.
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		' Together with the Serializable attribute, this lets the exception be rebuilt from
		' SerializationInfo when it is deserialized.
		MyBase.New(info, context)
	End Sub
End Class

''' <summary>
''' Same constructor set as InvalidSingleXmlFileException; only the type differs.
''' </summary>
<Serializable()>
Friend Class EmptyCustomFileException
	Inherits Galtarix.TAPCommon.TAPLib.TAPLibException

	Public Sub New(ByVal strMessage As String)
		MyBase.New(strMessage)
	End Sub

	Sub New(ByVal strMessage As String, offendingItemName As String, offendingItemID As String)
		MyBase.New(strMessage, offendingItemName, offendingItemID)
	End Sub

	Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
		MyBase.New(strMessage, innerException)
	End Sub

	Sub New(ByVal strMessage As String, ByVal innerException As Exception, offendingItemName As String, offendingItemID As String)
		MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
	End Sub

	' This constructor is required by serialization.
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub
End Class

''' <summary>
''' Same constructor set again, kept as a separate type so it can be caught apart from the
''' empty-file case.
''' </summary>
<Serializable()>
Friend Class InvalidCustomFileException
	Inherits Galtarix.TAPCommon.TAPLib.TAPLibException

	Public Sub New(ByVal strMessage As String)
		MyBase.New(strMessage)
	End Sub

	Sub New(ByVal strMessage As String, offendingItemName As String, offendingItemID As String)
		MyBase.New(strMessage, offendingItemName, offendingItemID)
	End Sub

	Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
		MyBase.New(strMessage, innerException)
	End Sub

	Sub New(ByVal strMessage As String, ByVal innerException As Exception, offendingItemName As String, offendingItemID As String)
		MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
	End Sub

	' This constructor is required by serialization.
	Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
	End Sub
End Class
