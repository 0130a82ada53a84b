Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Galtarix.ReleaseLib

''' <summary>
''' Rules the release scripts share: index field kinds, image types and files, and the links
''' that hold a text of several values ("{@Index}", "{$Batch field}", "{Capture value}", "{#Custom}"
''' and plain text).
''' </summary>
Public Class GeneralUtil

    Private Const INVALID_NAME_CHARACTERS As String = "\/:*?""<>|"

    ''' <summary>
    ''' A folder index field belongs to a folder class.
    ''' </summary>
    Public Shared Function IsFolderIndexField(ByVal field As IIndexField) As Boolean
        Return Not String.IsNullOrEmpty(field.FolderClassName)
    End Function

    ''' <summary>
    ''' A table index field is a column of an index table.
    ''' </summary>
    Public Shared Function IsTableIndexField(ByVal field As IIndexField) As Boolean
        Return Not String.IsNullOrEmpty(field.TableName)
    End Function

    ''' <summary>
    ''' The file extension, without a dot, of files of the image type; empty for NONE.
    ''' </summary>
    Public Shared Function GetImageExtension(ByVal imageType As AC_IMAGE_TYPE) As String
        Select Case imageType
            Case AC_IMAGE_TYPE.MTIFF_G4 To AC_IMAGE_TYPE.TIFF_JPEG, AC_IMAGE_TYPE.MTIFF_LZW
                Return TAPConstants.TIF_EXTENSION
            Case AC_IMAGE_TYPE.PCX_PACKBYTES
                Return TAPConstants.PCX_EXTENSION
            Case AC_IMAGE_TYPE.BMP_PACKDIB
                Return "BMP"
            Case AC_IMAGE_TYPE.JPG_JPEG
                Return TAPConstants.JPG_EXTENSION
            Case AC_IMAGE_TYPE.CALS_G4
                Return "CAL"
            Case AC_IMAGE_TYPE.GALTARIX_PDF, AC_IMAGE_TYPE.PDF_SINGLE To AC_IMAGE_TYPE.PDF
                Return TAPConstants.PDF_EXTENSION
            Case Else
                Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' How a document released in the image type is made up: one file per page, one file for all
    ''' pages, or the PDF the PDF generator made.
    ''' </summary>
    Public Shared Function GetDocumentType(ByVal imageType As AC_IMAGE_TYPE) As TAPConstants.DocumentStructure
        Select Case imageType
            Case AC_IMAGE_TYPE.MTIFF_G4 To AC_IMAGE_TYPE.MTIFF_JPEG, AC_IMAGE_TYPE.MTIFF_LZW, AC_IMAGE_TYPE.PDF_MULTI To AC_IMAGE_TYPE.PDF
                Return TAPConstants.DocumentStructure.MULTI_PAGE
            Case AC_IMAGE_TYPE.TIFF_G4 To AC_IMAGE_TYPE.CALS_G4, AC_IMAGE_TYPE.PDF_SINGLE
                Return TAPConstants.DocumentStructure.SINGLE_PAGE
            Case AC_IMAGE_TYPE.GALTARIX_PDF
                Return TAPConstants.DocumentStructure.PDF
            Case Else
                Return TAPConstants.DocumentStructure.NONE
        End Select
    End Function

    ''' <summary>
    ''' Creates a new, uniquely named folder under rootFolder and returns its path.
    ''' </summary>
    Public Shared Function TAPCreateUniqueSubDir(ByVal rootFolder As String) As String
        Dim subDir As String = Path.Combine(rootFolder, UIUtil.GenerateUniqueId())
        While Directory.Exists(subDir)
            subDir = Path.Combine(rootFolder, UIUtil.GenerateUniqueId())
        End While
        Directory.CreateDirectory(subDir)
        Return subDir
    End Function

    ''' <summary>
    ''' Replaces each character a file or folder name cannot hold with "_".
    ''' </summary>
    Public Shared Function ReplaceFileFolderNameInvalidCharacters(ByVal name As String) As String
        Dim result As New StringBuilder(name)
        For i As Integer = 0 To result.Length - 1
            If INVALID_NAME_CHARACTERS.IndexOf(result(i)) >= 0 OrElse Char.IsControl(result(i)) Then
                result(i) = "_"c
            End If
        Next
        Return result.ToString()
    End Function

    ''' <summary>
    ''' The capture installation folder: the parent of the bin folder that holds this library.
    ''' </summary>
    Public Shared Function GetACInstallDir() As String
        Return Path.GetDirectoryName(Path.GetDirectoryName(GetType(GeneralUtil).Assembly.Location))
    End Function

    ''' <summary>
    ''' Saves a text of several values as one link per part, with the destinations name_1, name_2, ...
    ''' </summary>
    Public Shared Sub SaveLinkSources(ByVal links As LinksAdapter, ByVal sourceText As String, ByVal name As String)
        For Each link As ILink In PartLinks(links, name)
            links.Remove(link.Destination)
        Next
        Dim part As Integer = 0
        For Each token As Match In Regex.Matches(sourceText, "\{[$@#]?[^{}]*\}|[^{]+|\{")
            part += 1
            Dim text As String = token.Value
            Dim sourceType As KfxLinkSourceType = KfxLinkSourceType.KFX_REL_TEXTCONSTANT
            If text.Length > 2 AndAlso text.StartsWith("{") AndAlso text.EndsWith("}") Then
                text = text.Substring(1, text.Length - 2)
                Select Case text(0)
                    Case "@"c
                        sourceType = KfxLinkSourceType.KFX_REL_INDEXFIELD
                        text = text.Substring(1)
                    Case "$"c
                        sourceType = KfxLinkSourceType.KFX_REL_BATCHFIELD
                        text = text.Substring(1)
                    Case "#"c
                        text = token.Value
                    Case Else
                        sourceType = KfxLinkSourceType.KFX_REL_VARIABLE
                End Select
            End If
            links.Add(text, sourceType, name & "_" & part)
        Next
    End Sub

    ''' <summary>
    ''' The text SaveLinkSources saved under name.
    ''' </summary>
    Public Shared Function GetLinkSources2(ByVal links As LinksAdapter, ByVal name As String) As String
        Dim result As New StringBuilder()
        For Each link As ILink In PartLinks(links, name)
            Select Case link.SourceType
                Case KfxLinkSourceType.KFX_REL_INDEXFIELD
                    result.Append("{@" & link.Source & "}")
                Case KfxLinkSourceType.KFX_REL_BATCHFIELD
                    result.Append("{$" & link.Source & "}")
                Case KfxLinkSourceType.KFX_REL_VARIABLE
                    result.Append("{" & link.Source & "}")
                Case Else
                    result.Append(link.Source)
            End Select
        Next
        Return result.ToString()
    End Function

    ''' <summary>
    ''' The release value of the text SaveLinkSources saved under name: its parts' values joined.
    ''' </summary>
    Public Shared Function GetLinkValues(ByVal values As ValuesAdapter, ByVal name As String) As String
        Dim parts As New SortedList(Of Integer, String)
        For Each value As IValueNet In values
            Dim part As Integer = PartNumber(value.Destination, name)
            If part > 0 Then parts(part) = value.Value
        Next
        Return String.Concat(parts.Values)
    End Function

    Private Shared Function PartLinks(ByVal links As LinksAdapter, ByVal name As String) As List(Of ILink)
        Return links.Where(Function(l) PartNumber(l.Destination, name) > 0).OrderBy(Function(l) PartNumber(l.Destination, name)).ToList()
    End Function

    Private Shared Function PartNumber(ByVal destination As String, ByVal name As String) As Integer
        Dim part As Integer
        If destination.StartsWith(name & "_") AndAlso Integer.TryParse(destination.Substring(name.Length + 1), part) Then
            Return part
        End If
        Return 0
    End Function
End Class
