Imports System.Runtime.InteropServices
Imports Galtarix.RENLETEC.Error
Imports Galtarix.RENLETEC.Common

''' <summary>
''' Wraps a COMException whose ErrorCode is one of the SecurityBoost codes below.
''' </summary>
Friend Class SecurityBoostException
    Inherits Exception

    ' See SecurityBoost.idl or Shared/API/IDL/SecurityBoost.idl for error definitions

    ''' <summary>
    ''' Error code for an invalid login: SBERR_INVALID_LOGIN
    ''' </summary>
    Public Const InvalidLoginError As Integer = -2147220504

    ''' <summary>
    ''' Error code for lack of Enterprise License:  SBERR_INSUFFICIENT_SECURITYBOOST_ENTERPRISE_LICENSE
    ''' </summary>
    Public Const InsufficientLicenseError As Integer = 134234171

    ''' <summary>
    ''' Incompatible OS by trying to enable Change Permissions:  SBERR_INCOMPATIBLE_OS_ENABLE_CHANGE_PERMISSIONS
    ''' </summary>
    Public Const IncompatibleOsError As Integer = -2147220500

    ''' <summary>
    ''' Unauthorized Use of Security Boost Permissions:  SBERR_UNAUTHORIZED_SECURITYBOOST_USE
    ''' </summary>
    Public Const UnauthorizedUseError As Integer = -2147220499

    ''' <summary>
    ''' This code must stay in IsSecurityBoostException. Otherwise the COMException constructor
    ''' rejects it.
    ''' </summary>
    Public Const EnableNoOsPermOnWin2k As Integer = -2147220493


    Public Sub New()
        MyBase.New()
    End Sub


    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub


    Public Sub New(ByVal message As String, ByVal innerException As Exception)
        MyBase.New(message, innerException)
    End Sub


    Public Sub New(ByVal ex As COMException)
        ' The base message is built before the check runs. A code not listed makes construction
        ' throw InvalidOperationException.
        MyBase.New(FormatMessage(ex), ex)
        If Not IsSecurityBoostException(ex) Then
            Throw New InvalidOperationException("Not a SecurityBoost exception", ex)
        End If
    End Sub


    ''' <summary>FormatMessage formats the exception details consistently.</summary>
    ''' <param name="ex">The exception to format.</param>
    ''' <returns>Returns a consistently formatted exception message string.</returns>
    Private Shared Function FormatMessage(ByVal ex As COMException) As String
        ' The license error gets its own text with product tokens replaced. Every other code gets
        ' the low-level prefix. In both cases the COM message follows on a new line.
        If (ex.ErrorCode = InsufficientLicenseError) Then
            Return KfxResourceManager.ReplaceProductTokens(My.Resources.SBNoEnterpriseLic) + ControlChars.NewLine + ex.Message
        End If
        Return My.Resources.SBLowLevelErrPrefix + ControlChars.NewLine + ex.Message
    End Function


    ''' <summary>Tests if the COMException is from SecurityBoost.</summary>
    ''' <param name="ex">The COMException to test.</param>
    ''' <returns>Returns a boolean true if the COMException was created by SecurityBoost, else false.</returns>
    ''' <remarks>
    ''' The way to know if an exception was created by SecurityBoost number of exceptions thrown by SecurityBoost.
    ''' This function can be used to verify if the exception was thrown by SecurityBoost.
    ''' All number of exceptions thrown by SecurityBoost are Hresults.
    ''' </remarks>
    Public Shared Function IsSecurityBoostException(ByVal ex As COMException) As Boolean
        ' Only these five codes count. Any new SecurityBoost code needs its own Case here.
        Select Case ex.ErrorCode

            Case InvalidLoginError
                Return True

            Case InsufficientLicenseError
                Return True

            Case IncompatibleOsError
                Return True

            Case UnauthorizedUseError
                Return True

            Case EnableNoOsPermOnWin2k
                Return True

        End Select
        Return False
    End Function
End Class
