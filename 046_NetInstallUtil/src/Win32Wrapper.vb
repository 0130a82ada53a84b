Option Strict On
Option Explicit On 

Friend Class Win32Wrapper

    ''' <summary>
    ''' A nonzero bFailIfExists makes the copy fail when the target exists. Auto selects the ANSI or
    ''' Unicode entry point for the platform.
    ''' </summary>
    Public Declare Auto Function CopyFile Lib "kernel32.dll" Alias "CopyFile" _
       (ByVal lpExistingFileName As String, _
        ByVal lpNewFileName As String, _
        ByVal bFailIfExists As Int64) As Int64

    ''' <summary>
    ''' These flags can be combined with Or and passed as dwFlags to MoveFileEx.
    ''' </summary>
    Public Const MOVEFILE_COPY_ALLOWED As Int64 = &H2 '0x00000002 
    Public Const MOVEFILE_CREATE_HARDLINK As Int64 = &H10 '0x00000010 
    Public Const MOVEFILE_REPLACE_EXISTING As Int64 = &H1 '0x00000001 
    Public Const MOVEFILE_WRITE_THROUGH As Int64 = &H8 '0x00000008 

    Public Declare Auto Function MoveFile Lib "kernel32.dll" Alias "MoveFile" _
     (ByVal lpExistingFileName As String, _
      ByVal lpNewFileName As String) As Long

    Public Declare Auto Function MoveFileEx Lib "kernel32.dll" Alias "MoveFileEx" _
     (ByVal lpExistingFileName As String, _
      ByVal lpNewFileName As String, _
      ByVal dwFlags As Long) As Long

    Public Declare Auto Function GetShortPathName Lib "kernel32.dll" Alias "GetShortPathName" _
        (ByVal lpszLongPath As String, _
         ByRef sShortPath As System.Text.StringBuilder, _
         ByVal cchBuffer As Long) As Long

End Class
