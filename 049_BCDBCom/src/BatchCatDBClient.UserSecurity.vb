' Reads and changes user, group and rights records by calling named stored procedures through
' KcCommand wrappers built by InitCommand. Every method adds its parameters in the order the
' procedure takes them, each inside its own Using block. It then either opens a recordset or calls
' Execute for a write. Recordsets are turned into collections or rows by the Make...Collection and
' Create...Row helpers while still open, and the nested Using blocks then dispose recordset,
' parameters and command in reverse order. The two check methods report True when their procedure
' returns no rows.
Imports System.Text.RegularExpressions
Imports Galtarix.RENLETEC.Error
Imports Galtarix.RENLETEC.RenletecString

Imports KFS = Galtarix.ReleaseLib.KfsEnums
Imports KI = Galtarix.IKdoLib
Imports Galtarix.CaptureDataObjects
Imports System.Runtime.InteropServices

Partial Public Class BatchCatDBClient
    Implements BCDBCom.IBatchCatDBClient

#Region "User Security Methods"

    ''' <summary>
    ''' Returns True when procUsersCheck yields an empty recordset for this table type and right ID,
    ''' and False as soon as it yields at least one row. The right ID parameter is declared with a
    ''' size of 32.
    ''' </summary>
    Public Function UsersCheck( _
        ByVal lTableType As Integer, _
        ByVal strRightID As String _
        ) As Boolean _
    Implements IBatchCatDBClient.UsersCheck

        ' If the procedure call throws, the exception leaves the method, so this False is never
        ' returned on failure; it is always overwritten by the EOF test.
        Dim bResult As Boolean = False

        Using kcCommand As New KcCommand(InitCommand("procUsersCheck"))
            Using paramtableType As New KcParameter(AddIntegerParameter(kcCommand, "lTableType", lTableType))
                Using paramrightID As New KcParameter(AddStringParameter(kcCommand, "strRightID", strRightID, 32))
                    Using kcRecordset As KcRecordset = New KcRecordset(kcCommand.OpenRecordset())
                        ' EOF is read straight after opening, before any move, so it is True only
                        ' when the result set has no rows at all.
                        bResult = kcRecordset.EOF
                    End Using
                End Using
            End Using
        End Using

        Return bResult
    End Function
    ''' <summary>
    ''' Same empty-result test as UsersCheck, but procUsersWithTwoRightsCheck receives two (table
    ''' type, item ID) pairs. True means it returned no rows for the combination of both rights.
    ''' </summary>
    Public Function NoUsersWithTwoRights( _
        ByVal lTableType1 As Integer, _
        ByVal strItemID1 As String, _
        ByVal lTableType2 As Integer, _
        ByVal strItemID2 As String _
    ) As Boolean _
    Implements IBatchCatDBClient.NoUsersWithTwoRights

        Dim bResult As Boolean = False

        Using kcCommand As New KcCommand(InitCommand("procUsersWithTwoRightsCheck"))
            ' The procedure's parameter names (lTbType1, strItemID1, lTbType2, strItemID2) differ
            ' from the argument names here. They are added in that order, and both item IDs are
            ' sized 32.
            Using paramTableType1 As New KcParameter(AddIntegerParameter(kcCommand, "lTbType1", lTableType1))
                Using paramItemID1 As New KcParameter(AddStringParameter(kcCommand, "strItemID1", strItemID1, 32))
                    Using paramTableType2 As New KcParameter(AddIntegerParameter(kcCommand, "lTbType2", lTableType2))
                        Using paramItemID2 As New KcParameter(AddStringParameter(kcCommand, "strItemID2", strItemID2, 32))
                            Using kcRecordset As KcRecordset = New KcRecordset(kcCommand.OpenRecordset())
                                bResult = kcRecordset.EOF
                            End Using
                        End Using
                    End Using
                End Using
            End Using
        End Using

        Return bResult
    End Function

    ''' <summary>
    ''' Builds the user collection returned by procGetAssignedUsers for one table type and right ID.
    ''' It uses the same parameter shape as UsersCheck.
    ''' </summary>
    Public Function GetAssignedUsers( _
        ByVal lTableType As Integer, _
        ByVal strRightID As String _
        ) As Galtarix.Collection.IKfxCollection _
    Implements IBatchCatDBClient.GetAssignedUsers

        Dim ricUsers As Galtarix.Collection.IKfxCollection
        Using kcCommand As New KcCommand(InitCommand("procGetAssignedUsers"))
            Using paramTableType As New KcParameter(AddIntegerParameter(kcCommand, "lTableType", lTableType))
                Using paramRightID As New KcParameter(AddStringParameter(kcCommand, "strRightID", strRightID, 32))
                    Using kcRecordset As KcRecordset = New KcRecordset(kcCommand.OpenRecordset())
                        ' The collection must be built here, while the recordset is open, because
                        ' the enclosing Using closes it before the Return.
                        ricUsers = MakeUserCollection(kcRecordset)
                    End Using
                End Using
            End Using
        End Using
        Return ricUsers

    End Function

    ''' <summary>
    ''' Same shape as GetAssignedUsers, with procGetAvailableUsers choosing which rows come back.
    ''' The result is built by the same MakeUserCollection helper.
    ''' </summary>
    Public Function GetAvailableUsers( _
        ByVal lTableType As Integer, _
        ByVal strRightID As String _
        ) As Galtarix.Collection.IKfxCollection _
    Implements IBatchCatDBClient.GetAvailableUsers
        Dim ricUsers As Galtarix.Collection.IKfxCollection
        Using kcCommand As New KcCommand(InitCommand("procGetAvailableUsers"))
            Using paramTableType As New KcParameter(AddIntegerParameter(kcCommand, "lTableType", lTableType))
                Using paramRightID As New KcParameter(AddStringParameter(kcCommand, "strRightID", strRightID, 32))
                    Using kcRecordset As KcRecordset = New KcRecordset(kcCommand.OpenRecordset())
                        ricUsers = MakeUserCollection(kcRecordset)
                    End Using
                End Using
            End Using
        End Using
        Return ricUsers
    End Function

    ''' <summary>
    ''' Takes no parameters; every row procGetUsers returns goes into the collection.
    ''' </summary>
    Public Function GetUsers() As Galtarix.Collection.IKfxCollection Implements IBatchCatDBClient.GetUsers
        Dim ricUsers As Galtarix.Collection.IKfxCollection
        Using kcCommand As New KcCommand(InitCommand("procGetUsers"))
            Using kcRecordset As KcRecordset = New KcRecordset(kcCommand.OpenRecordset())
                ricUsers = MakeUserCollection(kcRecordset)
            End Using
        End Using
        Return ricUsers

    End Function

