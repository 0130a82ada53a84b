' Declares two dual COM login interfaces. ILogin covers logging in and out, validating a user,
' logging errors, and reaching the resulting runtime session and process ID. ILogin2 repeats those
' members with the same signatures and adds three Boolean settings. Each interface has its own
' GUID, so a client binds to one or the other by interface ID.
Imports System.Runtime.InteropServices

<ComVisible(True)>
<Guid("863f9728-3d91-4a50-8853-93a58924d2bb")> _
<InterfaceType(ComInterfaceType.InterfaceIsDual)> _
Public Interface ILogin

   Sub Login(Optional ByVal strRes1 As String = "", _
             Optional ByVal strRes2 As String = "")

   Property EnableSecurityBoost() As Boolean
   ReadOnly Property RuntimeSession() As IRuntimeSession
   ReadOnly Property ProcessID() As Integer
   Property ApplicationName() As String
   Property Version() As String
   Sub ValidateUser(ByVal strUniqueID As String, _
                    Optional ByVal bShowDlg As Boolean = True, _
                    Optional ByVal strUserID As String = "", _
                    Optional ByVal strPwd As String = "") 
   ''' <summary>
   ''' Every argument is ByRef, so through COM they pass by reference and an implementation may
   ''' write back into the caller's variables. bRaise defaults to False.
   ''' </summary>
   Sub LogError(ByRef nErrCode1 As Integer, ByRef nErrCode2 As Integer, ByRef nErrCode3 As Integer, _
                ByRef strSource As String, ByRef nLineNum As Integer, ByRef strDesc As String, _
                Optional ByRef bRaise As Boolean = False)
   Sub Logout()

End Interface

''' <summary>
''' ILogin2 does not inherit ILogin. Its members up to Logout are redeclared with the same names,
''' signatures and order, and are followed by SharedUserProfileModel, EnableReporting and
''' SupportUserChanged.
''' </summary>
<ComVisible(True)>
<Guid("f6503201-7e78-4b56-a1e2-6bd3b13401e0")> _
<InterfaceType(ComInterfaceType.InterfaceIsDual)> _
Public Interface ILogin2

   Sub Login(Optional ByVal strRes1 As String = "", _
          Optional ByVal strRes2 As String = "")

   Property EnableSecurityBoost() As Boolean
   ReadOnly Property RuntimeSession() As IRuntimeSession
   ReadOnly Property ProcessID() As Integer
   Property ApplicationName() As String
   Property Version() As String
   Sub ValidateUser(ByVal strUniqueID As String, _
                    Optional ByVal bShowDlg As Boolean = True, _
                    Optional ByVal strUserID As String = "", _
                    Optional ByVal strPwd As String = "") 
   Sub LogError(ByRef nErrCode1 As Integer, ByRef nErrCode2 As Integer, ByRef nErrCode3 As Integer, _
                ByRef strSource As String, ByRef nLineNum As Integer, ByRef strDesc As String, _
                Optional ByRef bRaise As Boolean = False)
   Sub Logout()
   Property SharedUserProfileModel() As Boolean
   Property EnableReporting() As Boolean
    Property SupportUserChanged() As Boolean
End Interface
