Imports System.IO

Module modMain
	'---------------------------------------------------------------------------
	' modMain
	'---------------------------------------------------------------------------

    Public Function RemoveLastPathSegment(ByVal DirName As String) As String
        Dim i As Integer
        Dim iOld As Integer

        ' A trailing backslash is dropped first, so "C:\a\b\" and "C:\a\b" both give "C:\a\".
        DirName = Trim(DirName)
        If (Right(DirName, 1) = "\") Then
            DirName = Left(DirName, (Len(DirName) - 1))
        End If

        i = 0
        ' When the loop ends, iOld holds the position of the last backslash. It is 0 when there is
        ' none, and the result is then "".
        Do
            iOld = i
            i = InStr((iOld + 1), DirName, "\")
        Loop Until (i = 0)

        ' If it is a UNC, then expect that the first two characters are "\\".
        ' After locating the first path component, assume that the second component
        ' is not parent directory and should NOT be trimmed.
        If (Left(DirName, 2) = "\\") Then
            ' For "\\server\share" the last backslash is also the first one after "\\". The result
            ' is then "" rather than "\\server\", so a share root is never trimmed to its server.
            If (iOld = InStr(3, DirName, "\")) Then
                iOld = 0
            End If
        End If

        If (iOld = 0) Then
            RemoveLastPathSegment = ""
        Else
            RemoveLastPathSegment = Left(DirName, iOld)
        End If
    End Function

    '---------------------------------------------------------------------------
    End Module
