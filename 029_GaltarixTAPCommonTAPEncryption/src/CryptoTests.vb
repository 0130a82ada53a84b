Imports System.Security.Cryptography

Namespace Galtarix.TAPCommon.TAPEncryption
''' <summary>
''' Declares no members, so it adds no test cases of its own.
''' </summary>
Public Class CryptoTests
End Class
End Namespace
