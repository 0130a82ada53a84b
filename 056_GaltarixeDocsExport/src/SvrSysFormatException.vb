' Exception that VerifyData throws when the server system date format is enabled but empty, or
' fails the MinValue round-trip check. Its constructors, including the serialization one, pass
' every argument unchanged to TAPLibException, so any message formatting is done by the caller.
Option Strict On
Option Explicit On

Imports Galtarix.TAPCommon.TAPLib
Imports System.Runtime.Serialization

<Serializable()> _
Friend Class SvrSysFormatException : Inherits TAPLibException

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
