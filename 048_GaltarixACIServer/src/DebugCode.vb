Option Explicit On

Imports System.Runtime.CompilerServices
Imports Microsoft.Win32

Module DebugCode
    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)> _
    Public Sub LogError(ByRef lErrCode1 As Integer, _
        Optional ByRef lErrCode2 As Integer = 0, _
        Optional ByRef lErrCode3 As Integer = 0, _
        Optional ByRef strSource As String = "", _
        Optional ByRef lLineNum As Integer = 0, _
        Optional ByRef strDesc As String = "", _
        Optional ByRef bRaise As Boolean = False)
        Dim strLogMsg As String
        strLogMsg = ""
        ' Pads hex to eight digits; negative codes already give eight, e.g. 255 logs as
        ' 0x000000FF.
        strLogMsg = strLogMsg & "0x" & New String("0", 8 - Len(Hex(lErrCode1))) & Hex(lErrCode1)
        strLogMsg = strLogMsg & " (" & lErrCode1 & "),"
        strLogMsg = strLogMsg & "0x" & New String("0", 8 - Len(Hex(lErrCode2))) & Hex(lErrCode2)
        strLogMsg = strLogMsg & " (" & lErrCode2 & "),"
        strLogMsg = strLogMsg & "0x" & New String("0", 8 - Len(Hex(lErrCode3))) & Hex(lErrCode3)
        strLogMsg = strLogMsg & " (" & lErrCode3 & "),"
        strLogMsg = strLogMsg & My.Application.Info.AssemblyName & ","
        ' Minor is padded to two digits and revision to three, e.g. 4.02.015.
        strLogMsg = strLogMsg & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor.ToString("00") & "." & My.Application.Info.Version.Revision.ToString("000") & ","
        strLogMsg = strLogMsg & strSource & "," & lLineNum & "," & strDesc
        LogDebug(strLogMsg)
        ' Raising only after LogDebug keeps the entry written when the caller gets the error.
        If bRaise = True Then Err.Raise(lErrCode1, strSource, strDesc)
    End Sub

    Sub LogDebug(ByRef strMsg As String)
        Using kdblog1 As New KDBLog
            kdblog1.StringLog(strMsg)
        End Using
    End Sub

    Public Function isDebugFlag(ByRef nField As Integer, ByRef strRegistryLocation As String, ByRef strRegKey As String) As Boolean
        Try
            Dim debugState As Integer
            Dim bitFieldValue As Integer
            ' Should get debug value from registry (like the KS_RENLETEC module)
            If (nField >= 0 And nField < 31) Then
                bitFieldValue = 2 ^ nField
            Else : bitFieldValue = 0
            End If
            Using key As RegistryKey = Registry.LocalMachine.OpenSubKey(strRegistryLocation)
                ' A missing key or non-numeric value throws into the Catch and reads as False.
                debugState = key.GetValue(strRegKey)
            End Using
            If ((debugState And bitFieldValue) = 0) Then
                isDebugFlag = False
            Else : isDebugFlag = True
            End If
        Catch ex As Exception
            isDebugFlag = False
        End Try
    End Function
 
End Module
