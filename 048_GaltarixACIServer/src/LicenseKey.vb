' Declares an empty internal class that imports the cryptography namespace.
Imports System.Security.Cryptography

Friend Class LicenseKey
End Class