#End Region


#Region "Group Manager Services"
    ''' <summary>
    ''' Returns the groups procGetMemberGroups lists for the given profile primary key, built by
    ''' MakeGroupCollection.
    ''' </summary>
    Public Function GetMemberGroups(ByVal lProfilePrimaryKey As Integer) As Galtarix.Collection.IKfxCollection Implements IBatchCatDBClient.GetMemberGroups
        Dim ricGroups As Galtarix.Collection.IKfxCollection

        Using command As New KcCommand(InitCommand("procGetMemberGroups"))
            Using param1 As New KcParameter(AddIntegerParameter(command, "lProfilePrimaryKey", lProfilePrimaryKey))
                Using kcRecordset As KcRecordset = New KcRecordset(command.OpenRecordset())
                    ricGroups = MakeGroupCollection(kcRecordset)
                End Using
            End Using
        End Using
        Return ricGroups
    End Function

    ''' <summary>
    ''' Counterpart to GetMemberGroups: it calls procGetNonMemberGroups with the same key and builds
    ''' the result with the same helper.
    ''' </summary>
    Public Function GetNonMemberGroups(ByVal lProfilePrimaryKey As Integer) As Galtarix.Collection.IKfxCollection Implements IBatchCatDBClient.GetNonMemberGroups
        Dim ricGroups As Galtarix.Collection.IKfxCollection

        Using command As New KcCommand(InitCommand("procGetNonMemberGroups"))
            Using param1 As New KcParameter(AddIntegerParameter(command, "lProfilePrimaryKey", lProfilePrimaryKey))
                Using kcRecordset As KcRecordset = New KcRecordset(command.OpenRecordset())
                    ricGroups = MakeGroupCollection(kcRecordset)
                End Using
            End Using
        End Using

        Return ricGroups

    End Function
