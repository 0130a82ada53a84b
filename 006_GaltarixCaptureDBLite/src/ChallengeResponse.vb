Option Explicit On

''' <summary>The response to a challenge that the batch database asks of the library before it hands itself out.</summary>
Friend Module ChallengeResponse

    Public Function GenerateChallengeResponse(ByVal nChallenge As Integer) As Integer
        ' Mod 99000 keeps the product under four million; +1 keeps the divisor nonzero.
        Dim nValue As Integer = nChallenge Mod 99000
        Dim dResult As Double = CType(nValue * (nValue Mod 41) - nValue Mod 931, Double) / CType((nValue Mod 97) * (nValue Mod 7) + 1, Double)
        Return CInt(Fix(dResult))
    End Function
End Module
