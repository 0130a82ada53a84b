Imports Galtarix.TAPCommon.TAPLib.Mockup

Namespace Galtarix.TAPCommon.TAPEncryption
Public Class AscentDataCryptoTest
    Dim crypto As AscentDataCrypto
    ''' <summary>
    ''' Initialized per instance, so each test object gets its own mock setup data.
    ''' </summary>
    Dim setupDataMock As New ReleaseSetupDataMock()
    Dim password As String

End Class
End Namespace
