Option Compare Text

Imports System.Collections.Generic
Imports Galtarix.AC_RENLETEC
Imports Galtarix.ACConfiguration
Imports Galtarix.IKdoLib

Namespace CustomRoutines
''' <summary>
''' Installation-specific functions.
''' </summary>
Friend Class UserProfiles

#Region "Constants"

    Private Const cm_nDecrypt As Long = 0
    Private Const cm_nEncrypt As Long = 1
    Private Const cm_strInit As String = "<ENCRYPTION_SEED>"
    Private Const cm_strInitOld As String = "<LEGACY_ENCRYPTION_SEED>"


#End Region

#Region "Excluding System IDs"

    Public Shared Function GetExportExcludeSignOnSql(Optional ByVal strTable As String = "", Optional ByVal strColum As String = "") As String
        Dim strSql As String = "SELECT * FROM Users WHERE (ProfilePrimaryKey < " & 1500000000 & " OR ProfilePrimaryKey > " & Integer.MaxValue & ") "
        If (Len(strTable) > 0) Then strSql = Replace(strSql, "Users", strTable, , , CompareMethod.Text)
        If (Len(strColum) > 0) Then strSql = Replace(strSql, "ProfilePrimaryKey", strColum, , , CompareMethod.Text)
        Return strSql
    End Function

#End Region

#Region "User Profiles and User_Pwd"


    ''' <summary>
    ''' Tranfer passwords 
    ''' </summary>
    Public Shared Sub CopyPwd(ByVal oKdoDb As IKdoDatabase, ByVal oPwdSqlColection As List(Of String), _
                              ByVal oOldTable As IO.IBaseTable, ByVal oNewTable As IO.IBaseTable, _
                              ByVal oColumn As Schema.ColumnMap)
        ' Note that IsExternal corresponds to Import/Export.  True means export to/from external database.
        Dim oNr As New NullReplacer()

        If (oOldTable.IsExternal = False) And (oNewTable.IsExternal = True) Then
            Dim lProfilePrimaryKey As Integer = oOldTable.Value("ProfilePrimaryKey")
            oNewTable.ColumnValue(oColumn) = GetEncodedPassword_V10(oKdoDb, lProfilePrimaryKey)
        ElseIf (oOldTable.IsExternal = True) And (oNewTable.IsExternal = False) Then
            Dim strOldPwd As String = oOldTable.ColumnValue(oColumn)

            ' Decode password
            Dim oUtility As New ACConfigUtil()
            strOldPwd = oUtility.ACUtilExtended2(strOldPwd)
            If (Len(strOldPwd) <> 0) Then
                Dim strNewPwd As String = Replace(strOldPwd, "'", "''")
                ' need to put password as clear text, and trigger to encrypt it
                oPwdSqlColection.Add("UPDATE Users SET UserPwd = N'" & strNewPwd & "' WHERE ProfilePrimaryKey=" & oNewTable.Value("ProfilePrimaryKey"))
            Else
                ' old was empty string, make new empty string
                oNewTable.Value("UserPwd") = strOldPwd
            End If
        End If
    End Sub

    ''' <summary>
    ''' Looks up a Profile Primary Key given a string name.
    ''' </summary>
    ''' <param name="oKdoDb">Database in which to run the query.</param>
    ''' <param name="strStoredProcedure">Name of stored procedure</param>
    ''' <param name="strUserIDOrGroupName">Key value.</param>
    ''' <param name="strDomain">Domain of user or group.</param>
    ''' <returns>Primary key or -1 if value is not found.</returns>
    Public Shared Function LookupProfilePrimaryKey(ByVal oKdoDb As IKdoLib.IKdoDatabase, _
        ByVal strStoredProcedure As String, ByVal strUserIDOrGroupName As String, ByVal strDomain As String) As Integer
        Dim lProfilePrimaryKey As Integer
        Using oKdoCmd As New KcCommand(oKdoDb.GetNewCommand(strStoredProcedure, CommandType.ctStoredProcedure))
            Using oKdoParUserID As New KcParameter(oKdoCmd.AddStringParameter("strUserID", strUserIDOrGroupName, ParameterType.ptInput))
                Using oKdoParDomain As New KcParameter(oKdoCmd.AddStringParameter("strDomain", strDomain, ParameterType.ptInput))
                    Using oKdoRs As New KcRecordset(oKdoCmd.OpenRecordset())
                        If oKdoRs.EOF = False Then
                            lProfilePrimaryKey = oKdoRs.FieldValueLong("ProfilePrimaryKey")
                        Else
                            lProfilePrimaryKey = -1
                        End If
                        oKdoRs.Close()
                    End Using
                End Using
            End Using
        End Using
        Return lProfilePrimaryKey
    End Function

    ''' <summary>
    '''     Encodes the password of the given Profile Primary Key as a comma-delimited list of
    ''' integers representing ASCII values for each character in the Password.
    ''' </summary>
    Private Shared Function GetEncodedPassword(ByVal oKdoDb As IKdoDatabase, ByVal lProfilePrimaryKey As Integer) As String
        Dim strPwd As String
        Using oKdoCmd As New KcCommand(oKdoDb.GetNewCommand("procGetEncodedPassword", CommandType.ctStoredProcedureEx))
            Using oKdoPar As New KcParameter(oKdoCmd.AddParameter("lProfilePrimaryKey", lProfilePrimaryKey, 0, ParameterType.ptInput))
                Using oKdoRs As New KcRecordset(oKdoCmd.OpenRecordset())
                    strPwd = oKdoRs.FieldValueString(0)
                End Using
            End Using
        End Using

        Dim oNr As New NullReplacer()
        strPwd = oNr.RestoreNulls(strPwd)

        Dim str1 As String = ""

        ' Create the encoded password
        Dim nPos As Integer
        For nPos = 1 To Len(strPwd)
            If nPos > 1 Then str1 &= ","
            str1 &= Trim$(Str$(AscW(Mid$(strPwd, nPos, 1))))
        Next
        Return str1
    End Function


    Private Shared Function GetEncodedPassword_V10(ByVal oKdoDb As IKdoDatabase, ByVal lProfilePrimaryKey As Integer) As String
        Dim str1 As String
        Using oKdoCmd As New KcCommand(oKdoDb.GetNewCommand("procGetEncodedPassword", CommandType.ctStoredProcedureEx))
            Using oKdoPar As New KcParameter(oKdoCmd.AddParameter("lProfilePrimaryKey", lProfilePrimaryKey, 0, ParameterType.ptInput))
                Using oKdoRs As New KcRecordset(oKdoCmd.OpenRecordset())
                    str1 = oKdoRs.FieldValueString(0)
                End Using
            End Using
        End Using

        Dim oNr As New NullReplacer()
        str1 = oNr.RestoreNulls(str1)


        ' Decode the password and re-encode it for export
        If Not str1.Equals("") And Config.IsBatchCatalogNewEncryption = False Then
            Try
                Dim oConfigUtil As New ACConfigUtil()
                Dim strDecodeWithNewSeed As String = oConfigUtil.ACUtilExtended(cm_nDecrypt, cm_strInit, str1)
                str1 = oConfigUtil.ACUtilExtended3(cm_strInitOld, strDecodeWithNewSeed)

            Catch ex As Exception
                ' Do Nothing
            End Try
        End If

        Return str1

    End Function


#End Region


End Class
End Namespace