#End Region
    

#Region "User Manager Services"

    ''' <summary>
    ''' Before MakeRightsCollection runs, the recordset's Table is set according to the table type.
    ''' This lets the helper see which kind of right the rows describe.
    ''' </summary>
    Public Function GetAssignedRights( _
        ByVal lProfileKey As Integer, _
        ByVal lTableType As Integer _
        ) As Galtarix.Collection.IKfxCollection _
    Implements IBatchCatDBClient.GetAssignedRights

        Dim ricRights As Galtarix.Collection.IKfxCollection
        Using kcCommand As New KcCommand(InitCommand("procGetAssignedRights"))
            Using paramProfileKey As New KcParameter(AddIntegerParameter(kcCommand, "lProfileKey", lProfileKey))
                Using paramTbType As New KcParameter(AddIntegerParameter(kcCommand, "lTbType", lTableType))
                    Using kcRecordset As KcRecordset = New KcRecordset(kcCommand.OpenRecordset())
                        ' Maps 1 to Rights, 2 to Processes, 3 to BatchDefID and 4 to BatchCatalog.
                        ' For example, lTableType 3 sets Table to "BatchDefID". Any other value
                        ' leaves Table as the recordset had it.
                        Select Case lTableType
                            Case 4
                                kcRecordset.Table = "BatchCatalog"
                            Case 3
                                kcRecordset.Table = "BatchDefID"
                            Case 2
                                kcRecordset.Table = "Processes"
                            Case 1
                                kcRecordset.Table = "Rights"
                        End Select

                        ricRights = MakeRightsCollection(kcRecordset)
                    End Using
                End Using
            End Using
        End Using
        Return ricRights
    End Function


    ''' <summary>
    ''' Unlike GetAssignedRights, only table type 2 gets a Table name here, and only that case
    ''' passes a non-empty name to MakeRightsCollection.
    ''' </summary>
    Public Function GetAvailableRights(ByVal lProfileKey As Integer, ByVal lTableType As Integer) As Galtarix.Collection.IKfxCollection Implements IBatchCatDBClient.GetAvailableRights
        Dim ricRights As Galtarix.Collection.IKfxCollection
        Using kcCommand As New KcCommand(InitCommand("procGetAvailableRights"))
            Using paramProfileKey As New KcParameter(AddIntegerParameter(kcCommand, "lProfileKey", lProfileKey))
                Using paramTbType As New KcParameter(AddIntegerParameter(kcCommand, "lTbType", lTableType))
                    Using kcRecordset As KcRecordset = New KcRecordset(kcCommand.OpenRecordset())
                        ' Every type other than 2 sends String.Empty as the second argument to
                        ' MakeRightsCollection.
                        Dim strNServerName As String = String.Empty
                        If lTableType = 2 Then  'NSERVER
                            ' The name is built from the "{ProductAbbreviation}N Server" template
                            ' by ReplaceProductTokens, so its text comes from the product token
                            ' values rather than from this file.
                            strNServerName = KfxResourceManager.ReplaceProductTokens("{ProductAbbreviation}N Server")
                            kcRecordset.Table = "Processes"
                        End If
                        ricRights = MakeRightsCollection(kcRecordset, strNServerName)
                    End Using
                End Using
            End Using
        End Using
        Return ricRights
    End Function

#End Region

