' Declares directory operations: creating, removing (optionally without raising errors or
' recursively), combining two paths, and a reserve-folder creation that also takes a
' caller-supplied list of created directories.
Imports System.IO

Public Interface IDirectoryUtil
    Function CreateDirectory(ByVal path As String) As DirectoryInfo

    Function RemoveDirectory(ByVal path As String, Optional ByVal bWithoutError As Boolean = False, Optional ByVal bRecursive As Boolean = False) As Boolean
    Function Combine(ByVal firstPath As String, ByVal secondPath As String) As String

    Function CreateReserveFolder(ByVal strFolderName As String, ByVal m_oDirectoryCreated As List(Of String)) As Boolean

End Interface
