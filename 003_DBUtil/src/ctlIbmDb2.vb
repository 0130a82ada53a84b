' Edits the IBM DB2 connection settings. Init copies the server, database, user ID and password
' from the configuration into the text boxes, and each later edit calls EnableApply. Install
' writes the entered values into the configuration and then installs onto the existing database.
' ApplyChanges instead moves data to the entered database, and only if CheckIfOkToMove approves.
' That check reads the fields ApplyChanges sets just before calling it, so the two must run in
' that order.
Imports Galtarix.IKdoLib
Imports Galtarix.IKfxDb
Partial Friend Class ctlIbmDb2
    ''' <summary>
    ''' Trimmed copies of the text boxes, captured by ApplyChanges so CheckIfOkToMove compares
    ''' exactly the values that the move will receive.
    ''' </summary>
    Private m_strServerName As String
    Private m_strDatabaseName As String
    Private m_strUserID As String

    Public Sub Init(ByRef oKfxConfig As IKfxConfig)
        txtServerName.Text = oKfxConfig.Db2Server
        txtDatabaseName.Text = oKfxConfig.Db2Database
        txtUserID.Text = oKfxConfig.Db2UserID
        txtPassword.Text = oKfxConfig.Db2Password
    End Sub

    Public Sub Install(ByVal oKfxConfig As IKfxConfig)
        ' Only the server and database names are trimmed; the user ID and password go into the
        ' configuration exactly as typed.
        Dim strServerName = Trim(txtServerName.Text)
        Dim strDatabaseName = Trim(txtDatabaseName.Text)
        oKfxConfig.SetDbmsIbmDb2(strServerName, strDatabaseName, txtUserID.Text,
                                 txtPassword.Text)
        Using oInstaller As New clsDatabaseInstaller
            oInstaller.InstallExistingDatabase(oKfxConfig)
        End Using
    End Sub

    Public Function ApplyChanges(ByVal oKfxConfig As IKfxConfig) As Boolean
        ' Set before CheckIfOkToMove runs, because it compares the trimmed fields against this
        ' stored configuration.
        m_oKfxConfig = oKfxConfig
        m_strServerName = Trim(txtServerName.Text)
        m_strDatabaseName = Trim(txtDatabaseName.Text)
        m_strUserID = Trim(txtUserID.Text)
        If CheckIfOkToMove() Then
            Dim oKdoMoveTransaction As KdoMoveTransaction
            oKdoMoveTransaction = New KdoMoveTransaction
            ' Leaving this Using block disposes the ComDisposer wrapping the transaction, even if
            ' DoMove throws.
            Using oDisposer As New ComDisposer(oKdoMoveTransaction)
                oKdoMoveTransaction.InitializeIbmDb2(m_strServerName, m_strDatabaseName, m_strUserID, txtPassword.Text)
                Using frmDataArchitecture As New frmDataArchitecture
                    frmDataArchitecture.DoMove(oKdoMoveTransaction)
                End Using
            End Using
            ' True means a move ran; False means nothing was moved, either because batches are in
            ' progress or because no relevant setting changed.
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub ValidateInputs()
        ' The checks stop at the first empty box, and the password is never required.
        If Not clsDatabaseValidator.ValidateTextBoxNotNull(txtServerName, My.Resources.DbEnterServerName) Then Throw New DbInputsInvalidException
        If Not clsDatabaseValidator.ValidateTextBoxNotNull(txtDatabaseName, My.Resources.DbEnterDb2DatabaseName) Then Throw New DbInputsInvalidException
        If Not clsDatabaseValidator.ValidateTextBoxNotNull(txtUserID, My.Resources.DbEnterLoginID) Then Throw New DbInputsInvalidException
    End Sub

    Private Function CheckIfOkToMove() As Boolean
        If clsDatabaseValidator.CheckBatchesInProgress(m_oKfxConfig, True) = False Then
            Return False
        End If
        Dim bIsOkToMove As Boolean
        ' vbTextCompare makes these comparisons case-insensitive: "DBHOST" against a stored
        ' "dbhost" gives StrComp 0, so it counts as unchanged.
        Dim bServerNameChanged As Boolean = (StrComp(m_strServerName, m_oKfxConfig.Db2Server, vbTextCompare) <> 0)
        Dim bDatabaseNameChanged As Boolean = (StrComp(m_strDatabaseName, m_oKfxConfig.Db2Database, vbTextCompare) <> 0)
        Dim bUserIDChanged As Boolean = (StrComp(m_strUserID, m_oKfxConfig.Db2UserID, vbTextCompare) <> 0)
        ' A move is needed when the configuration is not yet on DB2 or when any of server,
        ' database or user ID differs, so a change to the password alone returns False.
        bIsOkToMove = (Not m_oKfxConfig.IsDBMSIbmDb2) Or bServerNameChanged Or bDatabaseNameChanged Or bUserIDChanged
        Return bIsOkToMove
    End Function

    Private Sub txtDatabaseName_TextChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtDatabaseName.TextChanged
        EnableApply()
    End Sub

    Private Sub txtPassword_TextChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtPassword.TextChanged
        EnableApply()
    End Sub

    Private Sub txtServerName_TextChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtServerName.TextChanged
        EnableApply()
    End Sub

    Private Sub txtUserID_TextChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtUserID.TextChanged
        EnableApply()
    End Sub
End Class
