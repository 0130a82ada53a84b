''' <summary>Represents a temporary directory for storing files.</summary>
Friend Class TempDirectory
    Implements IDisposable

    ''' <summary>
    ''' Set once in the constructor; Dispose deletes the files in this directory and then the
    ''' directory itself.
    ''' </summary>
    Private m_oDirectoryInfo As System.IO.DirectoryInfo = Nothing


    ''' <summary>Initializes a new <see cref="TempDirectory" /> instance specified path.</summary>
    ''' <param name="strPath">Path.</param>
    Public Sub New(ByVal strPath As String)
        ' If the directory already exists it is reused, so any files already in it are deleted on
        ' Dispose.
        m_oDirectoryInfo = New System.IO.DirectoryInfo(strPath)

        If Not m_oDirectoryInfo.Exists Then
            System.IO.Directory.CreateDirectory(strPath)
        End If

    End Sub


    Private disposedValue As Boolean 'To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            Dim oFileInfo As System.IO.FileInfo
            For Each oFileInfo In m_oDirectoryInfo.GetFiles()
                System.IO.File.Delete(oFileInfo.FullName)
            Next oFileInfo
            ' This delete is not recursive, so it throws if the directory still holds
            ' subdirectories.
            System.IO.Directory.Delete(m_oDirectoryInfo.FullName)
        End If
        Me.disposedValue = True
    End Sub


    ''' <summary>Disposes resources.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
