' Builds the global path from CommonPath plus ACILinkChar.
Imports Galtarix.RENLETEC

Public Class clsConfig

    Public Shared Function GlobalPath() As String
        Return Scanner.ACLTreasury.CommonPath & ACILinkChar
    End Function

End Class
