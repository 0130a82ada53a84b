' Holds module-wide constants for stage names and registry keys, along with helpers the other
' classes share. RaiseError and GetRawMessage turn an error number into a COMException whose
' message comes from resources. GetStrings and GetString read recordset fields, and Encode
' transforms strings character by character. Both GetRawMessage and Errors.GetErrorMessage build
' the resource key by subtracting -2147221504 from the error number.
Option Explicit On 
Imports System.Runtime.InteropServices

Friend Module GlobalsModule

    ' Old SQL Error numbers
    Public Const g_str1101 As String = "<First>"
    Public Const g_str1102 As String = "Scan"
    Public Const g_str1103 As String = "Other"
    Public Const g_str1403 As String = "Admin"
    Public Const g_str1404 As String = "Administrator"
    Public Const g_str1104 As String = "Quality Control"
    Public Const g_str1105 As String = "Document Separation"
    Public Const g_str1106 As String = "Form Identification"
    Public Const g_str1107 As String = "Automatic Index"
    Public Const g_str1108 As String = "Validation"
    Public Const g_str1109 As String = "Verification"
    Public Const g_str1110 As String = "OCR Full Text"
    Public Const g_str1111 As String = "Release"
    Public Const g_str1112 As String = "<Last>"
    Public Const g_str1113 As String = "Page Registration"
    Public Const g_str1114 As String = "PDF Generator"
    Public Const g_str1205 As String = "Recognition Server"
    Public Const g_str1215 As String = "Batch Manager"
    ''' <summary>
    ''' The {ProductAbbreviation} token is replaced through KfxResourceManager.ReplaceProductTokens
    ''' when Errors.GetErrorMessage returns this text for number 1217.
    ''' </summary>
    Public Const g_str1217 As String = "{ProductAbbreviation}N Server"

    Public Const g_strProject = "BCDBCom"
    Public Const g_strNetworkLibraryKey = "BatchCatNetworkLibrary" 'Shares the same IK Object as BatchCat
    Public Const g_strLastSqlServerConnect = "LastSqlServerConnect"
    Public Const g_strLastSqlServerName = "LastSqlServerName"
    Public Const g_strSqlServerKey = "SOFTWARE\Microsoft\MSSQLServer\Client\SuperSocketNetLib\LastConnect"
    Public Const g_strBatchCat = "BatchCat"
    Public Const gc_strDatabasePassword As String = "<database-password>"
    ''' <summary>
    ''' ErrBatchClassNotFound is the fourteenth member after KfxDbValErrBase, so this constant
    ''' equals that base plus 14.
    ''' </summary>
    Public Const ERR_BATCH_TYPE_NOT_DEFINED As Integer = Errors.ErrorValue.ErrBatchClassNotFound

    Public Sub RaiseError(ByVal lErrorNumber As Integer)
        ' The exception's error code is lErrorNumber unchanged; only the message lookup uses the
        ' offset number.
        Throw New COMException(GetRawMessage(lErrorNumber), lErrorNumber)
    End Sub

    ''' <summary>
    ''' Appends one string per row, keeping duplicates, from the current position to EOF, and leaves
    ''' the recordset at EOF.
    ''' </summary>
    Public Sub GetStrings(ByRef oRecordSet As Galtarix.IKdoLib.IKdoRecordset, ByVal strField As String, ByRef oStrings As Galtarix.Collection.IKfxCollection)
        Do Until oRecordSet.EOF
            oStrings.Add(oRecordSet.FieldValueString(strField))
            oRecordSet.MoveNext()
        Loop
    End Sub

    Public Function GetString(ByRef oRecordSet As Galtarix.IKdoLib.IKdoRecordset, ByVal strField As String) As String
        Dim oValue As Object

        oValue = oRecordSet.FieldValue(strField)

        ' DBNull becomes an empty string, so a null field and an empty one read the same.
        If IsDBNull(oValue) Then
            Return ""
        Else
            Return CStr(oValue)
        End If
    End Function

    Public Function Encode(ByRef oCollection As List(Of String)) As List(Of String)
        Dim i As Integer
        Dim oChar As Integer
        Dim oTempEncoded As New List(Of String)
        Dim strDecoded As String
        Dim ENC_KEY As Integer = 0

        ' Each character with a code from 32 to 255 becomes Chr((287 - code) Xor key), and the key
        ' then steps by 17 modulo 32 through 0, 17, 2, 19 and so on. Other characters are copied
        ' and do not advance the key. The key is not reset between strings, so each output depends
        ' on the strings before it. For example, a first "A" (65) gives 287 - 65 = 222, then Xor 0
        ' = 222.
        For Each strDecoded In oCollection
            For i = 1 To Len(strDecoded)
                oChar = Asc(Mid$(strDecoded, i, 1))

                If (oChar >= 32) And (oChar <= 255) Then
                    Mid$(strDecoded, i, 1) = Chr((287 - oChar) Xor ENC_KEY)
                    ENC_KEY = (ENC_KEY + 17) Mod 32
                End If
            Next i

            'Put the encoded in the temporary collection
            oTempEncoded.Add(strDecoded)
        Next strDecoded

        'Return the Encoded string
        Return oTempEncoded

    End Function

    Public Function GetRawMessage(ByVal lError As Integer)
        ' For example, -2147220403 minus -2147221504 is 1101, so the key looked up is "str1101"; a
        ' key missing from the resources yields Nothing.
        Return My.Resources.ResourceManager.GetString("str" & CStr(lError - (-2147221504)))
    End Function

End Module
