Imports System.Runtime.InteropServices
Imports System.Timers
Imports System.Windows.Forms
Imports Galtarix.Capture.SDK.CustomModule
Imports Galtarix.ACConfiguration
Imports Galtarix.RENLETEC.Xml
Imports System.Drawing

''' <summary>
''' Monitor user idleness
''' </summary>
Public Class MonitorMgr
	Implements IDisposable

	Public Const WM_QUERYENDSESSION As Integer = &H11
	Public Const ENDSESSION_CLOSEAPP As Integer = &H1
	Public Const ENDSESSION_LOGOFF As Integer = &H80000000

	''' <summary>
	''' Gets the active window handle
	''' </summary>
	''' <returns>active window handle</returns>
	' The user32/kernel32 calls are managed methods: window handles and messages are Windows-only,
	' so there is no active or foreground window and a message gets no answer.
	Public Shared Function GetActiveWindow() As IntPtr
		Return IntPtr.Zero
	End Function

	''' <summary>
	''' Retrieves the identifier of the thread that created the specified window
	''' and, optionally, the identifier of the process that created the window
	''' </summary>
	''' <param name="hwnd">HWND</param>
	''' <param name="lpdwProcessId">process id</param>
	''' <returns></returns>
	' The windows that this process can see are its own.
	Public Shared Function GetWindowThreadProcessId(ByVal hwnd As IntPtr, ByRef lpdwProcessId As Integer) As Integer
		lpdwProcessId = Diagnostics.Process.GetCurrentProcess().Id
		Return Threading.Thread.CurrentThread.ManagedThreadId
	End Function

	''' <summary>
	''' retrieves a handle to the foreground window
	''' </summary>
	''' <returns></returns>
	Public Shared Function GetForegroundWindow() As IntPtr
		Return IntPtr.Zero
	End Function

	''' <summary>
	''' GetTickCount
	''' </summary>
	''' <returns>number of ticks</returns>
	Public Shared Function GetTickCount() As Integer
		Return Environment.TickCount
	End Function

	''' <summary>
	''' Sends a message to the specified windo
	''' </summary>
	''' <param name="hWnd">specified window handle</param>
	''' <param name="Msg">message identifier</param>
	''' <param name="wParam"></param>
	''' <param name="lParam"></param>
	''' <returns></returns>
	Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
		Return IntPtr.Zero
	End Function

	''' <summary>
	''' Timer Elapsed handlers run on a thread-pool thread, so this event is raised off the UI
	''' thread.
	''' </summary>
	Public Event OnSessionTimeOut As TimeoutEventHandler(Of TimeoutEventArg)

	''' <summary>
	''' Time in milliseconds: 120000 is 2 minutes. The constructor gives Timer2 this value
	''' before the configuration is read, which is why OnTimedEvent1 assigns the interval again.
	''' </summary>
	Private TimeOut2 As Integer = 120000
	Const SleepTime As Integer = 1
	Private m_nSleepTime As Integer = SleepTime
	Private m_bDisposedValue As Boolean = False
	Private m_Timer1 As New System.Timers.Timer
	Private m_Timer2 As New System.Timers.Timer
	Private WithEvents m_Hook As CMHook
	''' <summary>
	''' The idle limit, in seconds.
	''' </summary>
	Private m_WaitingTime As Integer = 120
	Private m_hWnd As IntPtr = IntPtr.Zero
	Private m_bShownMsg As Boolean = False
	Private m_NativeWnd As NativeWndListener
	Private m_TickCount As Integer = 0

	''' <summary>
	''' constructor
	''' </summary>
	Public Sub New()
		' Timer1 polls for idleness once a second. Timer2 is a one-shot sign-out countdown.
		m_Timer1.AutoReset = True
		m_Timer1.Interval = 1000
		m_Timer1.Enabled = False
		AddHandler m_Timer1.Elapsed, New _
		System.Timers.ElapsedEventHandler(AddressOf OnTimedEvent1)

		m_Timer2.AutoReset = False
		m_Timer2.Interval = TimeOut2
		m_Timer2.Enabled = False
		AddHandler m_Timer2.Elapsed, New _
		System.Timers.ElapsedEventHandler(AddressOf OnTimedEvent2)

		ReadWaitTimeOutConfig()

		m_Hook = New CMHook
	End Sub

	''' <summary>
	''' reads the WaitTimeOut configuration
	''' </summary>
	Private Sub ReadWaitTimeOutConfig()
		Dim cf As New ACConfig
		Dim Config As New DataElement
		Dim strXMLElem As DataElement
		Dim nDefault As Integer = 120000
		Dim oCultureInfo As System.Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
		cf.Initialize("", "")
		Config.SetXmlString(cf.Read())
		' TimeoutWarningDuration is in minutes, for example 5 gives 300000 ms. Values below 1
		' become 2 minutes, and unparsable text gives 120000.
		strXMLElem = (Config.FindSingleChildElementByName("TimeoutWarningDuration"))
		If Not (strXMLElem.IsNull) Then
			Dim nt = 0
			Try
				nt = Integer.Parse(strXMLElem.ElementText, oCultureInfo)
				If (nt < 1) Then
					nt = 2
				End If
				TimeOut2 = nt * 60 * 1000
			Catch
				TimeOut2 = nDefault
			End Try
		Else
			TimeOut2 = nDefault
		End If

		Dim nSleepDefault As Integer = 1000
		' TimeoutSleepDuration is in seconds. Values below 1 become 1, and unparsable text
		' keeps the current 1 second.
		strXMLElem = Config.FindSingleChildElementByName("TimeoutSleepDuration")
		If Not (strXMLElem.IsNull) Then
			Dim nTime = 1
			Try
				nTime = Integer.Parse(strXMLElem.ElementText, oCultureInfo)
				If (nTime < 1) Then
					nTime = 1
				End If
				m_nSleepTime = nTime
			Catch
			End Try
		End If
	End Sub

	''' <summary>
	''' initialize the custom sub-class of the System.Windows.Forms.NativeWindow class
	''' that listens for window messages. This class provides a low-level encapsulation
	''' of a window handle and a window procedure (the FunctionName WndProc is commenly used).
	''' This class assign a window handle to itself, providing automatic release when the
	''' WM_DESTROY message is retrieved or the application domain is unloaded.
	''' </summary>
	''' <remarks>
	''' an object derived from NativeWindow will create "hooked up" to a particular window
	''' handle and should listen to messages sent to that window handle via the WndProc.
	''' Inside of the WndProc will be our intended code for handling for messages, but we
	''' will also have the ability to pass the message to the original or default WndProc
	''' after our message has been handled.
	''' </remarks>
	Private Sub InitNativeWnd()
		Dim wnd As IntPtr
		Dim mProcess As Diagnostics.Process = Diagnostics.Process.GetCurrentProcess()
		' A handle given through StartMonitor or AssignHandle takes precedence over the
		' process main window.
		If Not (m_hWnd = IntPtr.Zero) Then
			wnd = m_hWnd
		Else
			wnd = mProcess.MainWindowHandle
		End If

		' the wnd could be zero when the client application is a COM component
		' which doesn't have UI. otherwise always create this hidden window
		' to listen to some window messages.
		If Not (wnd = IntPtr.Zero) Then
			If Not (m_NativeWnd Is Nothing) Then m_NativeWnd.ReleaseHandle()
			m_NativeWnd = New NativeWndListener(wnd)
		End If
	End Sub

	''' <summary>
	''' starts the monitoring
	''' </summary>
	''' <param name="waitingTime">waiting time in seconds</param>
	Public Sub StartMonitor(ByVal waitingTime As Integer)
		m_WaitingTime = waitingTime
		' TickCount returns the number of milliseconds that have elapsed since the system was started.
		m_TickCount = Environment.TickCount()
		m_Hook.StartHook()
		m_Timer1.Enabled = True
		InitNativeWnd()
	End Sub

	''' <summary>
	''' starts the monitoring
	''' </summary>
	''' <param name="waitingTime">waiting time in seconds</param>
	''' <param name="hWnd">window handle</param>
	Public Sub StartMonitor(ByVal waitingTime As Integer, ByVal hWnd As IntPtr)
		m_WaitingTime = waitingTime
		m_TickCount = Environment.TickCount()
		m_Hook.StartHook()
		m_Timer1.Enabled = True
		' The handle is stored before InitNativeWnd, so the listener attaches to this window.
		m_hWnd = hWnd
		InitNativeWnd()
	End Sub

	''' <summary>
	''' ends the monitoring
	''' </summary>
	Public Sub EndMonitor()
		m_Hook.EndHook()
		m_Timer1.Enabled = False
		m_Timer2.Enabled = False
		If Not (m_NativeWnd Is Nothing) Then
			m_NativeWnd.ReleaseHandle()
			m_NativeWnd = Nothing
		End If
	End Sub

	''' <summary>
	''' determine whether the application is active and receiving its input.
	''' </summary>
	Public Overloads Shared Function IsProcessActivated() As Boolean
		Dim ActiveWindowHandle As IntPtr = GetForegroundWindow()
		Dim mProcess As Diagnostics.Process = Diagnostics.Process.GetCurrentProcess()
		Dim procId As Integer
		GetWindowThreadProcessId(ActiveWindowHandle, procId)
		' False when the foreground window belongs to another process, so input given to other
		' applications never resets the idle clock.
		Return procId.Equals(mProcess.Id)
	End Function

	''' <summary>
	''' assigns a handle (to a window) to the module's native window.
	''' in our case, this handle is the message forms' handle which handles
	''' all the messages send by other applications
	''' </summary>
	Public Sub AssignHandle(ByVal hWnd As IntPtr)
		Dim procId As Integer
		Dim mProcess As Diagnostics.Process = Diagnostics.Process.GetCurrentProcess()
		' Handles owned by another process are ignored without an error.
		If (GetWindowThreadProcessId(hWnd, procId) <> 0).Equals(True) And procId.Equals(mProcess.Id) Then
			' assign a handle
			m_hWnd = hWnd
			InitNativeWnd()
		End If
	End Sub

#Region "Timer events"
	''' <summary>
	''' run when the real operation period ends
	''' </summary>
	Private Sub OnTimedEvent1(ByVal source As Object, ByVal e As ElapsedEventArgs)
		Dim dt As TimeSpan = TimeSpan.FromMilliseconds(Environment.TickCount() - m_TickCount)
		' Rounded to whole seconds, for example 125400 ms gives 125.
		Dim nSecondsPassed As Integer = CType(dt.Ticks / TimeSpan.TicksPerSecond, Integer)
		If (nSecondsPassed > m_WaitingTime) Then
			' Timer1 stops, so the warning is raised once per idle period while Timer2 counts
			' down to sign-out.
			m_Timer1.Enabled = False
			If (m_NativeWnd Is Nothing) Then InitNativeWnd()
			' display the message to the user so that she/he can make a decision
			' whether to stay in the client application or not
			m_Timer2.Interval = TimeOut2
			m_Timer2.Enabled = True
			If (m_bShownMsg.Equals(False)) Then
				' For example, 120000 ms gives 2.
				Dim nMinutesTimeOut As Integer = CType(TimeOut2 / 60000, Integer)
				Dim tevt As New TimeoutEventArg(False, nMinutesTimeOut)
				' While this flag is set, hook input cannot reset the timers. The message sent
				' below is 1174 = WM_USER + 150, and SendMessage waits until the listener's
				' message box is closed.
				m_bShownMsg = True
				' generate an event to the user to dispaly the timeout condition
				RaiseEvent OnSessionTimeOut(tevt)
				' if the event isn't intervened by user to cancel the timeout operation
				If (tevt.Processed.Equals(False)) AndAlso Not (m_NativeWnd Is Nothing) Then
					' tell the client to display a message
					SendMessage(m_NativeWnd.Handle, NativeWndListener.WM_TIMEOUT_MSG, CType(nMinutesTimeOut, IntPtr), CType(0, IntPtr))
				End If
				m_bShownMsg = False
			End If
		End If
	End Sub

	''' <summary>
	''' run when the idle operation period ends
	''' </summary>
	Private Sub OnTimedEvent2(ByVal source As Object, ByVal e As ElapsedEventArgs)
		Dim mProcess As Diagnostics.Process = Diagnostics.Process.GetCurrentProcess()
		Dim wnd As IntPtr
		If (m_hWnd <> IntPtr.Zero) Then
			wnd = m_hWnd
		Else
			wnd = mProcess.MainWindowHandle
		End If

		' Idle polling stops while the client is asked whether it can close.
		m_Timer1.Enabled = False
		' send message WM_QUERYENDSESSION to client to ask it whether it can be closed.
		' N.B.: the sending message will be timeout after "client countdown time" + XX milliseconds
		' (the value is stored in the registry "HungAppTimeout"). If the timeout
		' occurs, we don't do anything and still wait to kill it by the system.
		Dim hResult As Boolean = (CType(SendMessage(wnd, WM_QUERYENDSESSION, CType(0, IntPtr), CType(0, IntPtr)), Integer) <> 0)
		' A nonzero reply means the client agrees. The process then sleeps m_nSleepTime
		' seconds before it is killed. A zero reply starts a full new idle period.
		If (hResult.Equals(True)) Then
			GC.Collect()
			System.Threading.Thread.Sleep(m_nSleepTime * 1000)
			' the agreement is made here because we are going to close this application
			mProcess.Kill()
		Else
			ResetTimer()
		End If
	End Sub
#End Region

	''' <summary>
	''' reset timers
	''' </summary>
	Private Sub ResetTimer()
		' This restarts the idle clock and cancels any pending sign-out countdown.
		m_TickCount = Environment.TickCount()
		m_Timer1.Interval = 1000
		m_Timer1.Enabled = True
		m_Timer2.Enabled = False
	End Sub

