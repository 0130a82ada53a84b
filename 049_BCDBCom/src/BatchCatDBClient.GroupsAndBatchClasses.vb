' Wraps a set of stored procedures, plus one view read through the shared m_oConnection, that
' handle groups, user and group membership, default groups and batch definition records. Each
' command-based method builds a KcCommand from InitCommand with a procedure name and adds typed
' inputs through the AddIntegerParameter, AddStringParameter and AddBooleanParameter helpers. It
' then either opens a recordset or calls Execute. Recordsets become results through
' MakeGroupCollection, MakeUserCollection or GetStrings while still inside the Using block,
' because the command, parameter wrappers and recordset are all disposed at End Using. Lookups
' that read a single value fall back to a default when the recordset is empty.
Imports Galtarix.IKdoLib
Imports Galtarix.CaptureDataObjects
Imports Galtarix.Collection

Partial Public Class BatchCatDBClient
    Implements IBatchCatDBClient

    '*******************************************************************************************
    ' Name: GetGroups
    ' Desc: 
    '*******************************************************************************************
    Public Function GetGroups() As Galtarix.Collection.IKfxCollection Implements IBatchCatDBClient.GetGroups
        ' Declared without a value and assigned only inside the Using block, so if InitCommand,
        ' OpenRecordset or MakeGroupCollection throws, the exception propagates and nothing is
        ' returned.
        Dim oCollection As Galtarix.Collection.IKfxCollection

        ' The recordset is declared after the command in the same Using, so it is opened from a
        ' command that already exists. Using releases resources in reverse order of declaration,
        ' so the recordset is disposed before the command.
        Using oCmd As New KcCommand(InitCommand("procGetGroups")), _
                oRS As New KcRecordset(CType(oCmd, IKdoCommand).OpenRecordset)

            ' Built before End Using because the recordset is disposed there; the collection
            ' outlives the block and is what the caller receives.
            oCollection = Me.MakeGroupCollection(oRS)

        End Using

        Return oCollection

    End Function

    '*******************************************************************************************
    ' Name: GetAdminUsers
    ' Desc: 
    '*******************************************************************************************
    Public Function GetAdminUsers() As Galtarix.Collection.IKfxCollection Implements IBatchCatDBClient.GetAdminUsers
        Dim oCollection As Galtarix.Collection.IKfxCollection

        ' Reads from a view through the shared connection rather than from a stored procedure, so
        ' no KcCommand or parameters are involved.
        Using oRS As New KcRecordset(m_oConnection.OpenView("viewDistinctAdminUsers"))

            ' The recordset is given the table name Users before conversion; the command-based
            ' user queries below pass their recordsets to MakeUserCollection without setting it.
            oRS.Table = "Users"
            oCollection = Me.MakeUserCollection(oRS)

        End Using

        Return oCollection

    End Function

    '*******************************************************************************************
    ' Name: GetAssignedGroups
    ' Desc: 
    '*******************************************************************************************
    Public Function GetAssignedGroups( _
                    ByVal lTableType As Integer, _
                    ByVal strRightID As String) _
                    As Galtarix.Collection.IKfxCollection _
                    Implements IBatchCatDBClient.GetAssignedGroups
        ' lTableType is passed through unchanged, while strRightID is bound with a declared size
        ' of 32.
        Dim oCollection As Galtarix.Collection.IKfxCollection

        ' The parameter declarations sit between the command and the recordset because each Add
        ' call attaches its value to oCmd before OpenRecordset runs. Moving oRS earlier in the
        ' Using list would open the recordset before any inputs were attached.
        Using oCmd As New KcCommand(InitCommand("procGetAssignedGroups")), _
                oParam1 As New KcParameter(Me.AddIntegerParameter(oCmd, "lTableType", lTableType, ParameterType.kdoParameterTypeInput)), _
                oParam2 As New KcParameter(Me.AddStringParameter(oCmd, "strRightID", strRightID, 32, ParameterType.kdoParameterTypeInput)), _
                oRS As New KcRecordset(CType(oCmd, IKdoCommand).OpenRecordset)

            oCollection = Me.MakeGroupCollection(oRS)

        End Using

        Return oCollection

    End Function

    '*******************************************************************************************
    ' Name: GetAvailableGroups
    ' Desc: 
    '*******************************************************************************************
    Public Function GetAvailableGroups( _
                        ByVal lTableType As Integer, _
                        ByVal strRightID As String) _
                        As Galtarix.Collection.IKfxCollection Implements IBatchCatDBClient.GetAvailableGroups
        Dim oCollection As Galtarix.Collection.IKfxCollection

        ' Identical in shape to GetAssignedGroups, including the size of 32 for strRightID; only
        ' the stored procedure name differs.
        Using oCmd As New KcCommand(InitCommand("procGetAvailableGroups")), _
                oParam1 As New KcParameter(Me.AddIntegerParameter(oCmd, "lTableType", lTableType, ParameterType.kdoParameterTypeInput)), _
                oParam2 As New KcParameter(Me.AddStringParameter(oCmd, "strRightID", strRightID, 32, ParameterType.kdoParameterTypeInput)), _
                oRS As New KcRecordset(CType(oCmd, IKdoCommand).OpenRecordset)

            oCollection = Me.MakeGroupCollection(oRS)

        End Using

        Return oCollection

    End Function

    '*******************************************************************************************
    ' Name: GetMemberUsers
    ' Desc: 
    '*******************************************************************************************
    Public Function GetMemberUsers( _
                     ByVal lProfilePrimaryKey As Integer) _
                     As Galtarix.Collection.IKfxCollection Implements IBatchCatDBClient.GetMemberUsers
        Dim oCollection As Galtarix.Collection.IKfxCollection

        ' lProfilePrimaryKey is the only input, and the rows go through MakeUserCollection rather
        ' than MakeGroupCollection.
        Using oCmd As New KcCommand(InitCommand("procGetMemberUsers")), _
                oParam As New KcParameter(Me.AddIntegerParameter(oCmd, "lProfilePrimaryKey", lProfilePrimaryKey, ParameterType.kdoParameterTypeInput)), _
                oRS As New KcRecordset(CType(oCmd, IKdoCommand).OpenRecordset)

            oCollection = Me.MakeUserCollection(oRS)

        End Using

        Return oCollection

    End Function

    '*******************************************************************************************
    ' Name: GetNonMemberUsers
    ' Desc: 
    '*******************************************************************************************
    Public Function GetNonMemberUsers( _
                     ByVal lProfilePrimaryKey As Integer) _
                     As Galtarix.Collection.IKfxCollection Implements IBatchCatDBClient.GetNonMemberUsers
        Dim oCollection As Galtarix.Collection.IKfxCollection

        ' Same parameter and conversion as GetMemberUsers, against procGetNonMemberUsers.
        Using oCmd As New KcCommand(InitCommand("procGetNonMemberUsers")), _
                oParam As New KcParameter(Me.AddIntegerParameter(oCmd, "lProfilePrimaryKey", lProfilePrimaryKey, ParameterType.kdoParameterTypeInput)), _
                oRS As New KcRecordset(CType(oCmd, IKdoCommand).OpenRecordset)

            oCollection = Me.MakeUserCollection(oRS)

        End Using

        Return oCollection

    End Function

    '*******************************************************************************************
    ' Name: GetDefaultGroupName
    ' Desc: Retrieve the name of the default group
    '*******************************************************************************************
    Public Function GetDefaultGroupName( _
                     ByVal lTableType As Integer) _
                     As String Implements IBatchCatDBClient.GetDefaultGroupName
        ' Starts as an empty string, so a lTableType with no matching row yields String.Empty
        ' rather than Nothing, and callers cannot tell a missing default from a blank name.
        Dim strName As String = String.Empty

        Using oCmd As New KcCommand(InitCommand("procGetDefaultGroupName")), _
                oParam As New KcParameter(Me.AddIntegerParameter(oCmd, "lTableType", lTableType, ParameterType.kdoParameterTypeInput)), _
                oRS As New KcRecordset(CType(oCmd, IKdoCommand).OpenRecordset)

            ' Only the current row's Name is read; any further rows the procedure returns are
            ' ignored.
            If Not oRS.EOF Then
                strName = oRS.get_FieldValueString("Name")
            End If

        End Using

        Return strName

    End Function

    '*******************************************************************************************
    ' Name: GetDefaultGroupID
    ' Desc: Retrieve the ID of the default group
    '*******************************************************************************************
    Public Function GetDefaultGroupID( _
                     ByVal lTableType As Integer) _
                     As String Implements IBatchCatDBClient.GetDefaultGroupID
        ' The ID is returned as a String, with "0" when no row comes back, even though
        ' SetDefaultGroupID sends the key through AddIntegerParameter.
        Dim lID As String = "0"

        Using oCmd As New KcCommand(InitCommand("procGetDefaultGroupID")), _
                oParam As New KcParameter(Me.AddIntegerParameter(oCmd, "lTableType", lTableType, ParameterType.kdoParameterTypeInput)), _
                oRS As New KcRecordset(CType(oCmd, IKdoCommand).OpenRecordset)

            If Not oRS.EOF Then
                ' The key column is read as text, so a stored key of 42 is returned as "42"; as
                ' with the name lookup, only one row is read.
                lID = oRS.get_FieldValueString("GroupProfilePrimaryKey")
            End If

        End Using

        Return lID

    End Function

    '*******************************************************************************************
    ' Name: SetDefaultGroupName
    ' Desc: Set the name of the default group
    '*******************************************************************************************
    Public Sub SetDefaultGroupName( _
                    ByVal lTableType As Integer, _
                    ByVal strDefaultGroupName As Object) Implements IBatchCatDBClient.SetDefaultGroupName

        ' strDefaultGroupName arrives as Object and goes straight to AddStringParameter with a
        ' size of 256, larger than the 32 used for the other names in this file.
        Using oCmd As New KcCommand(InitCommand("procSetDefaultGroupName")), _
                oParam1 As New KcParameter(Me.AddIntegerParameter(oCmd, "lTableType", lTableType, ParameterType.kdoParameterTypeInput)), _
                oParam2 As New KcParameter(Me.AddStringParameter(oCmd, "strDefaultGroupName", strDefaultGroupName, 256, ParameterType.kdoParameterTypeInput))

            ' Executes without opening a recordset or reading an output value, so the procedure's
            ' side effect is the only result.
            oCmd.Execute(False)

        End Using

    End Sub

    '*******************************************************************************************
    ' Name: SetDefaultGroupID
    ' Desc: Set the ID of the default group
    '*******************************************************************************************
    Public Sub SetDefaultGroupID( _
                    ByVal lTableType As Integer, _
                    ByVal lProfilePrimaryKey As Object) Implements IBatchCatDBClient.SetDefaultGroupID

        ' lProfilePrimaryKey is typed Object but bound through AddIntegerParameter, so that
        ' helper's handling of the value decides what is accepted.
        Using oCmd As New KcCommand(InitCommand("procSetDefaultGroupID")), _
                oParam1 As New KcParameter(Me.AddIntegerParameter(oCmd, "lTableType", lTableType, ParameterType.kdoParameterTypeInput)), _
                oParam2 As New KcParameter(Me.AddIntegerParameter(oCmd, "lProfilePrimaryKey", lProfilePrimaryKey, ParameterType.kdoParameterTypeInput))

            oCmd.Execute(False)

        End Using

    End Sub

    '*******************************************************************************************
    ' Name: AddUserGroupRelationship
    ' Desc: 
    '*******************************************************************************************
    Public Sub AddUserGroupRelationship( _
                        ByVal lUserPrimaryKey As Integer, _
                        ByVal lGroupPrimaryKey As Integer) Implements IBatchCatDBClient.AddUserGroupRelationship

        ' The method's lUserPrimaryKey and lGroupPrimaryKey are bound under the names
        ' lUserProfilePrimaryKey and lGroupProfilePrimaryKey.
        Using oCmd As New KcCommand(InitCommand("procAddUserGroupRelationship")), _
                oParam1 As New KcParameter(Me.AddIntegerParameter(oCmd, "lUserProfilePrimaryKey", lUserPrimaryKey, ParameterType.kdoParameterTypeInput)), _
                oParam2 As New KcParameter(Me.AddIntegerParameter(oCmd, "lGroupProfilePrimaryKey", lGroupPrimaryKey, ParameterType.kdoParameterTypeInput))

            oCmd.Execute(False)

        End Using

    End Sub

    '*******************************************************************************************
    ' Name: RemoveUserGroupRelationhip
    ' Desc: 
    '*******************************************************************************************
    Public Sub RemoveUserGroupRelationhip( _
                        ByVal lUserPrimaryKey As Integer, _
                        ByVal lGroupPrimaryKey As Integer) Implements IBatchCatDBClient.RemoveUserGroupRelationhip

        ' Takes both keys, whereas RemoveUserGroupRelationships below sends only the user key, to
        ' procRemoveUserGroupRels.
        Using oCmd As New KcCommand(InitCommand("procRemoveUserGroupRel")), _
                oParam1 As New KcParameter(Me.AddIntegerParameter(oCmd, "lUserProfilePrimaryKey", lUserPrimaryKey, ParameterType.kdoParameterTypeInput)), _
                oParam2 As New KcParameter(Me.AddIntegerParameter(oCmd, "lGroupProfilePrimaryKey", lGroupPrimaryKey, ParameterType.kdoParameterTypeInput))

            oCmd.Execute(False)

        End Using

    End Sub

    '*******************************************************************************************
    ' Name: RemoveUserGroupRelationships
    ' Desc: 
    '*******************************************************************************************
    Public Sub RemoveUserGroupRelationships( _
                        ByVal lUserPrimaryKey As Integer) Implements IBatchCatDBClient.RemoveUserGroupRelationships

        Using oCmd As New KcCommand(InitCommand("procRemoveUserGroupRels")), _
                oParam As New KcParameter(Me.AddIntegerParameter(oCmd, "lUserProfilePrimaryKey", lUserPrimaryKey, ParameterType.kdoParameterTypeInput))

            oCmd.Execute(False)

        End Using

    End Sub

    '*******************************************************************************************
    ' Name: AddBatchDefID
    ' Desc: 
    '*******************************************************************************************
    Public Sub AddBatchDefID(ByVal lBatchDefID As Integer, ByVal lOriginalBatchDefID As Integer, ByVal strName As String) Implements IBatchCatDBClient.AddBatchDefID

        ' Sends both the new and the original batch definition ID, plus a name with a declared
        ' size of 32, the same size SetBatchDefIDName uses for names.
        Using oCmd As New KcCommand(InitCommand("procAddBatchDefID")), _
                oParam1 As New KcParameter(Me.AddIntegerParameter(oCmd, "lBatchDefID", lBatchDefID, ParameterType.kdoParameterTypeInput)), _
                oParam2 As New KcParameter(Me.AddIntegerParameter(oCmd, "lOriginalBatchDefID", lOriginalBatchDefID, ParameterType.kdoParameterTypeInput)), _
                oParam3 As New KcParameter(Me.AddStringParameter(oCmd, "strName", strName, 32, ParameterType.kdoParameterTypeInput))

            oCmd.Execute(False)

        End Using

    End Sub

    '*******************************************************************************************
    ' Name: SetBatchDefIDName
    ' Desc: 
    '*******************************************************************************************
    Public Sub SetBatchDefIDName( _
            ByVal lBatchDefID As Integer, _
            ByVal strName As String) Implements IBatchCatDBClient.SetBatchDefIDName

        Using oCmd As New KcCommand(InitCommand("procSetBatchDefIDName")), _
                oParam1 As New KcParameter(Me.AddIntegerParameter(oCmd, "lBatchDefID", lBatchDefID, ParameterType.kdoParameterTypeInput)), _
                oParam2 As New KcParameter(Me.AddStringParameter(oCmd, "strName", strName, 32, ParameterType.kdoParameterTypeInput))

            oCmd.Execute(False)

        End Using

    End Sub

    '*******************************************************************************************
    ' Name: SetBatchDefIDDescription
    ' Desc: 
    '*******************************************************************************************
    Public Sub SetBatchDefIDDescription(ByVal lBatchDefID As Integer, ByVal strDescription As String) Implements IBatchCatDBClient.SetBatchDefIDDescription

        ' The description is bound with a size of 80.
        Using oCmd As New KcCommand(InitCommand("procSetBatchDefIDDescription")), _
            oParam1 As New KcParameter(Me.AddIntegerParameter(oCmd, "lBatchDefID", lBatchDefID, ParameterType.kdoParameterTypeInput)), _
            oParam2 As New KcParameter(Me.AddStringParameter(oCmd, "strDescription", strDescription, 80, ParameterType.kdoParameterTypeInput))

            oCmd.Execute(False)

        End Using

    End Sub

    '*******************************************************************************************
    ' Name: SetBatchDefIDDeleted
    ' Desc: 
    '*******************************************************************************************
    Public Sub SetBatchDefIDDeleted(ByVal lBatchDefID As Integer, ByVal bDeleted As Boolean) Implements IBatchCatDBClient.SetBatchDefIDDeleted

        ' The flag travels as a Boolean parameter, so passing False sends the cleared value and
        ' the same call both sets and clears it.
        Using oCmd As New KcCommand(InitCommand("procSetBatchDefIDDeleted")), _
                oParam1 As New KcParameter(Me.AddIntegerParameter(oCmd, "lBatchDefID", lBatchDefID, ParameterType.kdoParameterTypeInput)), _
                oParam2 As New KcParameter(Me.AddBooleanParameter(oCmd, "bDeleted", bDeleted, ParameterType.kdoParameterTypeInput))

            oCmd.Execute(False)

        End Using

    End Sub

    '*******************************************************************************************
    ' Name: SetBatchDefIDPublished
    ' Desc: 
    '*******************************************************************************************
    Public Sub SetBatchDefIDPublished(ByVal lBatchDefID As Integer, ByVal lPublishedBatchDefID As Integer, ByVal bPublished As Boolean) Implements IBatchCatDBClient.SetBatchDefIDPublished
        ' Does no database work: every call raises the code shown through RaiseError, whatever its
        ' arguments. SetBatchDefIDPublished2, which adds strBatchDefGUID, is the method here that
        ' calls procSetBatchDefIDPublished.
        RaiseError(-2147212491)
    End Sub

    '*******************************************************************************************
    ' Name: SetBatchDefIDPublished2
    ' Desc: 
    '*******************************************************************************************
    Public Sub SetBatchDefIDPublished2(ByVal lBatchDefID As Integer, ByVal lPublishedBatchDefID As Integer, ByVal strBatchDefGUID As String, ByVal bPublished As Boolean) Implements IBatchCatDBClient.SetBatchDefIDPublished2

        ' Parameters are added as lBatchDefID, lPublishedBatchDefID, bPublished, strBatchDefGUID,
        ' which differs from the argument order, where the GUID comes before bPublished. The GUID
        ' is bound with a size of 38, enough for the 36-character hyphenated form plus enclosing
        ' braces.
        Using oCmd As New KcCommand(InitCommand("procSetBatchDefIDPublished")), _
                oParam1 As New KcParameter(Me.AddIntegerParameter(oCmd, "lBatchDefID", lBatchDefID, ParameterType.kdoParameterTypeInput)), _
                oParam2 As New KcParameter(Me.AddIntegerParameter(oCmd, "lPublishedBatchDefID", lPublishedBatchDefID, ParameterType.kdoParameterTypeInput)), _
                oParam3 As New KcParameter(Me.AddBooleanParameter(oCmd, "bPublished", bPublished, ParameterType.kdoParameterTypeInput)), _
                oParam4 As New KcParameter(Me.AddStringParameter(oCmd, "strBatchDefGUID", strBatchDefGUID, 38, ParameterType.kdoParameterTypeInput))

            oCmd.Execute(False)

        End Using

    End Sub

    '*******************************************************************************************
    ' Name: IsBatchDefIDPublished
    ' Desc: 
    '*******************************************************************************************
    Public Function IsBatchDefIDPublished(ByVal lBatchDefID As Integer) As Boolean Implements IBatchCatDBClient.IsBatchDefIDPublished
        ' Starts at 0, so the result stays False unless the procedure sets the output parameter to
        ' a non-zero value.
        Dim lCount As Integer = 0

        ' bPublished is added as an output parameter with zero value and size, directly on
        ' IKdoCommand rather than through a helper, and it is the second parameter added.
        Using oCmd As New KcCommand(InitCommand("procIsBatchDefIDPublished")), _
                oParam1 As New KcParameter(Me.AddIntegerParameter(oCmd, "lBatchDefID", lBatchDefID, ParameterType.kdoParameterTypeInput)), _
                oParam2 As New KcParameter(CType(oCmd, IKdoCommand).AddParameter("bPublished", 0, 0, ParameterType.kdoParameterTypeOutput))

            ' Called with True, unlike the False passed to every other Execute here, and the
            ' output is read afterwards while oCmd has not yet been disposed.
            oCmd.Execute(True)

            ' The output is picked by position rather than by name; position 1 is used for
            ' bPublished, which was added after lBatchDefID, so reordering the Using declarations
            ' would change which value is read.
            lCount = CInt(CType(oCmd, IKdoCommand).ParameterValue(1))

        End Using

        ' Any non-zero value, such as 1 or 3, maps to True; only 0 maps to False.
        Return lCount <> 0

    End Function

    '*******************************************************************************************
    ' Name: GetPublishedBatchDefNames
    ' Desc: 
    '*******************************************************************************************
    Public Function GetPublishedBatchDefNames() As Galtarix.Collection.IKfxCollection Implements IBatchCatDBClient.GetPublishedBatchDefNames
        ' Created here and handed to GetStrings with the column name Name, so this method owns the
        ' collection it returns.
        Dim oCollection As Galtarix.Collection.IKfxCollection = New KfxCollection

        Using oCmd As New KcCommand(InitCommand("procGetPublishedBatchDefNames")), _
                oRS As New KcRecordset(CType(oCmd, IKdoCommand).OpenRecordset)

            GetStrings(oRS, "Name", oCollection)

        End Using

        Return oCollection

    End Function

    '*******************************************************************************************
    ' Name: GetUserPublishedBatchDefNames
    ' Desc: 
    '*******************************************************************************************
    Public Function GetUserPublishedBatchDefNames(ByVal lUserID As Integer) As Galtarix.Collection.IKfxCollection Implements IBatchCatDBClient.GetUserPublishedBatchDefNames
        Dim oCollection As Galtarix.Collection.IKfxCollection = New KfxCollection

        ' Same as GetPublishedBatchDefNames, with lUserID passed as an input to
        ' procGetUserPublishedBachDefNam.
        Using oCmd As New KcCommand(InitCommand("procGetUserPublishedBachDefNam")), _
                oParam As New KcParameter(Me.AddIntegerParameter(oCmd, "lUserID", lUserID, ParameterType.kdoParameterTypeInput)), _
                oRS As New KcRecordset(CType(oCmd, IKdoCommand).OpenRecordset)

            GetStrings(oRS, "Name", oCollection)

        End Using

        Return oCollection

    End Function

End Class
