' Settings page for the standard built-in system database. Install points the configuration at it
' and creates the runtime database; ApplyChanges, after the batch check, moves data into it
' through a KdoMoveTransaction.
Partial Friend Class ctlStandard
	Inherits System.Windows.Forms.UserControl
	
	Public Overloads Function Install(ByVal oKfxConfig As Galtarix.IKfxDb.IKfxConfig) As Boolean
		oKfxConfig.SetAcSystemInstance()
		
		Using oRunTime As New KdoDatabaseRtc
			oRunTime.Create()
			' Marked installed right after Create, before the default values are written.
			oKfxConfig.IsDatabaseInstalled = True
			
			' These calls fill the SystemDb with the unique identifier currently
			' assigned to this computer.
			oRunTime.OpenAdmin()
			oRunTime.InitDefaultValues()
			
			Install = True
		End Using
	End Function
	
	Public Overloads Function ApplyChanges(ByVal oKfxConfig As Galtarix.IKfxDb.IKfxConfig) As Boolean
		' When the configuration is already this instance no Return runs, so the function yields
		' the default False.
		If Not oKfxConfig.IsAscentCaptureInstance Then
			'Make sure the user doesn't have Scripter open...
			If CheckIfOkToMove(oKfxConfig) Then
				Dim oMover As New Galtarix.IKdoLib.KdoMoveTransaction
				Dim oArchFrm As frmDataArchitecture
				Using oDisposer As New ComDisposer(oMover)
					oMover.InitializeACSystem()
					oArchFrm = New frmDataArchitecture
					Try
						oArchFrm.DoMove(oMover)
					Finally
						oArchFrm.Dispose()
					End Try
				End Using
				Return True
			Else
				Return False
			End If
		End If
	End Function
	
	Private Function CheckIfOkToMove(ByVal oKfxConfig As Galtarix.IKfxDb.IKfxConfig) As Boolean
		CheckIfOkToMove = clsDatabaseValidator.CheckBatchesInProgress(oKfxConfig, False)
	End Function
End Class