#Region "m_Hook events"
	Private Sub m_Hook_MouseEvent(ByVal ptLocat As Drawing.Point) Handles m_Hook.MouseEvent
		' Input is ignored while the warning is being shown, or while another process has the
		' foreground.
		If (IsProcessActivated() And (Not m_bShownMsg)) Then
			ResetTimer()
		End If
	End Sub

	Private Sub m_Hook_KeyEvent(ByVal sender As Object, ByVal e As KeyEventArgs) Handles m_Hook.KeyEvent
		If (IsProcessActivated() And (Not m_bShownMsg)) Then
			ResetTimer()
		End If
	End Sub
#End Region

	Protected Sub Dispose(ByVal disposing As Boolean)
		If (Not (Me.m_bDisposedValue)) Then
			If disposing Then
				' The hook is ended and then disposed.
				Using (m_Hook)
					m_Hook.EndHook()
				End Using
				m_Timer1.Enabled = False
				m_Timer2.Enabled = False
				m_Timer1.Dispose()
				m_Timer2.Dispose()
				If Not (m_NativeWnd Is Nothing) Then
					m_NativeWnd.ReleaseHandle()
					m_NativeWnd = Nothing
				End If
			End If
		End If
		Me.m_bDisposedValue = True
	End Sub

	Public Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
End Class