#Region "Methods - Domain Support"
    ''' <summary>
    ''' Removes a domain user by user ID and domain ID with a plain Execute and no recordset. The
    ''' user ID is declared with size 50 here, while strSID elsewhere uses 255.
    ''' </summary>
    Public Sub DeleteDomainUser(ByVal strUserID As String, ByVal lDomainID As Integer) Implements BCDBCom.IBatchCatDBClient.DeleteDomainUser
        Dim KfxCommand As KI.IKdoCommand

        KfxCommand = InitCommand("procDeleteDomainUser")

        Using KcCommand As New KcCommand(KfxCommand)
            Using KcParameter2 As New KcParameter(AddStringParameter(KcCommand, "strUserID", strUserID, 50))
                Using KcParameter As New KcParameter(AddIntegerParameter(KcCommand, "lDomainID", lDomainID))
                    ' Called with False, whereas AddGroup passes True before reading its output
                    ' parameter.
                    KcCommand.Execute(False)
                End Using
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' Looks up a user by domain ID and SID and returns Nothing when procGetTempUser yields no row,
    ''' so callers must test for Nothing before use.
    ''' </summary>
    Public Function GetTempUser(ByVal lDomainID As Integer, ByVal strSID As String) As IUserRow Implements IBatchCatDBClient.GetTempUser
        Dim row As UserRow = Nothing

        Using kcCommand As New KcCommand(InitCommand("procGetTempUser"))
            Using KcParameter As New KcParameter(AddIntegerParameter(kcCommand, "lDomainID", lDomainID))
                Using KcParameter2 As New KcParameter(AddStringParameter(kcCommand, "strSID", strSID, 255))
                    Using kcRecordset As KcRecordset = New KcRecordset(kcCommand.OpenRecordset())
                        ' The EOF guard keeps CreateUserRow from being called on an empty result.
                        If Not kcRecordset.EOF Then
                            row = CreateUserRow(kcRecordset)
                        End If
                    End Using
                End Using
            End Using
        End Using

        Return row
    End Function
#End Region

