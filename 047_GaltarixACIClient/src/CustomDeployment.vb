' Moves customization deployment content from a working folder into the deployment folder under
' the default install path. It also uploads deployment material to the Central Site through an
' ACINetClient. The constructor fixes the deployment folder and its Logs subfolder, and every
' other method relies on those two paths. Each upload follows one pattern: make a GUID-named
' staging folder under the local path, copy files into it, log a status, fetch a file cache ID,
' FilePut the folder, call Action with a dispatch code, then remove the folder. Version info files
' go up on every send; the monthly deployment log goes only when the stored upload option is on
' and the file has changed since the last recorded upload.
Imports Galtarix.ACIServer
Imports Galtarix.IKdoLib
Imports Galtarix.ACIS

''' <summary>
''' This class is used to send custom deployment logs to the Central Site, to identify the capture client versions on the capture system
''' </summary>
Friend Class CustomDeployment

	Private Const THIS_FILE As String = "CustomDeploymentLog"
	Private Const c_strCustomizationDeployment As String = "Customization Deployment"

	''' <summary>
	''' Deployment folder plus \Logs\, ending with a separator so file and folder names can be
	''' appended directly.
	''' </summary>
	Private m_strLogsPath As String
	''' <summary>
	''' Built in New by appending the fixed folder name to the default path with no separator added,
	''' so any separator must already end that path.
	''' </summary>
	Private m_strCustomDeploymentPath As String

	''' <summary>
	''' It will copy the Deployment folder from the working folder and then delete it there.
	''' </summary>
	Public Sub CopyDeploymentFolders(ByVal strWorkingFolder As String, ByVal strAscentPath As String)
		Try
			' Plain concatenation, so strWorkingFolder must end with a separator for this to name
			' a child folder.
			Dim sWorkingFolder As String = strWorkingFolder + c_strCustomizationDeployment

			If My.Computer.FileSystem.DirectoryExists(sWorkingFolder) Then
				' Only version.txt files inside subfolders are renamed, at any depth; one sitting
				' directly in the working folder keeps its name, and the copies reach the
				' destination under the temporary name.
				ChangeFileNames(sWorkingFolder, "version.txt", "version.RsaTmp.txt")

				CopyAll(sWorkingFolder)

				' Renames every version.RsaTmp.txt found in the destination subfolders, so a
				' temporary name left there by an earlier interrupted run is restored as well.
				ChangeFileNames(m_strCustomDeploymentPath, "version.RsaTmp.txt", "version.txt")

				' Runs only after the copy and the rename back succeed; an exception in any
				' earlier step jumps to the catch and leaves the working folder in place for the
				' next call.
				My.Computer.FileSystem.DeleteDirectory(sWorkingFolder, FileIO.DeleteDirectoryOption.DeleteAllContents)
			End If
		Catch ex As Exception
			' Errors are logged, not rethrown, so the caller sees no failure.
			ACIErrorString.LogError(Err.Number, 0, 0, "CustomDeploymentLog.CopyDeploymentFolders", Erl(), Err.Description, False)
		End Try

	End Sub

	''' <summary>
	''' It will copy the Deployment folder and files to the destination
	''' </summary>
	Private Sub CopyAll(ByVal strSourceFolderPath As String)
		' Enumerates only the top level: each subfolder is copied whole by CopyDirectory and each
		' file singly. The destination swaps the source prefix for the deployment folder, so
		' <source>\PackageA becomes <deployment folder>\PackageA. Replace swaps every occurrence
		' and compares case-sensitively by default, so the prefix must match the enumerated path
		' exactly.
		Dim dirInfo As String
		For Each dirInfo In My.Computer.FileSystem.GetDirectories(strSourceFolderPath)
			Dim strDirNew As String

			strDirNew = Replace(dirInfo, strSourceFolderPath, m_strCustomDeploymentPath)

			ACIFileHelper.CopyDirectory(dirInfo, strDirNew)
		Next

		For Each oFileInfo As String In My.Computer.FileSystem.GetFiles(strSourceFolderPath)
			Dim strFileNew As String

			strFileNew = Replace(oFileInfo, strSourceFolderPath, m_strCustomDeploymentPath)

			ACIFileHelper.CopyFile(oFileInfo, strFileNew)
		Next


	End Sub

	''' <summary>
	''' It will temporary rename version.txt file
	''' </summary>
	Private Sub ChangeFileNames(ByVal strSourceDir As String, ByVal strFileName As String, ByVal strChangeName As String)
		Dim i As Integer
		Dim oFilesystem As New KfxFileSys.KfxRobustFilesystem
		Dim arrSubdirectories() As String = Nothing

		' Walks subfolders depth-first, renaming in each subfolder before recursing into it; the
		' starting folder itself is never checked.
		oFilesystem.GetSubdirectories(strSourceDir, "*", arrSubdirectories)
		Dim strStartDir As String = ""
		' An empty result has UBound -1, which ends the recursion at leaf folders.
		If UBound(arrSubdirectories) >= 0 Then
			For i = 0 To UBound(arrSubdirectories)
				strStartDir = ACIFileHelper.PathFix(strSourceDir) & arrSubdirectories(i)
				Dim strVersionFile As String = ACIFileHelper.PathFix(strStartDir) & strFileName
				Dim strChangedFileName As String = ACIFileHelper.PathFix(strStartDir) & strChangeName
				If ACIFileHelper.DoesFileExist(strVersionFile) Then
					' Only the exact file name is moved; folders without it are simply descended
					' into.
					ACIFileHelper.MoveFile(strVersionFile, strChangedFileName)
				End If

				ChangeFileNames(strStartDir, strFileName, strChangeName)
			Next
		End If
	End Sub

	''' <summary>
	''' It will set the upload option.
	''' </summary>
	Public Sub SetLogUploadOption(ByVal oDb As KdoDatabase, ByVal bValue As Boolean)
		Try
			' UploadLogsOption reads this same database property back before each log upload.
			Dim objACISProps As New AcisRProperties

			objACISProps.UploadDeploymentLogs(oDb) = bValue
		Catch ex As Exception
			ACIErrorString.LogError(Err.Number, 0, 0, "CustomDeploymentLog.SetLogUploadOption", Erl(), Err.Description, True)
		End Try
	End Sub

	''' <summary>
	''' It will try to send all deployment logs to Central Site and send VersionInfo file too
	''' </summary>
	Public Sub SendLogsIfNeeded(ByVal oDb As KdoDatabase, ByVal oActivity As clsACIActivityLog, ByVal oInetClient As Remote.ACINetClient, Optional ByVal bInteractive As Boolean = False)
		Try

			' Version info goes first and regardless of the upload option; it catches its own
			' errors, so a failure there does not stop the log upload.
			SendVersionInfoFile(oDb, oActivity, oInetClient, bInteractive)

			If UploadLogsOption(oDb) Then
				Dim sFileToUpload As String

				' Empty when there is no log file, or when it has not changed since the last
				' upload.
				sFileToUpload = GetLogFileToUpload(oDb)
				If Len(sFileToUpload) > 0 Then
					Dim sTid As String


					' The same GUID names the staging folder and identifies the transfer in both
					' FilePut and Action, tying the uploaded files to the server-side action.
					sTid = ACIGlobal.GenerateGuid()

					Dim sSrcPath As String

					sSrcPath = GetUploadSourceFolder(sTid)

					Dim nDestCacheId As Integer
					Dim sPurgeDate As String

					Dim sDstFile As String


					' Copy file to temp since we are going to rename it
					sDstFile = sSrcPath & ACIFileHelper.FileNameFromPath(sFileToUpload)
					ACIFileHelper.CopyFile(sFileToUpload, sDstFile)

					oActivity.LogWrite(ErrorCodes.absStatusSendingDeploymentLogs, 0, "", GetCurrentAciNetClientSiteName(oInetClient))

					'Returns the file cache Id of specified file.
					nDestCacheId = oInetClient.GetFileCacheID(-1)


					' Taken before the transfer, so a log written during the upload ends up newer
					' than the saved time and is sent again next time. It is stored as text in the
					' current culture format and parsed back in GetLogFileToUpload.
					sPurgeDate = Now

					' Sends the whole staging folder, not only the copied file.
					oInetClient.FilePut(sSrcPath, sTid, nDestCacheId, bInteractive)

					oInetClient.Action(ACIFileTransfer.ftAciDispCentralSiteUploadDeploymentLogs, sTid, ACIFileTransfer.ftAciAttrPathLogs, bInteractive, nDestCacheId, Nothing)

					' An exception before this line leaves the staging folder in place and also
					' skips saving the timestamp, so the log is retried on the next call.
					ACIFileHelper.RemoveDir(sSrcPath)

					SaveLastUploadDeploymentLogs(oDb, sPurgeDate)
				End If

			End If
		Catch ex As Exception
			ACIErrorString.LogError(Err.Number, 0, 0, "CustomDeploymentLog.SendLogsIfNeeded", Erl(), Err.Description, True)
		End Try
	End Sub

	''' <summary>
	''' It will send VersionInfo.txt file, it will be always sent.
	''' </summary>
	Public Sub SendVersionInfoFile(ByVal oDb As KdoDatabase, ByVal oActivity As clsACIActivityLog, ByVal oInetClient As Remote.ACINetClient, Optional ByVal bInteractive As Boolean = False)
		Try
			Dim oFilesystem As New KfxFileSys.KfxRobustFilesystem
			Dim strFilePath() As String

			' A missing Versions folder, or one with no .txt files, means nothing to send. No
			' upload time is kept here, so existing files are sent on every call.
			If Not oFilesystem.DirectoryExists(String.Concat(m_strLogsPath, "Versions"), False) Then
				Exit Sub
			End If

			strFilePath = System.IO.Directory.GetFiles(String.Concat(m_strLogsPath, "Versions"), "*.txt")
			If strFilePath.Length = 0 Then Exit Sub

			Dim sTid As String

			sTid = ACIGlobal.GenerateGuid()

			Dim sSrcPath As String

			sSrcPath = GetUploadSourceFolder(sTid)

			Dim nDestCacheId As Integer

			Dim sDstFile As String
			' Every .txt file goes into the one staging folder and is uploaded in a single
			' FilePut.
			For Each sLocalFile As String In strFilePath
				' Copy file to temp since we are going to rename it
				sDstFile = sSrcPath & ACIFileHelper.FileNameFromPath(sLocalFile)
				ACIFileHelper.CopyFile(sLocalFile, sDstFile)
			Next

			oActivity.LogWrite(ErrorCodes.absStatusSendingVersionInfo, 0, "", GetCurrentAciNetClientSiteName(oInetClient))


			'Returns the file cache Id of specified file.
			nDestCacheId = oInetClient.GetFileCacheID(-1)

			oInetClient.FilePut(sSrcPath, sTid, nDestCacheId, bInteractive)

			oInetClient.Action(ACIFileTransfer.ftAciDispCentralSiteUploadVersionInfo, sTid, ACIFileTransfer.ftAciAttrPathLogs, bInteractive, nDestCacheId, Nothing)

			ACIFileHelper.RemoveDir(sSrcPath)
		Catch ex As Exception
			ACIErrorString.LogError(Err.Number, 0, 0, "CustomDeploymentLog.SendVersionInfoFile", Erl(), Err.Description, True)
		End Try
	End Sub


	Private Function GetUploadSourceFolder(ByVal strTID As String) As String
		Dim strSourcePath As String
		' The trailing separator lets callers append a file name directly.
		strSourcePath = Registry.GetAscentLocalPath() & strTID & "\"
		Using objLog As New KDBLog
			objLog.ReturnValue = strSourcePath
		End Using
		GetUploadSourceFolder = strSourcePath
	End Function


	Private Function GetLogFileToUpload(ByVal oDb As KdoDatabase) As String
		Dim oFilesystem As New KfxFileSys.KfxRobustFilesystem

		If Not oFilesystem.DirectoryExists(m_strLogsPath, False) Then
			GetLogFileToUpload = ""
			Exit Function
		End If

		Dim strLogFilename As String
		' yyMM with the invariant culture gives four digits, a two-digit year then the month. The
		' current month's log is preferred, then last month's; DateAdd carries January back to
		' December of the prior year.
		strLogFilename = m_strLogsPath & "Deployed" & Now.ToString("yyMM", Globalization.CultureInfo.InvariantCulture) & ".txt"
		If Not oFilesystem.FileExists(strLogFilename, False) Then
			strLogFilename = m_strLogsPath & "Deployed" & DateAdd(DateInterval.Month, -1, Now).ToString("yyMM", Globalization.CultureInfo.InvariantCulture) & ".txt"
			If Not oFilesystem.FileExists(strLogFilename, False) Then
				GetLogFileToUpload = ""
				Exit Function
			End If
		End If

		Dim sFileToSend As String = strLogFilename

		Dim objACISProps As New AcisRProperties
		Dim sLastUpload As String

		sLastUpload = objACISProps.LastUploadDeploymentLogs(oDb)

		Dim dLastUpload As Date

		' An empty stored value means no upload has been recorded, so the file is sent. Otherwise
		' the string is converted to Date using the current culture; a write time strictly older
		' than it skips the file, while an equal time still sends it.
		If Len(sLastUpload) > 0 Then
			dLastUpload = sLastUpload
			If oFilesystem.GetLastWriteTime(strLogFilename) < dLastUpload Then
				sFileToSend = ""
			End If
		End If

		GetLogFileToUpload = sFileToSend
	End Function

	Private Function UploadLogsOption(ByVal oDb As KdoDatabase) As Boolean
		Dim objACISProps As New AcisRProperties

		Return objACISProps.UploadDeploymentLogs(oDb)
	End Function

	Private Sub SaveLastUploadDeploymentLogs(ByVal oDb As KdoDatabase, ByVal strLastUpload As String)
		Dim objACISProps As New AcisRProperties

		objACISProps.LastUploadDeploymentLogs(oDb) = strLastUpload
	End Sub

	Private Function GetCurrentAciNetClientSiteName(ByVal oInetClient As Remote.ACINetClient) As String
		' A missing client yields an empty site name in the status message rather than an error.
		If oInetClient Is Nothing Then
			GetCurrentAciNetClientSiteName = ""
		Else
			GetCurrentAciNetClientSiteName = oInetClient.CentralSiteName
		End If
	End Function

	Public Sub New()
		Dim sAscentPath As String = Registry.GetAscentDefaultPath()

		m_strCustomDeploymentPath = sAscentPath + c_strCustomizationDeployment
		m_strLogsPath = m_strCustomDeploymentPath + "\Logs\"
	End Sub

End Class
