' Connects to and disconnects from network shares through the Windows networking functions in
' mpr.dll, and turns their nonzero return codes into Win32Exception objects. ConnectToRemote fills
' a NETRESOURCE for a disk resource with the UNC path and passes it with the credentials to
' WNetUseConnection, while DisconnectRemote cancels a connection by name. Both look the return
' code up in a shared table of known codes and messages, falling back to an "Unknown" message that
' carries the raw number. IsNetworkPath is a standalone text test that needs no connection.
Imports System.Runtime.InteropServices
Imports System.ComponentModel

Public Class UNCSupport

  ''' <summary>
  ''' Flag values for the dwFlags arguments; ConnectToRemote passes 0, and only
  ''' CONNECT_UPDATE_PROFILE is used here, by DisconnectRemote.
  ''' </summary>
  Public Const CONNECT_INTERACTIVE As Int32 = &H8
  Public Const CONNECT_PROMPT As Int32 = &H10
  Public Const CONNECT_REDIRECT As Int32 = &H80
  Public Const CONNECT_UPDATE_PROFILE As Int32 = &H1

  Public Const CONNECT_COMMANDLINE As Int32 = &H800
  Public Const CONNECT_CMD_SAVECRED As Int32 = &H1000

  ''' <summary>
  ''' Values for NETRESOURCE.dwType; ConnectToRemote sets RESOURCETYPE_DISK.
  ''' </summary>
  Public Const RESOURCETYPE_DISK As Int32 = &H1
  Public Const RESOURCETYPE_PRINT As Int32 = &H2
  Public Const RESOURCETYPE_ANY As Int32 = &H0

  ''' <summary>
  ''' Scope, display-type and usage values for NETRESOURCE; this class sets none of them, so those
  ''' fields stay at their default of 0.
  ''' </summary>
  Public Const RESOURCE_CONNECTED As Int32 = &H1
  Public Const RESOURCE_REMEMBERED As Int32 = &H3
  Public Const RESOURCE_GLOBALNET As Int32 = &H2

  Public Const RESOURCEDISPLAYTYPE_DOMAIN As Int32 = &H1
  Public Const RESOURCEDISPLAYTYPE_GENERIC As Int32 = &H0
  Public Const RESOURCEDISPLAYTYPE_SERVER As Int32 = &H2
  Public Const RESOURCEDISPLAYTYPE_SHARE As Int32 = &H3

  Public Const RESOURCEUSAGE_CONNECTABLE As Int32 = &H1
  Public Const RESOURCEUSAGE_CONTAINER As Int32 = &H2

  ''' <summary>
  ''' Return codes the mpr.dll calls can give; NO_ERROR (0) means success, and every other value is
  ''' thrown as an exception.
  ''' </summary>
  Private Const NO_ERROR As Int32 = &H0
  Private Const ERROR_ACCESS_DENIED As Int32 = &H5
  Private Const ERROR_ALREADY_ASSIGNED As Int32 = &H55
  Private Const ERROR_BAD_DEVICE As Int32 = &H4B0
  Private Const ERROR_BAD_NET_NAME As Int32 = &H43
  Private Const ERROR_BAD_PROVIDER As Int32 = &H4B4
  Private Const ERROR_CANCELLED As Int32 = &H4C7
  Private Const ERROR_EXTENDED_ERROR As Int32 = &H4B8
  Private Const ERROR_INVALID_ADDRESS As Int32 = &H1E7
  Private Const ERROR_INVALID_PARAMETER As Int32 = &H57
  Private Const ERROR_INVALID_PASSWORD As Int32 = &H56
  Private Const ERROR_MORE_DATA As Int32 = &HEA
  Private Const ERROR_NO_MORE_ITEMS As Int32 = &H103
  Private Const ERROR_NO_NET_OR_BAD_PATH As Int32 = &H4B3
  Private Const ERROR_NO_NETWORK As Int32 = &H4C6
  Private Const ERROR_BAD_PROFILE As Int32 = &H4B6
  Private Const ERROR_CANNOT_OPEN_PROFILE As Int32 = &H4B5
  Private Const ERROR_DEVICE_IN_USE As Int32 = &H964
  Private Const ERROR_NOT_CONNECTED As Int32 = &H8CA
  Private Const ERROR_OPEN_FILES As Int32 = &H961


  ''' <summary>
  ''' Sequential layout keeps the fields in declaration order to match the native structure; because
  ''' NETRESOURCE is a class, passing it ByVal still hands the native call a pointer to the
  ''' marshalled fields.
  ''' </summary>
  <StructLayout(LayoutKind.Sequential)> _
  Public Class NETRESOURCE
    Public dwScope As Integer = 0
    Public dwType As Integer = 0
    Public dwDisplayType As Integer = 0
    Public dwUsage As Integer = 0
    Public lpLocalName As String = String.Empty
    Public lpRemoteName As String = String.Empty
    Public lpComment As String = String.Empty
    Public lpProvider As String = String.Empty
  End Class

  ''' <summary>
  ''' Pairs a return code with its message; being a Structure, ERROR_LIST stores the pairs by value.
  ''' </summary>
  Private Structure ErrorClass
    Public num As Integer
    Public message As String
    Public Sub New(ByVal num As Integer, ByVal message As String)
      Me.num = num
      Me.message = message
    End Sub
  End Structure


  ''' <summary>
  ''' The "A" aliases select the ANSI entry points, matching the ANSI string marshalling a Declare
  ''' uses by default; VBByRefStr lets the native side see the strings passed ByRef.
  ''' </summary>
  Declare Function WNetAddConnection2 Lib "mpr.dll" Alias _
  "WNetAddConnection2A" _
  (ByVal lpNetResource As NETRESOURCE, _
  <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpPassword As String, _
  <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpUserName As String, _
  ByVal dwFlags As Integer) As Integer

  ''' <summary>
  ''' ConnectToRemote passes Nothing for the access name, buffer size and result, so it reads no
  ''' redirected name or result flags back.
  ''' </summary>
  Declare Function WNetUseConnection Lib "mpr.dll" Alias _
  "WNetUseConnectionA" (ByVal hwndOwner As IntPtr, _
  ByVal lpNetResource As NETRESOURCE, _
  <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpPassword As String, _
  <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpUserName As String, _
  ByVal dwFlags As Integer, _
  <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpAccessName As String, _
  <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpBufferSize As String, _
  <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpResult As String) As Integer

  ''' <summary>
  ''' Public, unlike the other two Declares, so callers can call it directly; DisconnectRemote
  ''' passes fForce 0, so open files make the call fail instead of being closed.
  ''' </summary>
  Public Declare Function WNetCancelConnection2 Lib "mpr.dll" Alias _
  "WNetCancelConnection2A" (ByVal lpName As String, ByVal dwFlags As Integer, ByVal fForce As Integer) As Integer


  ''' <summary>
  ''' Lookup table for both message functions; it is scanned in order, so the first entry with a
  ''' matching code wins, and codes missing here get the "Unknown" message.
  ''' </summary>
  Private Shared ERROR_LIST As ErrorClass() = {New ErrorClass(ERROR_ACCESS_DENIED, "Error: Access Denied"), New ErrorClass(ERROR_ALREADY_ASSIGNED, "Error: Already Assigned"), New ErrorClass(ERROR_BAD_DEVICE, "Error: Bad Device"), New ErrorClass(ERROR_BAD_NET_NAME, "Error: Bad Net Name"), New ErrorClass(ERROR_BAD_PROVIDER, "Error: Bad Provider"), New ErrorClass(ERROR_CANCELLED, "Error: Cancelled"), New ErrorClass(ERROR_EXTENDED_ERROR, "Error: Extended Error"), New ErrorClass(ERROR_INVALID_ADDRESS, "Error: Invalid Address"), New ErrorClass(ERROR_INVALID_PARAMETER, "Error: Invalid Parameter"), New ErrorClass(ERROR_INVALID_PASSWORD, "Error: Invalid Password"), New ErrorClass(ERROR_MORE_DATA, "Error: More Data"), New ErrorClass(ERROR_NO_MORE_ITEMS, "Error: No More Items"), New ErrorClass(ERROR_NO_NET_OR_BAD_PATH, "Error: No Net Or Bad Path"), New ErrorClass(ERROR_NO_NETWORK, "Error: No Network"), New ErrorClass(ERROR_BAD_PROFILE, "Error: Bad Profile"), New ErrorClass(ERROR_CANNOT_OPEN_PROFILE, "Error: Cannot Open Profile"), New ErrorClass(ERROR_DEVICE_IN_USE, "Error: Device In Use"), New ErrorClass(ERROR_EXTENDED_ERROR, "Error: Extended Error"), New ErrorClass(ERROR_NOT_CONNECTED, "Error: Not Connected"), New ErrorClass(ERROR_OPEN_FILES, "Error: Open Files")}

  ''' <summary>
  ''' Linear search that returns only text; for example code 5 gives "Error: Access Denied" and 9999
  ''' gives "Error: Unknown, 9999".
  ''' </summary>
  Private Shared Function getErrorForNumber(ByVal errNum As Integer) As String
    For Each er As ErrorClass In ERROR_LIST
      If er.num = errNum Then Return er.message
    Next
    Return "Error: Unknown, " & errNum.ToString()
  End Function


  ''' <summary>Convert a WNetAddConnection2 return code into the Win32Exception</summary>
  Private Shared Function GenerateExceptionWithErrorNumber(ByVal errNum As Integer) As Win32Exception
    ' In both branches the exception's NativeErrorCode is the raw return code, so callers can test
    ' the code without parsing the message.
    For Each er As ErrorClass In ERROR_LIST
      If er.num = errNum Then Return New Win32Exception(er.num, er.message)
    Next
    Return New Win32Exception(errNum, "Error: Unknown, " & errNum.ToString())
  End Function

  ''' <summary>
  ''' Public entry point that forwards with promptUser True and throws a Win32Exception when the
  ''' connection fails.
  ''' </summary>
  Public Sub ConnectToRemote(ByVal remoteUNC As String, ByVal username As String, ByVal password As String)
    ConnectToRemote(remoteUNC, username, password, True)
  End Sub

  Protected Sub ConnectToRemote(ByVal remoteUNC As String, ByVal username As String, ByVal password As String, ByVal promptUser As Boolean)

    ' Only the remote name and resource type are set; the local name stays empty, so no local
    ' device name is asked for.
    Dim nr As New NETRESOURCE()
    nr.lpRemoteName = remoteUNC

    ' The locals are what the Declare receives ByRef, so any text written back lands in them and
    ' not in the method's parameters.
    Dim userName1 As String = username
    Dim passWord1 As String = password
    nr.dwType = RESOURCETYPE_DISK

    Dim rtn As Integer
    If promptUser Then
      rtn = WNetUseConnection(IntPtr.Zero, nr, passWord1, userName1, _
      0, Nothing, Nothing, Nothing)
    Else
      rtn = WNetUseConnection(IntPtr.Zero, nr, passWord1, userName1, _
      0, Nothing, Nothing, Nothing)
    End If

    ' Any nonzero code, including codes missing from ERROR_LIST, becomes an exception; on success
    ' the method simply returns.
    If rtn <> NO_ERROR Then
      Throw GenerateExceptionWithErrorNumber(rtn)
    End If
  End Sub

  Public Sub DisconnectRemote(ByVal remoteUNC As String)
    ' CONNECT_UPDATE_PROFILE asks for the connection to be dropped from the user profile too; a
    ' failure such as open files surfaces as a Win32Exception.
    Dim ret As Integer = WNetCancelConnection2(remoteUNC, CONNECT_UPDATE_PROFILE, 0)
    If ret <> NO_ERROR Then
      Throw GenerateExceptionWithErrorNumber(ret)
    End If
  End Sub

  ''' <summary>
  ''' Purely textual check: "\\server\share" gives True, while "C:\data" and "//server" give False;
  ''' a Nothing path throws NullReferenceException.
  ''' </summary>
  Public Shared Function IsNetworkPath(ByVal path As String) As Boolean
    Return path.StartsWith("\\")
  End Function

End Class
