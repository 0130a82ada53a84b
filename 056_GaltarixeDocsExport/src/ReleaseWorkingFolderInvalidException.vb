' Exception that VerifyData throws when the release working folder is empty, is a bare root,
' cannot be created, or is refused by the user. Each constructor passes its arguments straight to
' TAPLibException, including the optional offending item name and ID.
Option Strict On
Option Explicit On

Imports Galtarix.TAPCommon.TAPLib
Imports System.Runtime.Serialization

''' <summary>
''' The attribute and the SerializationInfo constructor let instances be serialized and rebuilt
''' through the base class.
''' </summary>
<Serializable()>
Friend Class ReleaseWorkingFolderInvalidException : Inherits TAPLibException

    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub
    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, offendingItemName, offendingItemID)
    End Sub
    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
        MyBase.New(strMessage, innerException)
    End Sub

    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
    End Sub

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class
