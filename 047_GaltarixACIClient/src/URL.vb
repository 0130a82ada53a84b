' Holds an HTTP or HTTPS address as separate parts (secure flag, host, port, path) and rebuilds or
' parses the full string through Str. Setting Str splits the input into protocol, host and path
' and hands host-with-port to Host, which splits off the port. Reading Str joins the parts, adding
' the port only when one was set explicitly. A port of zero means none was given, and Port then
' reports 443 or 80 from the secure flag.
Imports Galtarix.ACIServer

Public Class URL
	Private Const THIS_FILE As String = "clsURL"

	Public Sub New()
	End Sub

#Region "Protected Variables"
	Private Const m_strPROTOCOL_HTTP As String = "http:"
	Private Const m_strPROTOCOL_HTTPS As String = "https:"
	Private Const INTERNET_DEFAULT_HTTP_PORT As Short = 80
	Private Const INTERNET_DEFAULT_HTTPS_PORT As Short = 443

	Private m_bSecure As Boolean
	Private m_strHost As String
	Private m_lPort As Integer
	Private m_strPath As String
#End Region

	Property Protocol() As String
		Get
			If m_bSecure Then
				Protocol = m_strPROTOCOL_HTTPS
			Else
				Protocol = m_strPROTOCOL_HTTP
			End If
		End Get
		Set(ByVal strProtocol As String)
			' Compares case-insensitively against "http:" and "https:", colon included; anything
			' else is logged as run-time error 380 and leaves the secure flag as it was.
			Select Case LCase(strProtocol)
				Case m_strPROTOCOL_HTTP
					Me.m_bSecure = False
				Case m_strPROTOCOL_HTTPS
					Me.m_bSecure = True
				Case Else
					ACIErrorString.LogError(380, 0, 0, _
							"clsURL.Protocol Let", 0, ErrorToString(380), True)
			End Select
		End Set
	End Property

	Property IsSecure() As Boolean
		Get
			IsSecure = m_bSecure
		End Get
		Set(ByVal val As Boolean)
			m_bSecure = val

			Using objLog As New KDBLog
				objLog.ReturnValue = m_bSecure
			End Using

		End Set
	End Property

	Property Host() As String
		Get
			Host = m_strHost
		End Get
		Set(ByVal newHost As String)
			Dim lIndex As Integer

			' Splits at the first colon, so "server:8080" gives host server and port 8080. A
			' non-numeric port makes CInt throw, and an out-of-range value raises
			' absErrorInvalidURL with the current Str in the message. Without a colon, the stored
			' port is kept.
			lIndex = InStr(1, newHost, ":")
			If lIndex = 0 Then
				m_strHost = newHost
			Else
				m_strHost = Left(newHost, lIndex - 1)
				Dim strPort As String = Mid(newHost, lIndex + 1)
				If CInt(strPort) >= 0 And CInt(strPort) <= 65535 Then
					m_lPort = CInt(strPort)
				Else
					Err.Raise(ErrorCodes.absErrorInvalidURL, "clsURL.Host Let", ACIErrorString.ReplaceString(ErrorCodes.absErrorInvalidURL, Str))
				End If
			End If

			Using objLog As New KDBLog
				objLog.ReturnValue = m_strHost
			End Using

		End Set
	End Property

	Property Path() As String
		Get
			Path = m_strPath
		End Get
		Set(ByVal newPath As String)
			m_strPath = newPath

			Using objLog As New KDBLog
				objLog.ReturnValue = m_strPath
			End Using

		End Set
	End Property

	Property Port() As Integer
		Get
			If m_lPort <> 0 Then
				Port = m_lPort
			ElseIf m_bSecure Then
				Port = INTERNET_DEFAULT_HTTPS_PORT
			Else
				Port = INTERNET_DEFAULT_HTTP_PORT
			End If
		End Get
		Set(ByVal newPort As Integer)
			'This property only handles the situation where a non-standard port number
			'is in effect. The extra code in Get makes sure we know the correct default
			'port. We do not set the standard port numbers here in order not to confuse
			'the default port which should NOT be entered into the URL.
			m_lPort = newPort

			Using objLog As New KDBLog
				objLog.ReturnValue = m_lPort
			End Using

		End Set
	End Property

	Property Str() As String
		Get
			Dim strURL As String

			strURL = Me.Protocol & "//" & Me.Host
			' Tests the field rather than Port, so default ports never appear in the string.
			If m_lPort <> 0 Then
				strURL = strURL & ":" & CStr(Me.Port)
			End If
			If Len(Me.Path) Then
				' Adds a slash only when neither side has one; if both do, the double slash is
				' kept.
				If Right(strURL, 1) <> "/" And Left(Path, 1) <> "/" Then
					strURL = strURL & "/"
				End If
				strURL = strURL & Me.Path
			End If
			Str = strURL
		End Get
		Set(ByVal strInput As String)
			Dim lIndex As Integer
			Dim lPrevIndex As Integer

			If String.IsNullOrEmpty(strInput) Then Exit Property

			Try
				lIndex = InStr(1, strInput, ":")
				If lIndex = 0 Then
					If Len(strInput) Then
						Me.Protocol = strInput
					End If
				Else
					Me.Protocol = Left(strInput, lIndex)
				End If

				lPrevIndex = InStr(Math.Max(lIndex, 1), strInput, "//")
				If lPrevIndex > 0 Then
					lPrevIndex = lPrevIndex + 2
				Else
					lPrevIndex = lIndex + 1
				End If
				' Clears any old port before Host runs, so an address without a port falls back to
				' the default.
				m_lPort = 0
				lIndex = InStr(lPrevIndex, strInput, "/")
				Me.Host = Mid(strInput, lPrevIndex, If(lIndex = 0, Len(strInput), Math.Abs(lIndex - lPrevIndex)))
				If lIndex = 0 Then
					Me.Path = ""
				Else
					Me.Path = Mid(strInput, lIndex)
				End If

				Using objLog As New KDBLog
					objLog.ReturnValue = Me.Str
				End Using

			Catch ex As Exception
				' Any parse exception, including a bad port thrown from Host, is logged here with
				' the input text.
				ACIErrorString.LogError(ErrorCodes.absErrorInvalidURL, Err.Number, 0, _
							"clsURL.URL Let", Erl(), ACIErrorString.ReplaceString(ErrorCodes.absErrorInvalidURL, strInput), True)
			End Try
		End Set
	End Property
End Class
