Option Strict On
Option Explicit On

Imports System
Imports Galtarix.CaptureDataObjects
Imports Galtarix.IKdoLib
Imports Galtarix.KfxCollection
''' <summary>
''' EMC (clientside) interface implementation on top of SQL.
''' </summary>

Partial Public Class BatchCatDBClient
    Implements IBatchCatDBClient
    Implements IDisposable

#Region "Members"

#End Region

#Region "Running Batches"

    ''' <summary>
	''' Info
    ''' </summary>
    Public Sub SetInProgressInfo(lExternalBatchID As Int32, lProcessID As Int32, lInProgressState As Int32, _
	            strInProgressString As String) Implements IBatchCatDBClient.SetInProgressInfo

        ' Every command in this class is built the same way: InitCommand names the stored
        ' procedure, each argument is added as a parameter in the order the procedure expects, and
        ' the nested Using blocks dispose the parameters innermost first and the command last,
        ' even when Execute throws.
        Using oCommand As New KcCommand(InitCommand("procSetInProgressInfo"))
            Using oExternalBatchID As New KcParameter(AddIntegerParameter(oCommand, "lExternalBatchID", lExternalBatchID))
                Using oProcessID As New KcParameter(AddIntegerParameter(oCommand, "lProcessID", lProcessID))
                    Using oInProgressState As New KcParameter(AddIntegerParameter(oCommand, "lInProgressState", lInProgressState))
                        ' The in-progress text is declared as a string parameter of size 255,
                        ' while the other three values go as integers.
                        Using oInProgressString As New KcParameter(AddStringParameter(oCommand, "strInProgressString", strInProgressString, 255))

                            ' Execute(False) is used wherever no output value is read back; the
                            ' counter methods and AddUser, which read a return-value parameter
                            ' afterwards, pass True instead.
                            oCommand.Execute(False)

                        End Using
                    End Using
                End Using
            End Using
        End Using

    End Sub

#End Region

#Region "Security Framework"
    ''' <summary>
	''' User tracking
    ''' </summary>
    Public Sub EnableUserTracking(bEnableUserTracking As Boolean) Implements IBatchCatDBClient.EnableUserTracking

        Using oCommand As New KcCommand(InitCommand("procEnableUserTracking"))
            ' The flag goes as a Boolean parameter named EnableUserTracking, the same name
            ' IsUserTrackingEnabled reads back as a column.
            Using oEnableUserTracking As New KcParameter(AddBooleanParameter(oCommand, "EnableUserTracking", bEnableUserTracking))

                oCommand.Execute(False)

            End Using
        End Using

    End Sub

    ''' <summary>
	''' True if User tracking is enable for the current profile
    ''' </summary>
    Public Function IsUserTrackingEnabled() As Boolean Implements IBatchCatDBClient.IsUserTrackingEnabled

        ' The initial False is either overwritten by the read below or bypassed by an exception,
        ' so it never reaches the caller on its own.
        Dim bEnableUserTracking As Boolean = False

        Using oCommand As New KcCommand(InitCommand("procIsUserTrackingEnabled"))
            Using oRs As New KcRecordset(oCommand.OpenRecordset())
                ' The column is read as a string and converted with CBool, which accepts the words
                ' True and False and numeric text such as 1 or 0; text that is neither makes CBool
                ' throw InvalidCastException.
                bEnableUserTracking = CBool(oRs.get_FieldValueString("EnableUserTracking"))
            End Using
        End Using

        Return bEnableUserTracking
    End Function

    Public Sub EnableUserProfiles(bEnableUserProfiles As Boolean) Implements IBatchCatDBClient.EnableUserProfiles

        Using oCommand As New KcCommand(InitCommand("procEnableUserProfiles"))
            Using oEnableUserProfiles As New KcParameter(AddBooleanParameter(oCommand, "EnableUserProfiles", bEnableUserProfiles))

                oCommand.Execute(False)

            End Using
        End Using

    End Sub

    Public Function IsUserProfilesEnabled() As Boolean Implements IBatchCatDBClient.IsUserProfilesEnabled

        ' Unlike the other methods here, this one checks that the database is open before building
        ' the command.
        CheckDatabaseOpen()
        Using oCommand As New KcCommand(InitCommand("procIsUserProfilesEnabled"))
            Using oRs As New KcRecordset(oCommand.OpenRecordset())
                ' The value is read as an Object and converted with CBool; returning from inside
                ' the Using blocks still disposes the recordset and then the command.
                Return CBool(oRs.get_FieldValue("EnableUserProfiles"))
            End Using
        End Using

    End Function

    Public Sub SetBatchSepCode(lBatchSepCode As Int32) Implements IBatchCatDBClient.SetBatchSepCode

        Using oCommand As New KcCommand(InitCommand("procSetBatchSepCode"))
            ' The code is passed as an integer named BatchSepCode, the column name GetBatchSepCode
            ' reads back.
            Using oBatchSepCode As New KcParameter(AddIntegerParameter(oCommand, "BatchSepCode", lBatchSepCode))

                oCommand.Execute(False)

            End Using
        End Using

    End Sub

    Public Function GetBatchSepCode() As Int32 Implements IBatchCatDBClient.GetBatchSepCode

        Using oCommand As New KcCommand(InitCommand("procGetBatchSepCode"))
            Using oRs As New KcRecordset(oCommand.OpenRecordset)
                ' When the recordset is empty the function falls through to End Function and
                ' returns the Int32 default, 0.
                If Not oRs.EOF Then
                    Return oRs.get_FieldValueLong("BatchSepCode")
                End If
            End Using
        End Using

    End Function

