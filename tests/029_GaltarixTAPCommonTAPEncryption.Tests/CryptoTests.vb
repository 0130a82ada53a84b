Imports Xunit

Namespace Galtarix.TAPCommon.TAPEncryption
''' <summary>
''' The cipher under AscentDataCrypto.
''' </summary>
Public Class CryptoTests

    <Fact>
    Public Sub RoundTripsOnlyWithTheSameKey()
        Dim crypto As New Crypto()
        Dim encrypted As String = crypto.EncryptString("pässword", "key-1")
        ' This throws, and fails the test, unless the ciphertext is valid Base64.
        Convert.FromBase64String(encrypted)
        Assert.Equal("pässword", New Crypto().DecryptString(encrypted, "key-1"))
        ' Encryption is deterministic: the same text and key give the same ciphertext.
        Assert.Equal(encrypted, New Crypto().EncryptString("pässword", "key-1"))
        ' Changing only the key changes the output.
        Assert.NotEqual(encrypted, crypto.EncryptString("pässword", "key-2"))
    End Sub

End Class
End Namespace
