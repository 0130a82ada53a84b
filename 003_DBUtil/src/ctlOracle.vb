' Edits the Oracle connection settings in the same way as the DB2 panel, with a single service
' name in place of a server and database. ApplyChanges records the trimmed service name and user
' ID and asks CheckIfOkToMove whether a move is needed. If one is, it checks that the service name
' is legal and only then runs the move through frmDataArchitecture.
Imports Galtarix.IKdoLib
Imports Galtarix.IKfxDb
Partial Friend Class ctlOracle

    Private m_strServiceName As String
    Private m_strUserID As String

    Public Sub Init(ByRef oKfxConfig As IKfxConfig)
        txtServiceName.Text = oKfxConfig.OracleServiceName
        txtUserID.Text = oKfxConfig.OracleUserID
        txtPassword.Text = oKfxConfig.OraclePassword
    End Sub

    Public Sub Install(ByVal oKfxConfig As IKfxConfig)
        Dim strServiceName = Trim(txtServiceName.Text)
        ' Only the service name is trimmed; the user ID and password are stored as typed.
        oKfxConfig.SetDbmsOracle(strServiceName, txtUserID.Text, txtPassword.Text)
        Using oInstaller As New clsDatabaseInstaller
            oInstaller.InstallExistingDatabase(oKfxConfig)
        End Using
    End Sub

    Public Function ApplyChanges(ByVal oKfxConfig As IKfxConfig) As Boolean
        ' Set before CheckIfOkToMove, which compares the trimmed fields against this
        ' configuration.
        m_oKfxConfig = oKfxConfig
        m_strServiceName = Trim(txtServiceName.Text)
        m_strUserID = Trim(txtUserID.Text)
        If CheckIfOkToMove() Then
            ' Runs only when a move is needed, and any exception it throws leaves ApplyChanges
            ' before a move transaction is created.
            CheckIfIsLegalServiceName()
            Dim oKdoMoveTransaction As KdoMoveTransaction
            oKdoMoveTransaction = New KdoMoveTransaction
            Using oDisposer As New ComDisposer(oKdoMoveTransaction)
                oKdoMoveTransaction.InitializeOracle(m_strServiceName, m_strUserID, txtPassword.Text)
                Using frmDataArchitecture As New frmDataArchitecture
                    frmDataArchitecture.DoMove(oKdoMoveTransaction)
                End Using
            End Using
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub ValidateInputs()
        ' The checks stop at the first empty box, and the password is never required.
        If Not clsDatabaseValidator.ValidateTextBoxNotNull(txtServiceName, My.Resources.DbEnterServiceName) Then Throw New DbInputsInvalidException
        If Not clsDatabaseValidator.ValidateTextBoxNotNull(txtUserID, My.Resources.DbEnterLoginID) Then Throw New DbInputsInvalidException
    End Sub

    Private Function CheckIfOkToMove() As Boolean
        If clsDatabaseValidator.CheckBatchesInProgress(m_oKfxConfig, True) = False Then
            Return False
        End If
        ' These comparisons use <> rather than StrComp with vbTextCompare, so case sensitivity
        ' follows the project's Option Compare setting. A change to the password alone still
        ' returns False.
        Return (Not m_oKfxConfig.IsDBMSOracle) Or
               (m_strServiceName <> m_oKfxConfig.OracleServiceName) Or
               (m_strUserID <> m_oKfxConfig.OracleUserID)
    End Function

    Private Sub CheckIfIsLegalServiceName()
        Using objfrmDataArchitecture As New frmDataArchitecture
            ' The trimmed service name from ApplyChanges is tested here, and a False result throws
            ' DbConfigInvalidSqlServerInstanceException.
            If frmDataArchitecture.IsLegalSqlServerName(m_strServiceName) = False Then
                Throw New DbConfigInvalidSqlServerInstanceException
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Password edits enable Apply too, even though a password change alone never triggers a move.
    ''' </summary>
    Private Sub txtPassword_TextChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtPassword.TextChanged
        EnableApply()
    End Sub

    Private Sub txtServiceName_TextChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtServiceName.TextChanged
        EnableApply()
    End Sub

    Private Sub txtUserID_TextChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtUserID.TextChanged
        EnableApply()
    End Sub
End Class
