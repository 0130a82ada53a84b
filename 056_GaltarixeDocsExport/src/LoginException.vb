' A TAPLibException subclass that can also record a login failure type. The first five
' constructors forward straight to the base. The last two also store the failure type, which
' FailureType exposes.
Imports System
Imports System.Runtime.Serialization

Imports Galtarix.TAPCommon.TAPLib

<Serializable()> _
Friend Class LoginException
    Inherits TAPLibException

    ''' <summary>
    ''' Any constructor without a failure argument leaves this at the enum's default value, and that
    ''' includes the serialization constructor.
    ''' </summary>
    Private _failureType As Constants.LoginFailureType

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
    ''' Runtime serialization calls this constructor to rebuild the exception; it works together
    ''' with the Serializable attribute on the class.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
    End Sub

    Sub New(message As String, failure As Constants.LoginFailureType)
        MyBase.New(message)
        Me._failureType = failure
    End Sub

    Sub New(message As String, failure As Constants.LoginFailureType, offendingItemName As String, offendingItemID As String)
        MyBase.New(message, offendingItemName, offendingItemID)
        Me._failureType = failure
    End Sub

    Public ReadOnly Property FailureType() As Constants.LoginFailureType
        Get
            Return _failureType
        End Get
    End Property
End Class
