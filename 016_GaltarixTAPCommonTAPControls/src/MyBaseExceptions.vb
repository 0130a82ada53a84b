' Two exception types for attribute links, each only forwarding its constructors to
' TAPLibException. The constructors take a message, an optional inner exception, and optionally
' the name and ID of the offending item. Destination.Verify throws
' RequiredAttributeMissingException when a required destination gets empty source text.
Imports System.Runtime.Serialization
Imports Galtarix.TAPCommon.TAPLib

<Serializable()> _
    Public Class RequiredAttributeMissingException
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
    ''' Together with the Serializable attribute, this constructor lets a formatter rebuild the
    ''' exception. The base class restores all of its state.
    ''' </summary>
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)

        MyBase.New(info, context)

    End Sub
End Class

''' <summary>
''' Has the same constructor set as RequiredAttributeMissingException and adds no state of its own.
''' </summary>
<Serializable()> _
Public Class LinkedAttributeDeletedException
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

    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)

        MyBase.New(info, context)

    End Sub
End Class
