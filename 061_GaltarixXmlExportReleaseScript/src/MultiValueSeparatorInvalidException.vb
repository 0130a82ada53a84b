' A subclass of TAPLibException, kept Friend to this assembly, whose only role is to be thrown and
' caught by type. Its constructors match the base overloads one to one.
Imports System.Runtime.Serialization
Imports Galtarix.TAPCommon.TAPLib

<Serializable()>
Friend Class MultiValueSeparatorInvalidException
    Inherits TAPLibException
#Region "IMPLEMENTATION"
    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub
    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, offendingItemName, offendingItemID)
    End Sub
    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
        MyBase.New(strMessage, innerException)
    End Sub
    ''' <summary>
    ''' The fullest overload: it wraps a causing exception and also passes the offending item's name
    ''' and ID, all forwarded unchanged.
    ''' </summary>
    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
    End Sub
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
#End Region
End Class