#Region "Group and SiteGroup Methods"
    ''' <summary>
    ''' Creates a group and returns the key that procAddGroup writes to its lGroupID output
    ''' parameter. Name and description are sized 256 and 80, matching UpdateGroup.
    ''' </summary>
    Public Function AddGroup( _
        ByVal strName As String, _
        ByVal strDesription As String, _
        ByVal bLinked As Boolean, _
        ByVal lDomainID As Integer, _
        ByVal strSID As String, _
        ByVal lTimeOut As Integer _
        ) As Integer Implements IBatchCatDBClient.AddGroup

        Dim lProfilePrimaryKey As Integer = 0

        Using kcCommand As New KcCommand(InitCommand("procAddGroup"))
            Using param1 As New KcParameter(AddStringParameter(kcCommand, "strName", strName, 256))
                Using param2 As New KcParameter(AddStringParameter(kcCommand, "strDescription", strDesription, 80))
                    Using param3 As New KcParameter(AddBooleanParameter(kcCommand, "bLinked", bLinked))
                        ' The domain ID goes through AddReferenceParameter, unlike the other
                        ' integer arguments, which use AddIntegerParameter.
                        Using param4 As New KcParameter(AddReferenceParameter(kcCommand, "lDomainID", lDomainID))
                            Using param5 As New KcParameter(AddStringParameter(kcCommand, "strSID", strSID, 255))
                                Using param6 As New KcParameter(AddIntegerParameter(kcCommand, "lTimeOut", lTimeOut))
                                    ' The output parameter must be added last. Its position is
                                    ' what the index read after Execute relies on.
                                    Using output As New KcParameter(AddIntegerParameter(kcCommand, "lGroupID", 0, KI.ParameterType.OUT_PARAM))

                                        kcCommand.Execute(True)

                                        ' Index 6 is read as the lGroupID output, the seventh
                                        ' parameter added. Adding, removing or reordering any
                                        ' parameter before it changes which value this reads.
                                        lProfilePrimaryKey = CInt(kcCommand.get_ParameterValue(6))

                                    End Using
                                End Using
                            End Using
                        End Using
                    End Using
                End Using
            End Using
        End Using
        Return lProfilePrimaryKey
    End Function

    ''' <summary>
    ''' Deletes one group by its profile primary key; nothing is returned to show whether a row
    ''' matched.
    ''' </summary>
    Public Sub DeleteGroup(ByVal lProfilePrimaryKey As Integer) Implements IBatchCatDBClient.DeleteGroup
        Dim KfxCommand As KI.IKdoCommand
        KfxCommand = InitCommand("procDeleteGroup")

        Using KcCommand As New KcCommand(KfxCommand)
            Using KcParameter As New KcParameter(AddIntegerParameter(KcCommand, "lProfilePrimaryKey", lProfilePrimaryKey))
                KcCommand.Execute(False)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Overwrites the name, description and timeout of the group with this key in one call. The
    ''' same string sizes as AddGroup are used, so a name accepted there fits here.
    ''' </summary>
    Public Sub UpdateGroup( _
        ByVal lProfilePrimaryKey As Integer, _
        ByVal strName As String, _
        ByVal strDescription As String, _
        ByVal lTimeOut As Integer
    ) Implements IBatchCatDBClient.UpdateGroup
        Using KcCommand As New KcCommand(InitCommand("procUpdateGroup"))
            Using KcParameter As New KcParameter(AddIntegerParameter(KcCommand, "lProfilePrimaryKey", lProfilePrimaryKey))
                Using KcParameter2 As New KcParameter(AddStringParameter(KcCommand, "strName", strName, 256))
                    Using KcParameter3 As New KcParameter(AddStringParameter(KcCommand, "strDescription", strDescription, 80))
                        Using KcParameter4 As New KcParameter(AddIntegerParameter(KcCommand, "lTimeOut", lTimeOut))
                            KcCommand.Execute(False)
                        End Using
                    End Using
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Changes only the timeout of the group, leaving name and description untouched, through its
    ''' own procedure.
    ''' </summary>
    Public Sub UpdateGroupTimeOut(ByVal lProfilePrimaryKey As Integer, ByVal lTimeOut As Integer) Implements BCDBCom.IBatchCatDBClient.UpdateGroupTimeOut
        Dim KfxCommand As KI.IKdoCommand

        KfxCommand = InitCommand("procUpdateGroupTimeOut")

        Using KcCommand As KcCommand = New KcCommand(KfxCommand)
            Using KcParameter As New KcParameter(AddIntegerParameter(KcCommand, "lProfilePrimaryKey", lProfilePrimaryKey))
                Using KcParameter2 As New KcParameter(AddIntegerParameter(KcCommand, "lTimeOut", lTimeOut))
                    KcCommand.Execute(False)
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Unlike GetTempUser, no EOF test is made here. What happens when no group has this key is
    ''' therefore decided by CreateGroupRow.
    ''' </summary>
    Public Function GetGroup( _
        ByVal lProfilePrimaryKey As Integer _
    ) As IGroupRow _
    Implements IBatchCatDBClient.GetGroup
        Dim row As GroupRow
        Using KcCommand As New KcCommand(InitCommand("procGetGroup"))
            Using KcParameter As New KcParameter(AddIntegerParameter(KcCommand, "lProfilePrimaryKey", lProfilePrimaryKey))
                Using krs As KcRecordset = New KcRecordset(KcCommand.OpenRecordset())
                    row = CreateGroupRow(krs)
                End Using
            End Using
        End Using
        Return row

    End Function

    ''' <summary>
    ''' Looks a group up by name with the same 256 size used when groups are added and renamed. The
    ''' result is handed to CreateGroupRow without an EOF check, as in GetGroup.
    ''' </summary>
    Public Function GetGroupByName( _
        ByVal strName As String _
    ) As IGroupRow _
    Implements IBatchCatDBClient.GetGroupByName
        Dim row As GroupRow
        Using KcCommand As New KcCommand(InitCommand("procGetGroupByName"))
            Using KcParameter As New KcParameter(AddStringParameter(KcCommand, "strName", strName, 256))
                Using krs As KcRecordset = New KcRecordset(KcCommand.OpenRecordset())
                    row = CreateGroupRow(krs)
                End Using
            End Using
        End Using

        Return row
    End Function

#End Region

End Class
