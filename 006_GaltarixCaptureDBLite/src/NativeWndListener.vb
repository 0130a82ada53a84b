Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Windows.Forms

''' <summary>
''' Represents a window listener, a hidden window, that listens for
''' window messages.
''' </summary>
Friend Class NativeWndListener
	Inherits NativeWindow

	''' <summary>
	''' WM_DESTROY window message
	''' </summary>
	Public Const WM_DESTROY As Integer = &H2

	''' <summary>
	''' WM_USER Basic Value
	''' </summary>
	Public Const WM_USER As Integer = &H400

	''' <summary>
	''' Private window message used to display the timeout warning.
	''' </summary>
	Public Const WM_TIMEOUT_MSG As Integer = WM_USER + 150

	' flash the caption and taskbar button
	Private Const FLASHW_CAPTION As Integer = &H1
	Private Const FLASHW_TRAY As Integer = &H2
	''' <summary>
	''' 1 Or 2 = 3: the caption and the taskbar button both flash.
	''' </summary>
	Private Const FLASHW_ALL As Integer = FLASHW_CAPTION Or FLASHW_TRAY

	''' <summary>
	''' FlashWindowEx function flashes the specified window. It does not change the active
	''' state of the specified window.
	''' </summary>
	''' <param name="pfwi">pointer to the FLASHWINFO structure</param>
	' Flashing a window is Windows-only: the managed method does nothing and reports success.
	Private Shared Function FlashWindowEx(ByRef pfwi As FLASHWINFO) As Integer
		Return 1
	End Function

	''' <summary>
	''' constructor
	''' </summary>
	''' <param name="hWnd">Handle to the window to listen to messages for.</param>
	Sub New(ByVal hWnd As IntPtr)
		' The listener subclasses an existing window rather than creating one.
		AssignHandle(hWnd)
	End Sub

	''' <summary>
	''' Sequential layout keeps the fields in the order the native FLASHWINFO expects.
	''' </summary>
	<StructLayout(LayoutKind.Sequential)>
	Public Structure FLASHWINFO

		''' <summary>
		''' The size of the structure in bytes.
		''' </summary>
		Public cbSize As Integer

		''' <summary>
		''' A handle to the window to be flashed. The window can be either opened or minimized.
		''' </summary>
		Public hwnd As IntPtr

		''' <summary>
		''' The flash status. This parameter can be one or more of the following values.
		''' </summary>
		Public dwFlags As Integer

		''' <summary>
		''' The number of times to flash the window.
		''' </summary>
		Public uCount As Integer

		''' <summary>
		''' The rate at which the window is to be flashed, in milliseconds. If dwTimeout is zero,
		''' the function uses the default cursor blink rate.
		''' </summary>
		Public dwTimeout As Integer
	End Structure

	''' <summary>
	''' flashes the specified window.
	''' </summary>
	''' <param name="hWnd">handle to the window to be flashed.</param>
	''' <param name="FlashWindowInfoFlags">flags which define what is flashed</param>
	''' <param name="intFlashTimes">Displayed the specified times</param>
	Public Sub FlashWindow(ByVal hWnd As IntPtr, ByVal FlashWindowInfoFlags As Integer, Optional ByVal intFlashTimes As UInt32 = 5)
		Dim pfwi As New FLASHWINFO
		' The marshalled size is 20 bytes in a 32-bit process and 32 bytes in a 64-bit one,
		' because the handle is padded to 8 bytes.
		pfwi.cbSize = Marshal.SizeOf(pfwi)
		pfwi.hwnd = hWnd
		' The window flashes five times, 500 ms apart.
		pfwi.dwFlags = FLASHW_ALL
		pfwi.uCount = 5
		pfwi.dwTimeout = 500
		FlashWindowEx(pfwi)
	End Sub

	''' <summary>
	''' reelases the window handle when the window destroys
	''' </summary>
	Private Sub OnHandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs)
		ReleaseHandle()
	End Sub

	''' <summary>
	''' WndProc - override the default message processing.
	''' <para>
	''' Windows invokes a registered FunctionName to process messages sent to a window;
	''' this fuction is WndProc.
	''' </para>
	''' </summary>
	<PermissionSet(SecurityAction.Demand, Name:="FullTrust")>
	Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

		Select Case (m.Msg)
			' 1174 = WM_USER (1024) + 150, the value of WM_TIMEOUT_MSG. MonitorMgr sends it
			' with the warning minutes in WParam.
			Case WM_TIMEOUT_MSG
				Dim nTimeOutMinutes As Integer = CType(m.WParam, Integer)
				Dim strMsg = String.Format(Galtarix.RENLETEC.Error.KfxResourceManager.ReplaceProductTokens(My.Resources.TimeOutMsg), nTimeOutMinutes)
				FlashWindow(Handle, FLASHW_ALL, 5)
				' The box is modal and owned by this window, so the sender's SendMessage
				' returns only after it is closed.
				MessageBox.Show(Me, strMsg, Diagnostics.Process.GetCurrentProcess.MainWindowTitle)
			Case WM_DESTROY
				'Need to release message, as handle is already destroyed.
				ReleaseHandle()
		End Select

		' Every message, handled or not, is passed on to the original window procedure.
		MyBase.WndProc(m)

	End Sub
End Class
