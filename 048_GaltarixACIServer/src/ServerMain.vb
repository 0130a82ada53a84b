' Holds process-wide state for the server: one SiteInfo instance created on first use, and two
' schema versions read from the database once and then cached. Both version getters share a single
' loader, so the first call to either one fills both values. EnableXmlLog points a converter's log
' at a file named per thread, but only while database logging is enabled.
Option Strict Off
Option Explicit On

Imports Galtarix.ACIServer.DebugCode
Imports Galtarix.CaptureSS.ACWF.Comp_Renletec_Classes.AcComp


Module ServerMain
	Private Const THIS_FILE As String = "ServerMain"
	
	''' <summary>
	''' A value of 0 means "not read yet". If loading fails or yields 0, every later call tries the
	''' database again.
	''' </summary>
	Private m_lBatchSchemaVersion As Integer
	Private m_lBatchCatSchemaVersion As Integer
	Private m_oSiteInfo As SiteInfo
	
	''' <summary>
	''' ThreadSafe is set before the instance is handed out, so its first lazy load takes the named
	''' lock.
	''' </summary>
	Public ReadOnly Property SiteInfo() As SiteInfo
		Get
			If (m_oSiteInfo Is Nothing) Then
				m_oSiteInfo = New SiteInfo
				m_oSiteInfo.ThreadSafe = True
			End If
			SiteInfo = m_oSiteInfo
		End Get
	End Property
	
	Public Function GetBatchSchemaVersion(ByRef strAcServerPath As String) As Integer
		If (m_lBatchSchemaVersion = 0) Then
			InitSchemaVersions()
		End If
		
		GetBatchSchemaVersion = m_lBatchSchemaVersion
	End Function
	
	Public Function GetBatchCatSchemaVersion() As Integer
		If (m_lBatchCatSchemaVersion = 0) Then
			InitSchemaVersions()
		End If
		
		GetBatchCatSchemaVersion = m_lBatchCatSchemaVersion
	End Function

	''' <summary>
	''' The batch version comes from the schema itself. The catalog version is the default value of
	''' KGlobal's Version field, not a value stored in a row.
	''' </summary>
	Private Sub InitSchemaVersions()
		Try
			Dim KdoDb As Galtarix.IKdoLib.KdoDatabase = New Galtarix.IKdoLib.KdoDatabase
			Using KsDb As New Galtarix.DBCopy.KcDatabase(KdoDb)

				KdoDb.ActivatePassword = "<DB_ACTIVATE_PASSWORD>"
				KdoDb.Open()

				Dim nVersion As Galtarix.IKdoLib.KfxDatabaseVersion = Galtarix.IKdoLib.KfxDatabaseVersion.KfxDBVersionUnknown
				Dim KfxFieldVer As Galtarix.IKdoLib.KfxField = Nothing
				Dim KfxKGlobalTable As Galtarix.IKdoLib.KfxTable = Nothing

				nVersion = KdoDb.Schema.Version

				KfxKGlobalTable = KdoDb.Schema.Table(DSGlobal.absTableKGlobal)
				KfxFieldVer = KfxKGlobalTable.Field("Version")

				If (Not IsNothing(nVersion)) Then
					m_lBatchSchemaVersion = nVersion
				End If

				If (Not (IsNothing(KfxFieldVer))) Then
					m_lBatchCatSchemaVersion = KfxFieldVer.DefaultValue
					' The field's COM wrapper is released right after its default value is read.
					If System.Runtime.InteropServices.Marshal.IsComObject(KfxFieldVer) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(KfxFieldVer)
				End If

			End Using

		Catch ex As Exception
			' The error is logged and not rethrown, so the cached versions stay 0 and the next
			' getter call retries.
			LogError(Err.Number, 0, 0, "ServerMain.InitSchemaVersions", Erl, Err.Description, True)

		End Try

	End Sub
	
	''' <summary>
	''' Example: with KDBPath "D:\Logs\kdb.log", prefix "Xml" and thread 12, the log is
	''' "D:\Logs\Xml12.txt". With an empty path, the file goes under the first three characters of
	''' the current directory, such as "C:\". Naming files by thread keeps concurrent converters out
	''' of each other's files. There is no Catch, so errors reach the caller after oLog is disposed.
	''' </summary>
	Public Sub EnableXmlLog(ByRef oConverter As Galtarix.DBCopy.DbXmlConverter, ByRef strPrefix As String)
		Dim oLog As KDBLog
		Dim log As String
		Dim prefix_number As String
		
		Try
			oLog = New KDBLog
			If (oLog.Enabled) Then
				log = oLog.KDBPath
				prefix_number = strPrefix & System.Threading.Thread.CurrentThread.ManagedThreadId & ".txt"
				If (log = "") Then
					oConverter.LogFile = Left(CurDir(), 3) & prefix_number
				Else
					oConverter.LogFile = Left(log, InStrRev(log, "\")) & prefix_number
				End If
			End If
			
		Finally
			If Not (oLog Is Nothing) Then
				CType(oLog, IDisposable).Dispose()
			End If
		End Try
	End Sub
	
End Module
