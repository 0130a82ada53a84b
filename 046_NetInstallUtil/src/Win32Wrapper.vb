Option Strict On
Option Explicit On 

Friend Class Win32Wrapper

    ''' <summary>
    ''' A nonzero bFailIfExists makes the copy fail when the target exists. Auto selects the ANSI or
    ''' Unicode entry point for the platform.
    ''' </summary>
    Public Shared Function CopyFile _
       (ByVal lpExistingFileName As String, _
        ByVal lpNewFileName As String, _
        ByVal bFailIfExists As Integer) As Integer
        ' Managed in place of kernel32: nonzero on success, 0 on failure.
        Try
            System.IO.File.Copy(lpExistingFileName, lpNewFileName, bFailIfExists = 0)
            Return 1
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' These flags can be combined with Or and passed as dwFlags to MoveFileEx.
    ''' </summary>
    Public Const MOVEFILE_COPY_ALLOWED As Integer = &H2 '0x00000002 
    Public Const MOVEFILE_CREATE_HARDLINK As Integer = &H10 '0x00000010 
    Public Const MOVEFILE_REPLACE_EXISTING As Integer = &H1 '0x00000001 
    Public Const MOVEFILE_WRITE_THROUGH As Integer = &H8 '0x00000008 

    Public Shared Function MoveFile _
     (ByVal lpExistingFileName As String, _
      ByVal lpNewFileName As String) As Integer
        Return MoveFileEx(lpExistingFileName, lpNewFileName, 0)
    End Function

    Public Shared Function MoveFileEx _
     (ByVal lpExistingFileName As String, _
      ByVal lpNewFileName As String, _
      ByVal dwFlags As Integer) As Integer
        Try
            If (dwFlags And MOVEFILE_REPLACE_EXISTING) <> 0 AndAlso System.IO.File.Exists(lpNewFileName) Then
                System.IO.File.Delete(lpNewFileName)
            End If
            System.IO.File.Move(lpExistingFileName, lpNewFileName)
            Return 1
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' There are no 8.3 names here: the short path is the path itself. Returns its length, the
    ''' size needed when the buffer is too small, or 0 when the path does not exist.
    ''' </summary>
    Public Shared Function GetShortPathName _
        (ByVal lpszLongPath As String, _
         ByVal sShortPath As System.Text.StringBuilder, _
         ByVal cchBuffer As Integer) As Integer
        If Not System.IO.File.Exists(lpszLongPath) AndAlso Not System.IO.Directory.Exists(lpszLongPath) Then
            Return 0
        End If
        If lpszLongPath.Length >= cchBuffer Then
            Return lpszLongPath.Length + 1
        End If
        sShortPath.Length = 0
        sShortPath.Append(lpszLongPath)
        Return lpszLongPath.Length
    End Function

End Class
