' Helpers that wrap a named process's main window handle as an IWin32Window, hash a file's bytes
' with MD5, and build short random text IDs.
Imports System
Imports System.Linq
Imports System.Windows.Forms

Friend Class WindowWrapper
       Implements IWin32Window

	Private _hwnd As IntPtr

	Public Sub New(handle As IntPtr)
		_hwnd = handle
	End Sub

	Public ReadOnly Property Handle() As IntPtr Implements IWin32Window.Handle
		Get
			Return _hwnd
		End Get
	End Property
End Class

Public Class UIUtil
	Public Shared Function GetOwnerForm(strName As String) As IWin32Window
		Dim winWin32Window As IWin32Window = Nothing

		Try
			' Name is given without path or .exe; the first matching process is used, and any
			' failure returns Nothing.
			Dim ProcessArray As Process() = Process.GetProcessesByName(strName)

			If ProcessArray IsNot Nothing AndAlso ProcessArray.Count() > 0 Then
				winWin32Window = New WindowWrapper(ProcessArray(0).MainWindowHandle)
			End If

		Catch
			Return Nothing
		End Try

		Return winWin32Window
	End Function

	Public Shared Function GenerateMD5Hash(strFileName As String) As String
		Dim strMD5 As String = String.Empty
		Dim md5 As New System.Security.Cryptography.MD5CryptoServiceProvider()
		Dim inStream As System.IO.FileStream = Nothing

		If Not System.IO.File.Exists(strFileName) Then
			Throw (New NoNullAllowedException("File does not exist!"))
		End If
		Try
			' ReadWrite sharing lets a file still open elsewhere be read. The result is uppercase
			' hex pairs joined by hyphens, 47 characters for the 16-byte digest.
			inStream = System.IO.File.Open(strFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite)
			Dim hashCode As Byte() = md5.ComputeHash(inStream)
			inStream.Close()
			strMD5 = BitConverter.ToString(hashCode)
		Catch ex As Exception
			Throw ex
		End Try

		Return strMD5
	End Function

	Public Shared Function GenerateUniqueId() As String
		Dim uId As Guid = Guid.NewGuid
		Dim encodedGuid As String = Convert.ToBase64String(uId.ToByteArray)
		encodedGuid = encodedGuid.Replace("/", "_").Replace("+", "-")
		' 16 GUID bytes give 24 Base64 characters ending in "=="; after swapping / and + for _ and
		' -, the first 22 keep all the data and drop the padding.
		Return encodedGuid.Substring(0, 22)
	End Function
End Class
