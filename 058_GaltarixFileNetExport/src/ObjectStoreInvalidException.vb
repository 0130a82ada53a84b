' Signals an invalid object store by passing each constructor's arguments unchanged to
' TAPLibException, adding no state or behaviour of its own. The overloads pair a message with an
' optional inner exception and an optional offending item name and ID. The serialization
' constructor lets the exception be rebuilt from stored data.
Imports System.Runtime.Serialization
Imports Galtarix.TAPCommon.TAPLib

''' <summary>
''' Serializable, together with the SerializationInfo constructor below, lets the runtime serialize
''' the exception and recreate it on deserialization.
''' </summary>
<Serializable()> Public Class ObjectStoreInvalidException

    Inherits TAPLibException

    '=============================================================================
    '
    '   Method:     New
    '
    '   Purpose:    Constructor
    '
    '=============================================================================
    Public Sub New(ByVal strMessage As String)
        MyBase.New(strMessage)
    End Sub

    '=============================================================================
    '
    '   Method:     New
    '
    '   Purpose:    Constructor
    '
    '=============================================================================
    Public Sub New(ByVal strMessage As String, ByVal offendingItemName As String, ByVal offendingItemID As String)
        ' The offending item name comes before its ID here, and the base constructor receives them
        ' in that same order.
        MyBase.New(strMessage, offendingItemName, offendingItemID)
    End Sub

    '=============================================================================
    '
    '   Method:     New
    '
    '   Purpose:    Constructor for inner exception
    '
    '=============================================================================
    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception)
        MyBase.New(strMessage, innerException)
    End Sub

    '=============================================================================
    '
    '   Method:     New
    '
    '   Purpose:    Constructor for inner exception
    '
    '=============================================================================
    Public Sub New(ByVal strMessage As String, ByVal innerException As Exception, ByVal offendingItemName As String, ByVal offendingItemID As String)
        ' The inner exception comes second, before the item name and ID, and the base receives all
        ' four in the same order.
        MyBase.New(strMessage, innerException, offendingItemName, offendingItemID)
    End Sub

    '=============================================================================
    '
    '   Method:     New
    '
    '   Purpose:    Serialization constructor
    '
    '=============================================================================
    Public Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context)
        Return
    End Sub

End Class
