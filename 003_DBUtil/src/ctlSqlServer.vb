' SQL Server settings page for the database configuration. Init copies the stored settings into
' the controls, ValidateInputs checks them, and Install writes them into the configuration before
' creating a new database or installing into an existing one. ApplyChanges first snapshots the
' trimmed server name, database name and authentication choice into the fields, because
' CheckIfOkToMove and ApplyMove read that snapshot. It then either moves data to the new server or
' database, or only changes authentication and batch storage. Every edit handler calls EnableApply
' so the container's Apply button becomes enabled.
Partial Friend Class ctlSqlServer
	Inherits DatabaseConfigurationControl
	''' <summary>
	''' Snapshot of the form taken by ApplyChanges and read by the private apply helpers.
	''' </summary>
	Dim m_strServerName As String
	Dim m_bSqlAuthentication As Boolean
	Dim m_strDatabaseName As String
	
	''' <summary>
	''' Login and password are loaded only in SQL Server mode; otherwise the Windows radio is
	''' checked, and its handler disables those fields.
	''' </summary>
	Public Overloads Sub Init(ByRef oKfxConfig As Galtarix.IKfxDb.IKfxConfig)
		
		'Server Name and Database Name
		cboDBServerName.Text = oKfxConfig.SqlServerInstance
		txtDBDatabaseName.Text = oKfxConfig.SqlDatabase
		If oKfxConfig.IsCreatedDatabase Then
			chkCreateNewDatabase.CheckState = CheckState.Checked
		Else
			chkCreateNewDatabase.CheckState = CheckState.Unchecked
		End If
		
		'Authentication Mode
		If oKfxConfig.SqlAuthenticationMode = "SqlServer" Then
			optDBSqlServerAuth.Checked = True
			txtDBAuthLoginID.Text = oKfxConfig.SqlUserID
			txtDBAuthPassword.Text = oKfxConfig.SqlPassword
		Else
			optDBWindowsAuth.Checked = True
		End If
		
		'Batch storage option
		Dim bBatchStorageOption As Boolean = oKfxConfig.BatchStorageOption
		' IIf returns Object, so the result is cast back to CheckState.
		chkBatchStorageOption.CheckState = CType(IIf(bBatchStorageOption, CheckState.Checked, CheckState.Unchecked), CheckState)
		
	End Sub
	
	''' <summary>
	''' Items are appended without clearing, so a second call lists each server twice.
	''' </summary>
	Public Sub LoadServers()
		Dim myStringColl As List(Of String)
		Using oDataArchDlg As New frmDataArchitecture
			myStringColl = oDataArchDlg.LoadServers
		End Using
		
		For Each myString As Object In myStringColl
			cboDBServerName.Items.Add(myString)
		Next
		
	End Sub
	
	
	Public Overloads Sub Install(ByRef oKfxConfig As Galtarix.IKfxDb.IKfxConfig)
		
		Dim strDatabaseName As String
		' Server and database names are trimmed; login and password are passed as typed.
		Dim serverName As String = Trim(cboDBServerName.Text)
		strDatabaseName = Trim(txtDBDatabaseName.Text)
		
		' The configuration is updated before the installer runs, so the installer receives it
		' already holding the new settings.
		oKfxConfig.SetDbmsSqlServer(serverName, strDatabaseName, optDBSqlServerAuth.Checked, txtDBAuthLoginID.Text, txtDBAuthPassword.Text)
		Using oInstaller As New clsDatabaseInstaller
			If chkCreateNewDatabase.CheckState = CheckState.Checked Then
				oInstaller.CreateDatabase(oKfxConfig)
			Else
				oInstaller.InstallExistingDatabase(oKfxConfig)
			End If
		End Using
		' Stored only after the installer returns; if it throws, the old option stays.
		oKfxConfig.BatchStorageOption = chkBatchStorageOption.CheckState = CheckState.Checked
	End Sub
	
	
	''' <summary>
	''' m_oKfxConfig is stored first because CheckBatchesInProgress and CheckIfOkToMove read it.
	''' Returns False, changing nothing, when the batch check returns False.
	''' </summary>
	Public Overloads Function ApplyChanges(ByVal oKfxConfig As Galtarix.IKfxDb.IKfxConfig) As Boolean
		m_oKfxConfig = oKfxConfig
		
		'Get the server and database name values...
		m_strServerName = Trim(cboDBServerName.Text)
		m_strDatabaseName = Trim(txtDBDatabaseName.Text)
		m_bSqlAuthentication = optDBSqlServerAuth.Checked
		
		'Make sure the user doesn't have Scripter open...
		If CheckBatchesInProgress() Then
			'Check if we need to move or whether
			'we just have to change a property...
			If CheckIfOkToMove() Then
				ApplyMove()
			Else
				ApplyNonMoveChanges()
			End If
			ApplyChanges = True
		Else
			ApplyChanges = False
		End If
	End Function
	
	''' <summary>
	''' Checks run in order and the first failure throws; the password is never checked, so it may
	''' be empty.
	''' </summary>
	Public Overloads Sub ValidateInputs()
		Dim bIsLegalName As Boolean
		
		bIsLegalName = clsDatabaseValidator.ValidateComboBoxNotNull(cboDBServerName, My.Resources.DbEnterServer)
		If bIsLegalName = False Then
			Throw New DbInputsInvalidException
		End If
		
		bIsLegalName = clsDatabaseValidator.ValidateDatabaseName(txtDBDatabaseName, My.Resources.DbEnterDatabaseName)
		If bIsLegalName = False Then
			Throw New DbInputsInvalidException
		End If
		
		If optDBSqlServerAuth.Checked = True Then
			bIsLegalName = clsDatabaseValidator.ValidateTextBoxNotNull(txtDBAuthLoginID, My.Resources.DbEnterLoginID)
			If bIsLegalName = False Then
				Throw New DbInputsInvalidException
			End If
		End If
	End Sub
	
	''' <summary>
	''' Both radios raise CheckedChanged on a switch; acting only on the newly checked one avoids
	''' running twice.
	''' </summary>
	Private Sub optDBSqlServerAuth_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDBSqlServerAuth.CheckedChanged
		If optDBSqlServerAuth.Checked Then
			lblDBAuthLoginID.Enabled = True
			txtDBAuthLoginID.Enabled = True
			lblDBAuthPassword.Enabled = True
			txtDBAuthPassword.Enabled = True
			EnableApply()
		End If
	End Sub
	
	Private Sub optDBWindowsAuth_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDBWindowsAuth.CheckedChanged
		If optDBWindowsAuth.Checked Then
			lblDBAuthLoginID.Enabled = False
			txtDBAuthLoginID.Enabled = False
			lblDBAuthPassword.Enabled = False
			txtDBAuthPassword.Enabled = False
			EnableApply()
		End If
	End Sub
	
	''' <summary>
	''' True means a move is needed: the configuration is not yet SQL Server, or the server or
	''' database name differs. Names compare case-insensitively, so "srv1" against a stored "SRV1"
	''' counts as unchanged.
	''' </summary>
	Private Function CheckIfOkToMove() As Boolean
		Dim bServerChanged As Boolean
		Dim bDBChanged As Boolean
		
		bServerChanged = StrComp(m_strServerName, Utilities.g_oBatchCatDBAdmin.Server, CompareMethod.Text) <> 0
		bDBChanged = StrComp(m_strDatabaseName, Utilities.g_oBatchCatDBAdmin.DatabaseName, CompareMethod.Text) <> 0
		
		'If no SQL Server database has been set up, or if the database has changed
		'or the databases server name has changed, then we need to do a move.
		CheckIfOkToMove = (Not m_oKfxConfig.IsDBMSSqlServer Or _
			bServerChanged Or _
			bDBChanged)
	End Function
	
	Private Function CheckBatchesInProgress() As Boolean
		' Passes the current checkbox state, not the stored option.
		CheckBatchesInProgress = clsDatabaseValidator.CheckBatchesInProgress(m_oKfxConfig, chkBatchStorageOption.Checked)
	End Function
	
	''' <summary>
	''' The name check comes first so an illegal server name throws before the batch storage option
	''' is changed or a move starts.
	''' </summary>
	Private Sub ApplyMove()
		'make sure that the user didn't add some illegal character to
		'the name of the server
		CheckIfIsLegalSqlServerName()
		
		'Then do the update
		ApplyBatchStorageOption()
		
		Dim oMover As New Galtarix.IKdoLib.KdoMoveTransaction
		' The mover is wrapped so it is disposed after DoMove, even if DoMove throws.
		Using oDisposer As New ComDisposer(oMover)
			' Chooses the new-database or existing-database initializer from the checkbox,
			' mirroring Install.
			If chkCreateNewDatabase.Checked Then
				oMover.InitializeSqlServer(m_strServerName, _
					m_strDatabaseName, _
					m_bSqlAuthentication, _
					txtDBAuthLoginID.Text, _
					txtDBAuthPassword.Text)
			Else
				oMover.InitializeExistingSqlServer(m_strServerName, _
					m_strDatabaseName, _
					m_bSqlAuthentication, _
					txtDBAuthLoginID.Text, _
					txtDBAuthPassword.Text)
			End If
			
			Using oArchFrm As New frmDataArchitecture
				oArchFrm.DoMove(oMover)
			End Using
		End Using
		
	End Sub
	
	Private Sub CheckIfIsLegalSqlServerName()
		Dim bIsLegalName As Boolean
		
		Using oArchFrm As New frmDataArchitecture
			bIsLegalName = oArchFrm.IsLegalSqlServerName(m_strServerName)
			
			If bIsLegalName = False Then
				Throw New DbConfigInvalidSqlServerInstanceException
			End If
		End Using
	End Sub
	
	Private Sub ApplyBatchStorageOption()
		' Passes the stored option as the old value and the checkbox state as the new one.
		Call frmDataArchitecture.ChangeBatchStorageOption(m_oKfxConfig.BatchStorageOption, chkBatchStorageOption.Checked)
	End Sub
	
	''' <summary>
	''' Used when the data stays on the same SQL Server database, so only authentication and batch
	''' storage change.
	''' </summary>
	Private Sub ApplyNonMoveChanges()
		'Change the authentication mode...
		Using oArchFrm As New frmDataArchitecture
			oArchFrm.ChangeAuthentication( _
				m_bSqlAuthentication, _
				txtDBAuthLoginID.Text, _
				txtDBAuthPassword.Text)
		End Using
		
		'Then take care of the batch storage option
		ApplyBatchStorageOption()
		
	End Sub
	
	''' <summary>
	''' Each edit handler below only enables Apply.
	''' </summary>
	Private Sub cboDBServerName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDBServerName.TextChanged
		EnableApply()
	End Sub
	
	Private Sub chkBatchStorageOption_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBatchStorageOption.CheckStateChanged
		EnableApply()
	End Sub
	
	Private Sub chkCreateNewDatabase_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCreateNewDatabase.CheckStateChanged
		EnableApply()
	End Sub
	
	Private Sub txtDBAuthLoginID_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDBAuthLoginID.TextChanged
		EnableApply()
	End Sub
	
	Private Sub txtDBAuthPassword_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDBAuthPassword.TextChanged
		EnableApply()
	End Sub
	
	Private Sub txtDBDatabaseName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDBDatabaseName.TextChanged
		EnableApply()
	End Sub
End Class
