' Runs remote batch work through the batch and batch-class inserters, always setting Remote before
' any other step. It then copies each inserter's warning, info and error text and its batch name
' into fields that read-only properties expose. After a batch insert, it records the transfer in
' the database through a stored procedure. Each public method catches every exception, stores the
' message in ErrorMsg, logs it with the step that failed, and returns the type's default value.
Option Strict Off
Option Explicit On

Imports Galtarix.RENLETEC
Imports Galtarix.RENLETEC.DB
Imports Galtarix.CaptureSS.ACWF.Comp_Renletec_Classes.AcComp
Imports Galtarix.DBCopy


Public Class RemoteClient
	Private Const THIS_FILE As String = "RemoteClient"
	
	''' <summary>
	''' These messages come from the most recent call and are never cleared at the start of a call.
	''' If an insert fails before its copy step runs, the warning and info text still hold what the
	''' previous call left.
	''' </summary>
	Public ReadOnly Property WarningMsg() As String
		Get
			WarningMsg = m_strWarningMsg
		End Get
	End Property
	
	Public ReadOnly Property InfoMsg() As String
		Get
			InfoMsg = m_strInfoMsg
		End Get
	End Property
	Public ReadOnly Property ErrorMsg() As String
		Get
			ErrorMsg = m_strErrorMsg
		End Get
	End Property
	
	Public ReadOnly Property BatchName() As String
		Get
			BatchName = m_strBatchName
		End Get
	End Property
	
	Private m_strInfoMsg As String
	Private m_strWarningMsg As String
	Private m_strErrorMsg As String
	Private m_strBatchName As String
	
	Const cm_strProcUpdateBatchTransferInfo As String = "procUpdateBatchTransferInfo"
	
	''' <summary>
	''' Returns the new ExternalBatchID only after both the insert and the transfer record succeed.
	''' Any exception returns 0 and cleans up an already assigned batch.
	''' </summary>
	Public Function InsertBatchIntoSystem(ByVal strTID As String, ByVal strStationID As String, ByVal strBatchDataFolder As String, ByVal strCentralSiteGUID As String, ByVal strCentralSiteName As String, Optional ByVal bBatchExistsInLocalSystem As Boolean = False, Optional ByVal bLockBatch As Boolean = True) As Integer
		Dim oBatchAct As BatchInserter = New BatchInserter
		Dim strError As String
		
		InsertBatchIntoSystem = 0
		
		' The inserter's steps must run in this order: Begin, CopyImages, InsertBatch, then End
		' with the central site name. Only after that are the inserter's messages and batch name
		' copied out.
		Try
			
73:				oBatchAct.Remote = True
			
80:				oBatchAct.BeginInsertBatch(strTID, strStationID, strBatchDataFolder, bBatchExistsInLocalSystem, bLockBatch)
			
83:				oBatchAct.CopyImages()
			
85:				oBatchAct.InsertBatch()
			
87:				oBatchAct.EndInsertBatch(strCentralSiteName, 0, "", 0)
			
90:				m_strWarningMsg = oBatchAct.WarningMsg
			
93:				m_strInfoMsg = oBatchAct.InfoMsg
			
95:				m_strErrorMsg = oBatchAct.ErrorMsg
			
97:				m_strBatchName = oBatchAct.BatchName

			' The transfer record is written after the batch is fully inserted. If this part
			' throws, the Catch block still sees a positive ExternalBatchID and undoes the insert.
			Dim kdoDb As Galtarix.IKdoLib.IKdoDatabase = New Galtarix.IKdoLib.KdoDatabase
			Using KcDb As New KcDatabase(kdoDb)
				kdoDb.ActivatePassword = "<DB_ACTIVATE_PASSWORD>"
				kdoDb.Open()
				
				Dim kdoCmd As Galtarix.IKdoLib.KdoCommand = kdoDb.GetNewCommand(cm_strProcUpdateBatchTransferInfo, Galtarix.IKdoLib.CommandType.KfxCTStoredProcedure)
				Using KcCmd As New KcCommand(kdoCmd)
					
					' The two text parameters have size 38; the integer client batch id passes 0
					' as its size.
					Using KcParam As New KcParameter(kdoCmd.AddParameter("strTID", strTID, 38, Galtarix.IKdoLib.ParameterType.KfxPTInput)), _
							KcParam2 As New KcParameter(kdoCmd.AddParameter("lClientBatchID", oBatchAct.ExternalBatchID, 0, Galtarix.IKdoLib.ParameterType.KfxPTInput)), _
							KcParam3 As New KcParameter(kdoCmd.AddParameter("strCentralSiteGUID", strCentralSiteGUID, 38, Galtarix.IKdoLib.ParameterType.KfxPTInput))
						
						kdoCmd.Execute(False)
						
					End Using
					
					' This is reached only after Execute returns, so a nonzero result means both
					' the insert and the transfer record completed.
					InsertBatchIntoSystem = oBatchAct.ExternalBatchID
					
				End Using
			End Using
			
		Catch ex As Exception
			m_strErrorMsg = Err.Description

			' Erl gives the last numeric label passed, so the log entry shows which inserter step
			' was running when the error happened.
			strError = "RemoteClient.InsertBatchIntoSystem (" & Erl() & ")"
			If Len(Err.Source) > 0 Then strError = Err.Source & ";" & strError

			' Clean-up runs only once the inserter holds a positive id. A failure in an earlier
			' step skips it.
			If oBatchAct.ExternalBatchID > 0 Then
				oBatchAct.InsertBatchCleanUp()
			End If

			LogError(Err.Number, 0, 0, strError, Erl, m_strErrorMsg, True)

		Finally
			If (oBatchAct IsNot Nothing) Then
				CType(oBatchAct, IDisposable).Dispose()
			End If
		End Try
		
	End Function
	
	''' <summary>
	''' Returns the inserter's result. On an exception the function returns 0, and ErrorMsg holds
	''' the reason.
	''' </summary>
	Public Function ImportPubTypeXml(ByVal strXmlFile As String, ByVal strBatchDefGUID As String, ByVal lOldPublishedID As Integer) As Integer
		Dim strError As String
		
		Try
			
			Using oBatchType As New BatchClassInserter()
				
30:					oBatchType.Remote = True
				
50:					ImportPubTypeXml = oBatchType.ImportPubTypeXml(strXmlFile, strBatchDefGUID, lOldPublishedID)
				
			End Using
			
		Catch ex As Exception
			m_strErrorMsg = Err.Description

			strError = "RemoteClient.ImportPubTypeXml (" & Erl() & ")"
			If Len(Err.Source) > 0 Then strError = Err.Source & ";" & strError

			LogError(Err.Number, 0, 0, strError, Erl, m_strErrorMsg, True)

		End Try
		
	End Function
	
	''' <summary>
	''' Returns nothing, so ErrorMsg is the only way for a caller to learn of a failure.
	''' </summary>
	Public Sub CheckRequiredModules(ByVal lPublishedBatchDefID As Integer)
		Dim strError As String
		
		Try
			
			Using oPubType As New BatchClassInserter
				
30:					oPubType.Remote = True
				
50:					oPubType.CheckRequiredModules(lPublishedBatchDefID)
				
			End Using
			
		Catch ex As Exception
			m_strErrorMsg = Err.Description

			strError = "RemoteClient.CheckRequiredModules (" & Erl() & ")"
			If Len(Err.Source) > 0 Then strError = Err.Source & ";" & strError

			LogError(Err.Number, 0, 0, strError, Erl, m_strErrorMsg, True)

		End Try
		
	End Sub
	
End Class
