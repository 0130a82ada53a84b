' Shared logging for release scripts: each message goes to Trace listeners when the
' TraceLevelSwitch level admits it, and error-level messages also go to the host's LogError
' through whichever release object InitReleaseData or InitReleaseSetupData set. Call one of those
' Init methods first; with neither set, error entries reach only Trace and dialogs get no caption.
' Every Log overload sets the shared _isILoggableException flag and then calls WriteToLog, which
' uses it to decide whether to look up the calling method.
Imports System
Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports System.Reflection
Imports System.Xml.XPath
Imports Galtarix.ReleaseLib

Public Class Logger
	''' <summary>
	''' Its level, taken from the application configuration, gates every Trace.WriteLine in
	''' WriteToLog but not the host LogError path.
	''' </summary>
	Private Shared _traceLevelSwitch As TraceSwitch = New TraceSwitch("TraceLevelSwitch", "Trace Switch that determines the logging level")
	Private Shared _releaseData As IReleaseDataNet
	Private Shared _releaseSetupData As IReleaseSetupDataNet
	''' <summary>
	''' Hand-off from the Log overloads to WriteToLog: True means the text is an exception's
	''' Details, so no caller lookup is done.
	''' </summary>
	Private Shared _isILoggableException As Boolean
	Private Shared _releaseScriptName As String

	Public Enum TraceLevel
		[Error] = 1
		Warning = 2
		Info = 3
		Verbose = 4
	End Enum

	''' <summary>
	''' Both Init methods overwrite the shared script name, used as dialog caption and as a field of
	''' formatted error and warning lines; the last call wins.
	''' </summary>
	Public Shared Sub InitReleaseData(releaseDataObj As IReleaseDataNet, scriptName As String)
		_releaseScriptName = scriptName
		_releaseData = releaseDataObj
	End Sub

	Public Shared Sub InitReleaseSetupData(releaseSetupDataObj As IReleaseSetupDataNet, scriptName As String)
		_releaseScriptName = scriptName
		_releaseSetupData = releaseSetupDataObj
	End Sub

	Public Shared Sub Log(messageDescription As String, errorNumber As Integer,
	                      displayDialog As Boolean, traceLevel As TraceLevel)
		_isILoggableException = False
		WriteToLog(messageDescription, errorNumber, displayDialog, traceLevel)
	End Sub

	Public Shared Sub Log(messageDescription As String, displayDialog As Boolean, traceLevel As TraceLevel)
		_isILoggableException = False
		WriteToLog(messageDescription, 0, displayDialog, traceLevel)
	End Sub

       ''' <summary>
       ''' An ILoggableException logs its Details, which for TAPLibException is ToString plus
       ''' offending item lines; any other exception logs only Message.
       ''' </summary>
       Public Shared Sub Log(exception As Exception, displayDialog As Boolean, traceLevel As TraceLevel)
           If TypeOf exception Is ILoggableException Then
               Dim loggableException As ILoggableException = CType(exception, ILoggableException)
               _isILoggableException = True

               WriteToLog(loggableException.Details, 0, displayDialog, traceLevel)
           Else
               _isILoggableException = False

               WriteToLog(exception.Message, 0, displayDialog, traceLevel)
           End If
       End Sub

	Private Shared Sub WriteToLog(messageDescription As String, errorNumber As Integer,
	                              displayDialog As Boolean, traceLevel As TraceLevel)
		' Stays Nothing for ILoggableException messages, so their formatted line has an empty
		' method field.
		Dim callerInfo As String = Nothing
		If (Not _isILoggableException) Then
			GetCallerInfo(callerInfo)
		End If

		Select Case traceLevel
			Case traceLevel.Error
				' The host log is attempted at Error level whatever the switch says; LogAscent
				' returns early when no release object is set.
				LogAscent(messageDescription, errorNumber, callerInfo)
				If _traceLevelSwitch.Level <> System.Diagnostics.TraceLevel.Off Then
					CheckOutputDirectoryExists()
					Trace.WriteLine(FormatMessage(messageDescription, callerInfo))
				End If
				If displayDialog Then
					MessageBox.Show(messageDescription, _releaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Error)
				End If
				Exit Select
			Case traceLevel.Warning
				' Warnings are traced when the switch is Warning, Info or Verbose, so a switch at
				' Error or Off suppresses them.
				If _traceLevelSwitch.Level = System.Diagnostics.TraceLevel.Warning Or _
				   _traceLevelSwitch.Level = System.Diagnostics.TraceLevel.Info Or _
				   _traceLevelSwitch.Level = System.Diagnostics.TraceLevel.Verbose Then
					CheckOutputDirectoryExists()
					Trace.WriteLine(FormatMessage(messageDescription, callerInfo))
				End If
				If displayDialog Then
					MessageBox.Show(messageDescription, _releaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
				End If
				Exit Select
			' Info and Verbose lines use the short "----> " format without time or caller, and
			' never show a dialog even when displayDialog is True.
			Case traceLevel.Info
				If _traceLevelSwitch.Level = System.Diagnostics.TraceLevel.Info Or _
				   _traceLevelSwitch.Level = System.Diagnostics.TraceLevel.Verbose Then
					CheckOutputDirectoryExists()
					Trace.WriteLine(FormatMessage(messageDescription))
				End If
				Exit Select
			Case traceLevel.Verbose
				If _traceLevelSwitch.Level = System.Diagnostics.TraceLevel.Verbose Then
					CheckOutputDirectoryExists()
					Trace.WriteLine(FormatMessage(messageDescription))
				End If
				Exit Select
		End Select
	End Sub

	Private Shared Sub CheckOutputDirectoryExists()
		Dim logOutputDir As String

		' The config file is parsed again before every trace write; its path is the install
		' directory plus /bin/Release.exe.config.
		Dim doc As New XPathDocument(GeneralUtil.GetACInstallDir() & "/bin/Release.exe.config")
		Dim nav As XPathNavigator = doc.CreateNavigator()

		' Only the text-file listener named ReleaseScriptListener counts, and the first match is
		' used.
		Const nodeXPathExpression As String =
			      "/configuration/system.diagnostics/trace/listeners/add[@name=""ReleaseScriptListener"" and @type=""System.Diagnostics.TextWriterTraceListener""]"

		Dim nodeIt As XPathNodeIterator = nav.Select(nodeXPathExpression)
		nodeIt.MoveNext()


		Dim currentNode As XPathNavigator = nodeIt.Current
		' initializeData holds the log file path; the directory is everything before the last
		' backslash or slash, e.g. "C:\Logs\release.log" gives "C:\Logs". A bare file name
		' uses the current directory.
		logOutputDir = currentNode.GetAttribute("initializeData", "")

		If (Not (logOutputDir.Equals(String.Empty))) Then
			Dim posOfSlash As Integer = logOutputDir.LastIndexOfAny(New Char() {"\"c, "/"c})
			Dim logDirName As String = If(posOfSlash < 0, ".", logOutputDir.Substring(0, posOfSlash))

			' Check if the path is present
			Try
				If (Not Directory.Exists(logDirName)) Then
					' Directory doesn't exist so create it
					Directory.CreateDirectory(logDirName)
				End If
			Catch e As Exception
				' A directory that cannot be created is reported to the host log and not rethrown,
				' so the caller's Trace.WriteLine still runs.
				LogAscent(
					String.Format(
					"Cannot create the log output directory {0}.  Exception details:  {1}", logDirName, e.Message),
					0, "TAPCommon.TAPLib.Logger.CheckOutputDirectoryExists()")
			End Try
		Else
			LogAscent(
				"Cannot find the log output directory in the application configuration file.",
				0, "TAPCommon.TAPLib.Logger.CheckOutputDirectoryExists()")
		End If

	End Sub

	Private Shared Sub GetCallerInfo(ByRef caller As String)
		' the param passed is 3  because GetCallerInfo is called from
		' one of the Log functions which internally call WriteToLog(),
		' which in turn calls GetCallerInfo()

		Dim stkFrame As StackFrame = New StackFrame(3, True)
		Dim methodType As String = stkFrame.GetMethod().ReflectedType.FullName
		Dim methodName As String = stkFrame.GetMethod().Name
		caller = methodType & "." & methodName
	End Sub

	Private Shared Function FormatMessage(messageDescription As String) As String
		Return "----> " + messageDescription
	End Function

	Private Shared Function FormatMessage(messageDescription As String, methodName As String) As String
		' Yields "<current date-time>, <script name>, <method>, <message>".
		Dim logMessage As String = Now & ", " & _releaseScriptName & ", " _
		                           & methodName & ", " & messageDescription
		Return logMessage
	End Function

	Private Shared Sub LogAscent(messageDescription As String, errorNumber As Integer, methodName As String)
		Dim logMessageToAscent As String
		Dim scriptModuleName As String = Assembly.GetExecutingAssembly().GetName().Name

		If _releaseData Is Nothing And _releaseSetupData Is Nothing Then Return

		' Long text is split into 800-character pieces, one LogError call each. A 2000-character
		' message gives pieces at 1, 801 and 1601 of 800, 800 and 400 characters, and the later
		' pieces are prefixed "Message Continued: ". An empty message makes no call.
		For i As Integer = 1 To Len(messageDescription) Step 800
			If i = 1 Then
				logMessageToAscent = Mid(messageDescription, i, 800)
			Else
				logMessageToAscent = "Message Continued: " & Mid(messageDescription, i, 800)
			End If

			If Not _releaseData Is Nothing Then
				_releaseData.LogError(errorNumber, 0, 0, logMessageToAscent, _
				                      scriptModuleName & ":" & methodName, 0)
			Else
				If Not _releaseSetupData Is Nothing Then
					_releaseSetupData.LogError(errorNumber, 0, 0, logMessageToAscent, _
					                           scriptModuleName & ":" & methodName, 0)
				End If
			End If
		Next
	End Sub

	Public Shared Sub Close()
		' Flushes and closes the Trace listeners, so call it once the script has finished logging.
		Trace.Close()
	End Sub
End Class
