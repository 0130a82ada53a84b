' A TAPLibException subclass with no state of its own. Each constructor passes its arguments
' straight to the matching base constructor, including the offending item's name and ID where they
' are given.
Imports System
Imports System.Runtime.Serialization

Imports Galtarix.TAPCommon.TAPLib

<Serializable()> _
Public Class FolderNameInvalidException
    Inherits TAPLibException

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

    ''' <summary>
    ''' Runtime serialization calls this constructor, together with the Serializable attribute, to
    ''' rebuild the exception from stored data.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

End Class
