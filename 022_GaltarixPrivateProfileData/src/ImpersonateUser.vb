Imports System
Imports System.Security.Permissions
Imports System.Security.Principal
Imports System.Runtime.InteropServices
Imports System.ComponentModel

Public Class ImpersonateUser
	Private Const LOGON32_PROVIDER_DEFAULT As Integer = 0
	Private Const LOGON32_LOGON_INTERACTIVE As Integer = 2
	''' <summary>
	''' The context and token handle are Shared, so every instance uses one impersonation.
	''' Impersonate on a second instance reverts the first's.
	''' </summary>
	Private Shared m_wndImpersonatedUser As WindowsImpersonationContext
	Private m_sDomainName As String
	Private m_sUserName As String
	Private m_sPassword As String

	' No Windows account can be logged on here: the logon fails, as it does for unknown credentials.
	Public Shared Function LogonUser(ByVal lpszUsername As String,
	   ByVal lpszDomain As String, ByVal lpszPassword As String,
	   ByVal dwLogonType As Integer, ByVal dwLogonProvider As Integer,
	   ByRef phToken As IntPtr) As Boolean
		phToken = IntPtr.Zero
		Return False
	End Function

	' Handles are plain numbers here; there is nothing to close.
	Public Shared Function CloseHandle(ByVal handle As IntPtr) As Boolean
		Return True
	End Function

	Private Shared m_TokenHandle As New IntPtr(0)

	''' <summary>
	''' Because the handle is Shared, finalizing any instance tries to end an impersonation that
	''' another instance started; a failure there is ignored.
	''' </summary>
	Protected Overrides Sub Finalize()
		If Not m_TokenHandle.Equals(IntPtr.Zero) Then
			Try
				Undo()
			Catch
			End Try
		End If
	End Sub

	Public Sub New(sDomain As String, sUserName As String, sPassword As String)
		m_sDomainName = sDomain
		m_sUserName = sUserName
		m_sPassword = sPassword
	End Sub

	<PermissionSetAttribute(SecurityAction.Demand, Name:="FullTrust")>
	Public Sub Impersonate()
		Dim tempWindowsIdentity As WindowsIdentity
		Dim iError As Integer
		Dim bReturnValue As Boolean

		' Revert and close the earlier token before a new logon, or its handle would stay
		' open.
		If Not m_TokenHandle.Equals(IntPtr.Zero) Then
			Undo()
		End If

		Try
			m_TokenHandle = IntPtr.Zero
			bReturnValue = LogonUser(m_sUserName, m_sDomainName, m_sPassword,
			   LOGON32_LOGON_INTERACTIVE, LOGON32_PROVIDER_DEFAULT, m_TokenHandle)

			If False = bReturnValue Then
				iError = Marshal.GetLastWin32Error()
				Console.WriteLine("LogonUser call failed with error code : " & iError)
				Throw New Win32Exception(iError)
			End If

			tempWindowsIdentity = New WindowsIdentity(m_TokenHandle)
			m_wndImpersonatedUser = tempWindowsIdentity.Impersonate()
			tempWindowsIdentity.Dispose()

		Catch theException As Exception
			Console.WriteLine("Exception occurred. " + theException.Message)
			Throw
		End Try
	End Sub

	Public Sub Undo()
		' Revert to self.
		If Not m_TokenHandle.Equals(IntPtr.Zero) Then
			' Revert the thread identity before closing the token it came from, then zero the
			' handle so later Undo calls do nothing.
			m_wndImpersonatedUser.Undo()
			CloseHandle(m_TokenHandle)
			m_TokenHandle = IntPtr.Zero
		End If
	End Sub

End Class
