' Stand-in for the native IKdoLib type library: the members the remote-site transfer (ACI) parts call.

''' <summary>Parameter data types under the names of the older command API.</summary>
Public Enum DataTypeEnum
    kdoTypeString = KfxDataType.kdtString
    dbtxt = kdoTypeString
    kdoTypeLong = KfxDataType.kdtLong
    dbinteger = kdoTypeLong
End Enum

Partial Public Interface KdoDatabase
    Function FormatCommandFieldValue(ByVal bstrTable As String, ByVal bstrField As String, ByVal varValue As Object, ByVal pCommand As KdoCommand) As String
    Sub OpenStatsDB()
End Interface

Partial Public Interface KdoCommand
    Overloads Function ExecuteAsReader() As Integer
End Interface

Partial Public Interface IKdoSemaphore
    ReadOnly Property LockID As String
End Interface

Partial Public Class KdoDatabaseClass
    ''' <summary>"field = value" with the value formatted for the field.</summary>
    Public Function FormatCommandFieldValue(ByVal bstrTable As String, ByVal bstrField As String, ByVal varValue As Object, ByVal pCommand As KdoCommand) As String Implements KdoDatabase.FormatCommandFieldValue
        Return CreateWhereComparison(bstrTable, bstrField, FormatCommandValue(bstrTable, bstrField, varValue, pCommand))
    End Function

    ''' <summary>The statistics tables live in the system database here.</summary>
    Public Sub OpenStatsDB() Implements KdoDatabase.OpenStatsDB
        Open()
    End Sub
End Class

Partial Public Class KdoCommandClass
    Public Function ExecuteAsReader() As Integer Implements KdoCommand.ExecuteAsReader
        Return ExecuteAsReader(True)
    End Function
End Class

Partial Public Class KdoSemaphoreClass
    ''' <summary>The holder's own lock ID (the braced GUID of its token), written beside what it locked.</summary>
    Public ReadOnly Property LockID As String Implements IKdoSemaphore.LockID
        Get
            Return m_strToken.Substring(m_strToken.LastIndexOf("|"c) + 1)
        End Get
    End Property
End Class

''' <summary>Lengths of command parameters by type.</summary>
Public Enum Constants
    comInteger = 4
End Enum
