Option Compare Text
Imports System.Text

Public Class CEncryption
    ''' <summary>
    ''' Working copy of the key, rebuilt from m_strPassword at the start of each encrypt call
    ''' because EncryptByte changes it byte by byte.
    ''' </summary>
    Private m_strPassword As String
    Private mintPassWordIndex As Integer
    Private mabytePassword() As Byte


    Public Sub New()
        Password = "atlantis"
    End Sub

    Public Property Password() As String
        Get
            'SEC872 - we don't need to clear our password
            Return m_strPassword
        End Get
        Set(ByVal Value As String)
            m_strPassword = Value
        End Set
    End Property

    Public Function EncryptString(ByRef strIn As String) As String
        Dim abyteIn() As Byte
        Dim i As Integer

        ' A fresh key is needed each time, or a second call would continue from the key left by
        ' the previous one.
        mabytePassword = Encoding.Unicode.GetBytes(m_strPassword)
        abyteIn = Encoding.Unicode.GetBytes(strIn)

        mintPassWordIndex = 0
        ' The keystream depends only on the password and byte position, never on the data, so
        ' feeding the output back with the same password restores the original bytes.
        For i = 0 To abyteIn.Length - 1
            EncryptByte(abyteIn(i))
        Next i

        EncryptString = Encoding.Unicode.GetString(abyteIn)
    End Function

    Public Function ConvertEncodeFormToNumberForm(sEncodePass As String) As String
        Dim ncount As Integer
        Dim sRetConvert As String
        sRetConvert = ""
        ' Str puts a space before non-negative numbers, hence Trim; code points 12 and 256 give
        ' "12,256", and an empty input gives "".
        For ncount = 1 To Len(sEncodePass)
            If ncount > 1 Then
                sRetConvert = sRetConvert + ","
            End If
            sRetConvert = sRetConvert + Trim(Str(AscW(Mid(sEncodePass, ncount, 1))))
        Next
        ConvertEncodeFormToNumberForm = sRetConvert
    End Function
    Public Function EncryptStringAscii(ByRef strIn As String) As String
        Dim strRet As String
        Dim abyteIn() As Byte
        Dim i As Integer
        If String.IsNullOrEmpty(strIn) Then
            Return strIn
        End If
        mabytePassword = Encoding.Unicode.GetBytes(m_strPassword)
        abyteIn = Encoding.Unicode.GetBytes(strIn)

        mintPassWordIndex = 0
        ' Only the first (low) byte of each UTF-16 unit changes and the key advances once per
        ' character, so characters below 256 stay below 256.
        For i = 0 To abyteIn.Length - 1 Step 2
            EncryptByte(abyteIn(i))
        Next i
        strRet = Encoding.Unicode.GetString(abyteIn)
        ' Mapping zero to 256 keeps every number in the list non-zero.
        strRet = strRet.Replace(ChrW(0), ChrW(256))
        EncryptStringAscii = ConvertEncodeFormToNumberForm(strRet)
    End Function
    Public Function EncryptStringAsciiOld(ByRef strIn As String) As String
        Dim strRet As String
        Dim abyteIn() As Byte
        Dim i As Integer
        If String.IsNullOrEmpty(strIn) Then
            Return strIn
        End If
        mabytePassword = Encoding.Unicode.GetBytes(m_strPassword)
        abyteIn = Encoding.Unicode.GetBytes(strIn)

        mintPassWordIndex = 0
        For i = 0 To abyteIn.Length - 1 Step 2
            EncryptByte(abyteIn(i))
        Next i
        strRet = Encoding.Unicode.GetString(abyteIn)
        EncryptStringAsciiOld = strRet.Replace(ChrW(0), ChrW(256))
    End Function
    Private Function EncryptByte(ByRef bytIn As Byte) As Byte
        bytIn = bytIn Xor mabytePassword(mintPassWordIndex)
        ' At index 0 this XOR does nothing; at index 2 with key byte 200 it XORs 400 And 255 =
        ' 144.
        bytIn = (bytIn Xor (CInt(mabytePassword(mintPassWordIndex)) * mintPassWordIndex)) And &HFF

        EncryptByte = bytIn

        ' Each used key byte is bumped by its neighbour modulo 256, and after the last byte the
        ' index wraps to 1, not 0. An empty password leaves the array empty, so indexing fails.
        If mintPassWordIndex < UBound(mabytePassword) Then
            mabytePassword(mintPassWordIndex) = (CInt(mabytePassword(mintPassWordIndex)) + mabytePassword(mintPassWordIndex + 1)) And &HFF
            mintPassWordIndex = mintPassWordIndex + 1
        Else
            mabytePassword(mintPassWordIndex) = (CInt(mabytePassword(mintPassWordIndex)) + mabytePassword(1)) And &HFF
            mintPassWordIndex = 1
        End If
    End Function

End Class
