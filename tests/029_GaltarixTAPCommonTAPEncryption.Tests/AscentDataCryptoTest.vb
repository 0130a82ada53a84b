Imports Galtarix.TAPCommon.TAPLib
Imports Xunit

Namespace Galtarix.TAPCommon.TAPEncryption
''' <summary>
''' A password encrypted at setup, with the key kept in the Object_ID custom property, is
''' decrypted at release.
''' </summary>
Public Class AscentDataCryptoTest

    <Fact>
    Public Sub PasswordEncryptedAtSetupDecryptsAtRelease()
        ' One fixture backs both the setup adapter and the release adapter, so what setup applies
        ' is what release later reads.
        Dim fixture As New BatchClassFixture()
        Dim encrypted As String
        Using setup As New ReleaseSetupDataAdapter(fixture.Setup())
            Dim crypto As New AscentDataCrypto(setup)
            encrypted = crypto.Encrypt("s3cret")
            Assert.NotEqual("s3cret", encrypted)
            ' Before SaveObjectID the Object_ID property reads empty, even though Encrypt has
            ' already run.
            Assert.Equal(String.Empty, CustomPropsUtil.ReadCustomProperty(setup.CustomProperties, "Object_ID"))
            crypto.SaveObjectID()
            ' Guid.Parse throws unless the saved Object_ID is a GUID, which fails the test.
            Guid.Parse(CustomPropsUtil.ReadCustomProperty(setup.CustomProperties, "Object_ID"))
            setup.Password = encrypted
            setup.Apply()
            ' A fresh AscentDataCrypto over the applied setup gives the same ciphertext, so the
            ' key survives Apply.
            Assert.Equal(encrypted, New AscentDataCrypto(setup).Encrypt("s3cret"))
        End Using

        Using release As New ReleaseDataAdapter(fixture.Release())
            Assert.Equal("s3cret", New AscentDataCrypto(release).Decrypt(release.Password))
        End Using
        ' A separate fixture has its own key, so the same plaintext must encrypt differently.
        Using other As New ReleaseSetupDataAdapter(New BatchClassFixture().Setup())
            Assert.NotEqual(encrypted, New AscentDataCrypto(other).Encrypt("s3cret"))
        End Using
    End Sub

End Class
End Namespace
