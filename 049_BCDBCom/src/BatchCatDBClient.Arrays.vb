Imports Galtarix.Collection

Partial Public Class BatchCatDBClient

#Region "Array forms"
    ' Each -Arr member returns the rows of its unsuffixed twin as a typed array.

    Public Function GetAssignedUsersArr(ByVal lTableType As Integer, ByVal strRightID As String) As IUserRow() Implements IBatchCatDBClient.GetAssignedUsersArr
        ' The query runs once, in the unsuffixed twin; the array only repacks that collection's
        ' items in the same order.
        Return ToArray(Of IUserRow)(GetAssignedUsers(lTableType, strRightID))
    End Function

    Public Function GetAvailableUsersArr(ByVal lTableType As Integer, ByVal strRightID As String) As IUserRow() Implements IBatchCatDBClient.GetAvailableUsersArr
        Return ToArray(Of IUserRow)(GetAvailableUsers(lTableType, strRightID))
    End Function

    Public Function GetUsersArr() As IUserRow() Implements IBatchCatDBClient.GetUsersArr
        Return ToArray(Of IUserRow)(GetUsers())
    End Function

    Public Function GetMemberGroupsArr(ByVal lProfilePrimaryKey As Integer) As IGroupRow() Implements IBatchCatDBClient.GetMemberGroupsArr
        Return ToArray(Of IGroupRow)(GetMemberGroups(lProfilePrimaryKey))
    End Function

    Public Function GetAssignedRightsArr(ByVal lProfileKey As Integer, ByVal lTableType As Integer) As IRightsRow() Implements IBatchCatDBClient.GetAssignedRightsArr
        Return ToArray(Of IRightsRow)(GetAssignedRights(lProfileKey, lTableType))
    End Function

    Public Function GetGroupsArr() As IGroupRow() Implements IBatchCatDBClient.GetGroupsArr
        Return ToArray(Of IGroupRow)(GetGroups())
    End Function

    Public Function GetFunctionProcessesArr() As IProcessRow() Implements IBatchCatDBClient.GetFunctionProcessesArr
        Return ToArray(Of IProcessRow)(GetFunctionProcesses())
    End Function

    ''' <summary>
    ''' Turns a collection into a zero-based typed array of the same length, keeping the order.
    ''' </summary>
    Private Shared Function ToArray(Of T)(ByVal oColl As IKfxCollection) As T()
        ' The upper bound is Count - 1, so an empty collection gives a zero-length array and three
        ' items give aRows(2), slots 0 to 2.
        Dim aRows(oColl.Count - 1) As T
        ' The collection is indexed from 1, so item i lands in slot i - 1: item 1 in slot 0, item
        ' 3 in slot 2.
        For i As Integer = 1 To oColl.Count
            ' An item that is not a T makes CType throw, and no partial array is returned.
            aRows(i - 1) = CType(oColl(i), T)
        Next
        Return aRows
    End Function
#End Region

End Class
