Option Strict On
Option Explicit On

Imports System.Math
Imports Galtarix.TAPCommon.TAPEncryption
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text


Namespace Galtarix.TAPCommon.TAPEncryption

    ''' <summary>
    ''' Wraps Crypto with one key string per instance. The string is the stored custom property
    ''' named by _uniqueKey, or a new GUID when that property reads as empty. Encrypt and Decrypt
    ''' both pass this same string, so output decrypts only with an instance holding an equal key.
    ''' </summary>
    Public Class AscentDataCrypto

        ''' <summary>
        ''' Name of the custom property that stores the key string.
        ''' </summary>
        Private Const _uniqueKey As String = "Object_ID"

        Private _setupData As Galtarix.TAPCommon.TAPLib.IReleaseSetupDataNet
        Private _keyString As String
        ''' <summary>
        ''' True when the constructor generated a GUID instead of reading a stored key; Encrypt
        ''' copies this into _newKeyUsedDebug once such a key has been used.
        ''' </summary>
        Private _newKeyDebug As Boolean
        Private _newKeyUsedDebug As Boolean = False

        ''' <summary>
        ''' Picks the key from the setup data's custom properties; a stored key is read once for the
        ''' empty test and again for the value.
        ''' </summary>
        <CLSCompliant(False)>
        Public Sub New(ByVal setupData As Galtarix.TAPCommon.TAPLib.IReleaseSetupDataNet)
            _setupData = setupData
            If TAPLib.CustomPropsUtil.ReadCustomProperty(_setupData.CustomProperties, _uniqueKey) = String.Empty Then
                _keyString = Guid.NewGuid.ToString
                _newKeyDebug = True
            Else
                _keyString = TAPLib.CustomPropsUtil.ReadCustomProperty(_setupData.CustomProperties, _uniqueKey)
                _newKeyDebug = False
            End If

        End Sub


        ''' <summary>
        ''' Uses the same key selection as the setup-data constructor, but reads release data;
        ''' _setupData is assigned only by the other constructor, and SaveObjectID depends on it.
        ''' </summary>
        <CLSCompliant(False)>
        Public Sub New(ByVal releaseData As Galtarix.TAPCommon.TAPLib.IReleaseDataNet)

            If TAPLib.CustomPropsUtil.ReadCustomProperty(releaseData.CustomProperties, _uniqueKey) = String.Empty Then
                _keyString = Guid.NewGuid.ToString
                _newKeyDebug = True
            Else
                _keyString = TAPLib.CustomPropsUtil.ReadCustomProperty(releaseData.CustomProperties, _uniqueKey)
                _newKeyDebug = False
            End If

        End Sub

        ''' <summary>
        ''' Persists the current key string, including a newly generated GUID, so later instances
        ''' read the same key and can decrypt earlier output.
        ''' </summary>
        Public Sub SaveObjectID()
            TAPLib.CustomPropsUtil.WriteCustomProperty(_setupData.CustomProperties, _uniqueKey, _keyString)
        End Sub

        Public Function Encrypt(ByVal inputString As String) As String
            Dim crypt As New Crypto()

            If _newKeyDebug Then
                _newKeyUsedDebug = True
            End If
            Return crypt.EncryptString(inputString, _keyString)

        End Function

        ''' <summary>
        ''' Expects Base64 text produced by Encrypt under the same key string; FromBase64String
        ''' throws on malformed input.
        ''' </summary>
        Public Function Decrypt(ByVal inputString As String) As String
            Dim crypt As New Crypto()

            Return crypt.DecryptString(inputString, _keyString)
        End Function

    End Class

    Public Class Crypto
        Const PREFIX_LEN As Integer = 4
        Private salt As Byte() = New Byte(8) {0, 0, 0, 0, 0, 0, 0, 0, 0}
        Protected initializationVector As Byte() = New Byte(8) {0, 0, 0, 0, 0, 0, 0, 0, 0}
        ''' <summary>
        ''' Triple DES with its default 192-bit key size and 8-byte block; GetKey sizes its output
        ''' from KeySize.
        ''' </summary>
        Protected cryptoService As SymmetricAlgorithm = New TripleDESCryptoServiceProvider

        ''' <summary>
        ''' Derives KeySize/8 bytes from the key string with PBKDF2, using initializationVector as
        ''' the salt. For 192 bits that gives CInt(192/8) = 24 bytes. Equal strings always yield
        ''' equal keys, which lets DecryptString reverse EncryptString.
        ''' </summary>
        Private Function GetKey(ByVal key As String) As Byte()
            Dim byteLen As Integer = CInt(cryptoService.KeySize / 8)

            Dim keyGenerator As New Rfc2898DeriveBytes(key, initializationVector)
            Return keyGenerator.GetBytes(byteLen)
        End Function

        ''' <summary>
        ''' Encodes the text as UTF-16, two bytes per character, before encryption. For example, 10
        ''' characters give 20 bytes, which padding brings to 24 and Base64 turns into 32
        ''' characters.
        ''' </summary>
        Public Function EncryptString(ByVal inputString As String, ByVal key As String) As String
            Dim Encoder As New UnicodeEncoding
            Dim byteData As Byte() = Encoder.GetBytes(inputString)

            Dim encryptedBytes As Byte() = Transform(byteData, cryptoService.CreateEncryptor(GetKey(key), initializationVector))
            Return Convert.ToBase64String(encryptedBytes)
        End Function

        ''' <summary>
        ''' Mirrors EncryptString: Base64 decode, decrypt with the same derived key and vector, then
        ''' UTF-16 decode; a wrong key can make the padding check throw a CryptographicException.
        ''' </summary>
        Public Function DecryptString(ByVal inputString As String, ByVal key As String) As String
            Dim Encoder As New UnicodeEncoding
            Dim inputbyteData As Byte() = Convert.FromBase64String(inputString)

            Dim decryptedBytes As Byte() = Transform(inputbyteData, cryptoService.CreateDecryptor(GetKey(key), initializationVector))
            Return Encoder.GetString(decryptedBytes)
        End Function

        Private Function Transform(ByVal inputBytes As Byte(), _
            ByVal cryptoTransform As ICryptoTransform) As Byte()

            ' store result of the transformation
            Dim result As Byte() = New Byte(0) {}

            ' create memory stream to save results
            Using memStream As New MemoryStream()

                ' create crypto stream using the CryptoStream class. This 
                ' class is the key to encryption and encapsulates the 
                ' symmetric transformation (such as the 
                ' TripleDESCryptoServiceProvider class above)    
                Using cryptStream As New CryptoStream(memStream, cryptoTransform, _
                    CryptoStreamMode.Write)

                    ' write the bytes to the CryptoStream
                    cryptStream.Write(inputBytes, 0, inputBytes.Length)
                    ' Emits the final padded block into the memory stream; without it the last
                    ' block would be absent from the bytes read below.
                    cryptStream.FlushFinalBlock()

                    ' rewind the memory stream
                    memStream.Position = 0
                    ' read from memory 
                    Dim temp As Integer = CType(memStream.Length - 1, Integer)
                    ' Resizes result to exactly memStream.Length bytes, because ReDim takes an
                    ' upper bound of Length - 1; for 24 encrypted bytes temp is 23.
                    ReDim Preserve result(temp)
                    memStream.Read(result, 0, result.Length)

                    ' close the streams
                    memStream.Close()
                    cryptStream.Close()
                End Using
            End Using

            ' return transformation
            Return result
        End Function

    End Class

End Namespace
