' Members of the KfxFileSys stand-in that 052 calls and that stand-in does not hold yet.
' An instance member of the same name wins over these extensions: delete this file once the owner adds them.
Imports System.Runtime.CompilerServices
Imports Galtarix.KfxFileSys

Friend Module PendingMembers

    <Extension>
    Friend Sub AppendStringToFile(ByVal oFileSystem As KfxRobustFilesystem, ByVal strPath As String, ByVal strText As String)
        System.IO.File.AppendAllText(strPath, strText)
    End Sub

    <Extension>
    Friend Sub WriteUTF8File(ByVal oFileSystem As KfxRobustFilesystem, ByVal strPath As String, ByVal strText As String)
        System.IO.File.WriteAllText(strPath, strText, New System.Text.UTF8Encoding(False))
    End Sub
End Module
