' Declares the file operations the exporter relies on: reading, writing, saving and moving text,
' deleting or removing empty files, existence checks, taking and releasing a FileStream lock, and
' extension handling, plus a settable Encoding.
Imports System.IO
Imports System.Text

Public Interface IFileUtil
    Property Encoding() As Encoding
    Sub Move(ByVal strSourcePath As String, ByVal strDestinationFile As String, bOverwrite As Boolean)

    Function ReadAllText(ByVal strFile As String) As String

    Function Delete(ByVal filePath As String) As Boolean

    Function RemoveEmpty(filePath As String, Optional bWithoutError As Boolean = False) As Boolean

    Sub WriteAllText(ByVal strSchemaPath As String, ByVal strContent As String)

    ''' <summary>
    ''' The list is passed ByRef, so an implementation may replace the caller's list object itself,
    ''' not only add entries to it.
    ''' </summary>
    Function CreateReserveFile(ByVal strFileName As String, ByRef m_oFilesCreated As List(Of String)) As Boolean

    Function Exists(ByVal strFileName As String) As Boolean

    Sub SaveStream(ByVal strFileName As String, ByVal strContent As String)

    Function ObtainLock(ByVal filePath As String) As FileStream

    Function ReleaseLock(ByVal oStream As FileStream) As Boolean


    Function GetExtension(ByVal strFileName As String) As String

    Function RepareExtension(ByVal strFileName As String, ByVal strImgExtension As String) As String
End Interface
