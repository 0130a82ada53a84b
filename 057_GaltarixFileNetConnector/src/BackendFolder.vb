Imports Galtarix.FileNet.ConnectorInterface

#Region " BackendFolder "

''' <summary>
''' A folder of the object store. Its name is the FolderName property; paths start and end with
''' "\" ("\" alone is the root folder).
''' </summary>
<System.Runtime.InteropServices.ComVisible(True)>
Public Class BackendFolder : Implements IBackendFolder

  Private ReadOnly _metaData As New BackendPropertyCollection

  Public Property Id As String Implements IBackendFolder.Id
  Public Property ClassName As String Implements IBackendFolder.ClassName
  Public Property ParentPath As String Implements IBackendFolder.ParentPath

  Public ReadOnly Property Name As String Implements IBackendFolder.Name
    Get
      Dim folderName As IBackendProperty = _metaData.Item("FolderName")
      If folderName Is Nothing OrElse folderName.Value.Count = 0 Then Return ""
      Return folderName.Value(0)
    End Get
  End Property

  ''' <summary>
  ''' The parent path followed by the name and "\"; the root folder (no name) is its parent path.
  ''' </summary>
  Public ReadOnly Property FullPath As String Implements IBackendFolder.FullPath
    Get
      If Name = "" Then Return If(ParentPath = "", "\", ParentPath)
      Return If(ParentPath = "", "\", ParentPath) & Name & "\"
    End Get
  End Property

  Public ReadOnly Property MetaData As IBackendPropertyCollection Implements IBackendFolder.MetaData
    Get
      Return _metaData
    End Get
  End Property
End Class

#End Region

#Region " BackendFolderCollection "

''' <summary>
''' The connector's folder cache, keyed by full path (case-insensitive, as the content engine's paths are).
''' </summary>
Public Class BackendFolderCollection
  Private ReadOnly _folders As New Dictionary(Of String, BackendFolder)(StringComparer.OrdinalIgnoreCase)

  Public Sub Add(ByVal folder As BackendFolder)
    _folders(folder.FullPath) = folder
  End Sub

  Public Function ContainsFullPath(ByVal fullPath As String) As Boolean
    Return _folders.ContainsKey(fullPath)
  End Function

  Default Public ReadOnly Property Item(ByVal fullPath As String) As BackendFolder
    Get
      Return _folders(fullPath)
    End Get
  End Property

  Public Sub Remove(ByVal folder As BackendFolder)
    _folders.Remove(folder.FullPath)
  End Sub

  Public Sub Clear()
    _folders.Clear()
  End Sub
End Class

#End Region
