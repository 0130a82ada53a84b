' Declares three assembly-only exception types that add no members of their own and forward every
' argument unchanged to the TAPLibException base constructors. Each type offers the same five
' constructors: message only, message with offending item name and ID, message with inner
' exception, both of those together, and the serialization constructor.
Imports System.Runtime.Serialization
Imports Galtarix.TAPCommon.TAPLib

''' <summary>
''' The Serializable attribute lets instances of this type cross serialization boundaries, and it
''' relies on the constructor that takes SerializationInfo.
''' </summary>
<Serializable()> Friend Class ReleaseWorkingFolderInvalidException
    Inherits TAPLibException
    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub
    ''' <summary>
    ''' Item name and ID are both strings, so swapping them at a call site still compiles and passes
    ''' them to the base in the wrong order.
    ''' </summary>
    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, offendingItemName, offendingItemID)
    End Sub
    Public Sub New(ByVal strMessage As String, ByVal innerException As System.Exception)
        MyBase.New(strMessage, innerException)
    End Sub
    Public Sub New(ByVal strMessage As String, ByVal innerException As System.Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
    End Sub
    ''' <summary>
    ''' The runtime calls this to rebuild the exception during deserialization, and the base
    ''' restores its own state from info.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class

''' <summary>
''' Same constructor set as the type above, so callers choose an overload the same way.
''' </summary>
<Serializable()> Friend Class MissingImageTypeException
    Inherits TAPLibException
    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub
    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, offendingItemName, offendingItemID)
    End Sub
    Public Sub New(ByVal strMessage As String, ByVal innerException As System.Exception)
        MyBase.New(strMessage, innerException)
    End Sub
    ''' <summary>
    ''' Use this overload to keep the underlying exception as the cause while also naming the
    ''' offending item.
    ''' </summary>
    Public Sub New(ByVal strMessage As String, ByVal innerException As System.Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
    End Sub
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class

''' <summary>
''' Same pattern again, serializable and visible only inside this assembly.
''' </summary>
<Serializable()> Friend Class MultiValueSeparatorInvalidException
	Inherits TAPLibException
	Public Sub New(ByVal strMessage As String)
		MyBase.New(strMessage)
	End Sub
	Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
		MyBase.New(strMessage, offendingItemName, offendingItemID)
	End Sub
	Public Sub New(ByVal strMessage As String, ByVal innerException As System.Exception)
		MyBase.New(strMessage, innerException)
	End Sub
	Public Sub New(ByVal strMessage As String, ByVal innerException As System.Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
		MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
	End Sub
	''' <summary>
	''' Without this constructor, deserializing this type would fail even though it is marked
	''' Serializable.
	''' </summary>
	Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
		MyBase.New(info, context)
	End Sub
End Class
