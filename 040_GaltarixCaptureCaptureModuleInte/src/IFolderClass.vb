' Gives the read-only name and description of a folder class, as reached through
' IFolder.FolderClass.
Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC58-EB60-11E1-9374-005056C00008")> _
Public Interface IFolderClass
    ReadOnly Property Name() As String
    ReadOnly Property Description() As String
End Interface
