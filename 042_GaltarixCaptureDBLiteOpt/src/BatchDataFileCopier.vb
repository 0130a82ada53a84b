Option Compare Text

Imports System.IO
Imports Galtarix.IKdoLib

''' <summary>
''' Copies the files of pages and documents (page images, OCR and PDF files) from one batch's
''' image folder to another's when elements move between batches. Copies are staged in the
''' destination; Commit removes the source files, Rollback removes the copies.
''' </summary>
Friend Class BatchDataFileCopier
    Private m_strSourceDir As String
    Private m_strDestDir As String
    Private ReadOnly m_oCopied As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Sub Begin(ByVal nSourceBatchID As Integer, ByVal strSourceDir As String, ByVal nDestBatchID As Integer, ByVal strDestDir As String, ByVal oKdoDatabase As KdoDatabase)
        m_strSourceDir = strSourceDir
        m_strDestDir = strDestDir
        m_oCopied.Clear()
    End Sub

    ''' <summary>A page image is named after its image ID in eight hex digits.</summary>
    Public Sub CopyPage(ByVal nImageID As Integer, ByVal strExtension As String)
        CopyFile(nImageID.ToString("X8") & "." & strExtension)
    End Sub

    Public Sub CopyOcrFile(ByVal strFileName As String)
        CopyFile(strFileName)
    End Sub

    Public Sub CopyPdfFile(ByVal strFileName As String)
        CopyFile(strFileName)
    End Sub

    ''' <summary>The name the copy of a source file has in the destination; "" when it was not copied.</summary>
    Public Function LookupCopiedFile(ByVal strFileName As String) As String
        If Not String.IsNullOrEmpty(strFileName) AndAlso m_oCopied.ContainsKey(strFileName) Then
            Return Path.GetFileName(m_oCopied(strFileName))
        End If
        Return ""
    End Function

    Public Sub Commit()
        For Each strSource As String In m_oCopied.Keys
            File.Delete(Path.Combine(m_strSourceDir, strSource))
        Next
        m_oCopied.Clear()
    End Sub

    Public Sub Rollback()
        For Each strCopy As String In m_oCopied.Values
            File.Delete(strCopy)
        Next
        m_oCopied.Clear()
    End Sub

    ' A document without an OCR or PDF file, or a page whose image is not there, has nothing to copy.
    Private Sub CopyFile(ByVal strFileName As String)
        If String.IsNullOrEmpty(strFileName) OrElse m_strSourceDir Is Nothing Then Return
        Dim strSource As String = Path.Combine(m_strSourceDir, strFileName)
        If Not File.Exists(strSource) Then Return
        Directory.CreateDirectory(m_strDestDir)
        Dim strDest As String = Path.Combine(m_strDestDir, Path.GetFileName(strFileName))
        File.Copy(strSource, strDest, True)
        m_oCopied(strFileName) = strDest
    End Sub
End Class