#End Region

#Region "Counters"
    ''' <summary>
    ''' Gets next process ID that calling BCP based process can use
    ''' </summary>
    Public Function GetNextModuleLaunchID(bIncrement As Boolean) As Int32 Implements IBatchCatDBClient.GetNextModuleLaunchID
        Using oCommand As New KcCommand(InitCommand("procGetNextModuleLaunchID"))
            ' The return-value parameter is added first so that it sits at index 0, which is what
            ' get_ParameterValue(0) reads after Execute; adding another parameter before it would
            ' shift that index.
            Using oNextModuleLaunchID As New KcParameter(AddIntegerParameter(oCommand, "lNextModuleLaunchID", 0, ParameterType.kCdoParamTypeReturnValue))
                Using oIncrement As New KcParameter(AddBooleanParameter(oCommand, "Increment", bIncrement))

                    oCommand.Execute(True)
                    Return CInt(oCommand.get_ParameterValue(0))

                End Using
            End Using
        End Using
    End Function

	Public Function GetVersion() As Int32 Implements IBatchCatDBClient.GetVersion

        Using oCommand As New KcCommand(InitCommand("procGetVersion"))
            Using oRs As New KcRecordset(oCommand.OpenRecordset)
                ' Reads the Version column straight from the current row, with no EOF test.
                Return oRs.get_FieldValueLong("Version")
            End Using
        End Using

    End Function

    ''' <summary>
	''' Must have a transaction started before calling this method.
    ''' </summary>
    ''' <returns>The next external batch ID.</returns>
    Public Function GetNextExternalBatchID() As Int32 Implements IBatchCatDBClient.GetNextExternalBatchID
        Using oCommand As New KcCommand(InitCommand("procGetNextExternalBatchID"))
            ' As in GetNextModuleLaunchID, the return value is the only parameter and so is read
            ' at index 0.
            Using oNextExternalBatchID As New KcParameter(AddIntegerParameter(oCommand, "lNextExternalBatchID", 0, ParameterType.kCdoParamTypeReturnValue))

                oCommand.Execute(True)
                Return CInt(oCommand.get_ParameterValue(0))

            End Using
        End Using
    End Function

    ''' <summary>
	''' Retrieves the next external batch ID from KGlobal.
    ''' </summary>
    ''' <returns>The next external batch ID.</returns>
    Public Function RetrieveNextExternalBatchID() As Int32 Implements IBatchCatDBClient.RetrieveNextExternalBatchID
        Dim lNextExternalBatchID As Int32 = 0

        ' Reads the counter with a plain SELECT on m_oConnection rather than a stored procedure,
        ' so nothing is changed; field 0 is the single selected column, and with no KGlobal row
        ' the method returns 0.
        Using oRs As New KcRecordset(m_oConnection.OpenRecordset("SELECT NextExternalBatchID FROM KGlobal"))
            If Not oRs.EOF Then
                lNextExternalBatchID = oRs.get_FieldValueLong(0)
            End If
        End Using

        Return lNextExternalBatchID
    End Function

    Public Sub UpdateNextExternalBatchID(lMinNextExternalBatchID As Int32) Implements IBatchCatDBClient.UpdateNextExternalBatchID
        ' The raw IKdoCommand is kept because the parameter is added through the KcCommand wrapper
        ' while execution goes through m_oConnection.ExecuteCommand, which takes a KdoCommand;
        ' CType throws InvalidCastException if InitCommand returns any other implementation.
        Dim oKdoCommand As IKdoCommand = InitCommand("procUpdateNextExternalBatchID")
        Using oCommand As New KcCommand(oKdoCommand)
            Using oMinNextExternalBatchID As New KcParameter(AddIntegerParameter(oCommand, "MinNextExternalBatchID", lMinNextExternalBatchID))
                m_oConnection.ExecuteCommand(CType(oKdoCommand, KdoCommand), True)
            End Using
        End Using
    End Sub

    Public Function IsDirty() As Boolean Implements IBatchCatDBClient.IsDirty
        ' Always reports True, whatever calls were made before.
        Return True
    End Function

#End Region

#Region "User management"
    Public Function AddUser(strUserID As String, strPassword As String, strName As String, _
        strDescription As String, bLinked As Boolean, lDomainID As Int32, strSID As String, bTemp As Boolean, _
        lTimeOut As Int32) As Int32 Implements IBatchCatDBClient.AddUser
        Dim strProcedureName As String = String.Empty
        Dim lProfilePrimaryKey As Int32 = 0

        ' bTemp picks between procAddTempUser_V10 and procAddUser_V10 and is also sent as a
        ' parameter, so either procedure receives it.
        If bTemp Then
            strProcedureName = "procAddTempUser_V10"
        Else
            strProcedureName = "procAddUser_V10"
        End If

        Using oCommand As New KcCommand(InitCommand(strProcedureName))
            ' Declared sizes are user ID 128, password 80, name 32, description 80 and SID 255;
            ' UpdateUser, GetUserByID and the two password methods use the same sizes for the same
            ' fields.
            Using oID As New KcParameter(AddStringParameter(oCommand, "strID", strUserID, 128))
                Using oPwd As New KcParameter(AddStringParameter(oCommand, "strPwd", strPassword, 80))
                    Using oName As New KcParameter(AddStringParameter(oCommand, "strName", strName, 32))
                        Using oDesc As New KcParameter(AddStringParameter(oCommand, "strDesc", strDescription, 80))
                            Using oLinked As New KcParameter(AddBooleanParameter(oCommand, "bLinked", bLinked))
                                Using odomain As New KcParameter(AddReferenceParameter(oCommand, "lDomainID", lDomainID))
                                    Using oSid As New KcParameter(AddStringParameter(oCommand, "strSID", strSID, 255))
                                        Using oTemp As New KcParameter(AddBooleanParameter(oCommand, "bTemp", bTemp))
                                            Using otimeout As New KcParameter(AddIntegerParameter(oCommand, "lTimeOut", lTimeOut))
                                                ' The return-value parameter is added tenth, after
                                                ' nine inputs at indices 0 to 8, so the new key is
                                                ' read from index 9; inserting or removing an input
                                                ' above moves it.
                                                Using oPrimaryKey As New KcParameter(AddIntegerParameter(oCommand, "lUserID", 0, ParameterType.kCdoParamTypeReturnValue))
                                                    oCommand.Execute(True)
                                                    lProfilePrimaryKey = CInt(oCommand.get_ParameterValue(9))
                                                End Using
                                            End Using
                                        End Using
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

    Public Sub DeleteUser(lProfilePrimaryKey As Int32) Implements IBatchCatDBClient.DeleteUser

        Using oCommand As New KcCommand(InitCommand("procDeleteUser"))
            Using oUserID As New KcParameter(AddIntegerParameter(oCommand, "lProfilePrimaryKey", lProfilePrimaryKey))

                oCommand.Execute(False)

            End Using
        End Using

    End Sub

    Public Sub UpdateUser(lProfilePrimaryKey As Int32, strUserID As String, strPassword As String, strName As String, strDescription As String, lTimeOut As Int32) Implements IBatchCatDBClient.UpdateUser

        ' Sends the same fields as AddUser apart from the linked flag, domain, SID and temp flag,
        ' with lProfilePrimaryKey passed first; nothing is read back.
        Using oCommand As New KcCommand(InitCommand("procUpdateUser_V10"))
            Using oUserIDPK As New KcParameter(AddIntegerParameter(oCommand, "lProfilePrimaryKey", lProfilePrimaryKey))
                Using oUserID As New KcParameter(AddStringParameter(oCommand, "strUserID", strUserID, 128))
                    Using oPassword As New KcParameter(AddStringParameter(oCommand, "strUserPwd", strPassword, 80))
                        Using oName As New KcParameter(AddStringParameter(oCommand, "strName", strName, 32))
                            Using oDesc As New KcParameter(AddStringParameter(oCommand, "strDescription", strDescription, 80))
                                Using otimeout As New KcParameter(AddIntegerParameter(oCommand, "lTimeOut", lTimeOut))

                                    oCommand.Execute(False)

                                End Using
                            End Using
                        End Using
                    End Using
                End Using
            End Using
        End Using

    End Sub

    Public Sub UpdateUserTimeOut(lProfilePrimaryKey As Int32, lTimeOut As Int32) Implements IBatchCatDBClient.UpdateUserTimeOut

        ' Sends only the key and the timeout, unlike UpdateUser, which resends every field.
        Using oCommand As New KcCommand(InitCommand("procUpdateUserTimeOut"))
            Using oUserIDPK As New KcParameter(AddIntegerParameter(oCommand, "lProfilePrimaryKey", lProfilePrimaryKey))
                Using otimeout As New KcParameter(AddIntegerParameter(oCommand, "lTimeOut", lTimeOut))

                    oCommand.Execute(False)

                End Using
            End Using
        End Using

    End Sub

    Public Function GetUser(lProfilePrimaryKey As Int32) As IUserRow Implements IBatchCatDBClient.GetUser

        Using oCommand As New KcCommand(InitCommand("procGetUser"))
            Using oUserID As New KcParameter(AddIntegerParameter(oCommand, "lProfilePrimaryKey", lProfilePrimaryKey))
                Using oRs As New KcRecordset(oCommand.OpenRecordset())

                    ' CreateUserRow is evaluated before the Using blocks end, so it reads the
                    ' recordset while it is still open.
                    Return CreateUserRow(oRs)

                End Using
            End Using
        End Using

    End Function

    Public Function GetUserByID(strUserID As String) As IUserRow Implements IBatchCatDBClient.GetUserByID

        Using oCommand As New KcCommand(InitCommand("procGetUserByID"))
            Using oUserID As New KcParameter(AddStringParameter(oCommand, "strUserID", strUserID, 128))
                Using oRs As New KcRecordset(oCommand.OpenRecordset())

                    Return CreateUserRow(oRs)

                End Using
            End Using
        End Using

    End Function

    Public Sub ChangeUserPassword(strUserID As String, strOldPassword As String, strNewPassword As String) Implements IBatchCatDBClient.ChangeUserPassword

        ' Both the old and the new password are sent to the procedure and nothing is read back, so
        ' this method makes no password comparison of its own.
        Using oCommand As New KcCommand(InitCommand("procChangeUserPassword_V10"))
            Using oUserID As New KcParameter(AddStringParameter(oCommand, "strUserID", strUserID, 128))
                Using oOldPwd As New KcParameter(AddStringParameter(oCommand, "strOldPassword", strOldPassword, 80))
                    Using oNewPwd As New KcParameter(AddStringParameter(oCommand, "strNewPassword", strNewPassword, 80))
                        oCommand.Execute(False)
                    End Using
                End Using
            End Using
        End Using

    End Sub

    Public Function CheckUserPassword(strUserID As String, strPassword As String) As Boolean Implements IBatchCatDBClient.CheckUserPassword
        Dim fCorrectPwd As Boolean = False
        Dim strPwd As String

        ' Both the user ID and the password are sent, and the returned UserPwd is then compared
        ' here as well.
        Using oCommand As New KcCommand(InitCommand("procCheckUserPassword_V10"))
            Using oUserID As New KcParameter(AddStringParameter(oCommand, "strUserID", strUserID, 128))
                Using oUserPassword As New KcParameter(AddStringParameter(oCommand, "strUserPassword", strPassword, 80))
                    Using oRs As New KcRecordset(oCommand.OpenRecordset())
                        ' With no row returned, fCorrectPwd stays False.
                        If Not oRs.EOF Then
                            strPwd = oRs.get_FieldValueString("UserPwd")

                            ' Binary comparison is ordinal and case-sensitive: "Secret" against a
                            ' stored "secret" gives a nonzero StrComp result and the check fails.
                            If StrComp(strPassword, strPwd, CompareMethod.Binary) = 0 Then
                                fCorrectPwd = True
                            End If
                        End If
                    End Using
                End Using
            End Using
        End Using

        Return fCorrectPwd

    End Function
#End Region

End Class
