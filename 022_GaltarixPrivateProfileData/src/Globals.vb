''' <summary>
''' Holds the shared configuration object that clsNetSecurity reads through g_oConfig.
''' </summary>
Public Module Globals
    Public g_oConfig As New clsConfig
End Module
