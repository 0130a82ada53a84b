Imports System.IO

Module modMain
	'---------------------------------------------------------------------------
	' modMain
	'---------------------------------------------------------------------------

    ''' <summary>
    ''' The host of the import engine: runs the import as the command line asks, on one file, or
    ''' with /poll or /polldir on the polling folder once a second until the engine gives its
    ''' final message. A missing licence (hardware key) ends the program with its message; /install,
    ''' /uninstall, /modify and /stop belong to the service host and process no files.
    ''' </summary>
    Public Sub Main()
        Dim bPoll As Boolean = System.Text.RegularExpressions.Regex.IsMatch(Command, "[/-](gui\b|poll\b|polldir\b)", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        Dim bFinished As Boolean = False
        Using oProcessor As New clsXMLFileProcessor
            AddHandler oProcessor.DisplayMessage, Sub(strMsg As String, ByRef bCancel As Boolean) Console.WriteLine(strMsg)
            AddHandler oProcessor.DisplayFinalMessage, Sub(strMsg As String)
                                                           Console.WriteLine(strMsg)
                                                           bFinished = True
                                                       End Sub
            AddHandler oProcessor.ProcessingBatch, Sub(strBatchName As String, strBatchClassName As String, ByRef bCancel As Boolean) Console.WriteLine("{0} ({1})", strBatchName, strBatchClassName)
            oProcessor.LicInstanceID = Process.GetCurrentProcess().Id
            Try
                oProcessor.PreProcessCommandLine()
            Catch ex As NoHardwareKeyException
                Console.Error.WriteLine(ex.Message)
                Environment.ExitCode = 1
                Return
            End Try
            ' The service host's switches: the engine makes no login for them, so no files are processed.
            If System.Text.RegularExpressions.Regex.IsMatch(Command, "[/-](install|uninstall|modify|stop)\b", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then Return
            Do
                If Not oProcessor.DoProcessFiles() AndAlso bPoll AndAlso Not bFinished Then System.Threading.Thread.Sleep(1000)
            Loop While bPoll AndAlso Not bFinished
        End Using
    End Sub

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
