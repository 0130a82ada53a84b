Option Explicit On

Imports Galtarix.IKdoLib

Module modChallengeResponse

    Public Function GenerateChallengeResponse(ByVal lChallenge As Integer) As Integer
        ' Mod 99000 keeps the product under four million; +1 keeps the divisor nonzero. Example:
        ' 1234 gives 4633/141, truncated to 32.
        Dim nValue As Integer = lChallenge Mod 99000
        Dim result As Double = CType(nValue * (nValue Mod 41) - nValue Mod 931, Double) / CType((nValue Mod 97) * (nValue Mod 7) + 1, Double)
        Return CInt(Fix(result))
    End Function

    Public Function EnablePageLicensing(ByRef oBatchDb As KdoDatabase) As Boolean
        Dim lProcessId As Integer
        Dim nChallengeResponse As Integer
        lProcessId = Process.GetCurrentProcess.Id
        nChallengeResponse = GenerateChallengeResponse(lProcessId)
        Return oBatchDb.SetPUtil(nChallengeResponse)
    End Function
End Module
