' Represents a folder in a batch, which holds documents and nested Folders, carries index fields
' and Validated and Verified flags, and links to its Batch. The Move methods relocate it like the
' document ones do.
Imports System.Runtime.InteropServices

<ComVisible(True), _
 InterfaceType(ComInterfaceType.InterfaceIsDual), _
 Guid("F797DC56-EB60-11E1-9374-005056C00008")> _
Public Interface IFolder
    Property ApiInterface() As <MarshalAs(UnmanagedType.Interface)> Galtarix.Kacui.IOleApiBase

    ReadOnly Property ClassID() As Integer

    ReadOnly Property ClassName() As String

    ReadOnly Property Documents() As IDocuments

    ReadOnly Property Batch() As IBatch

    Property FolderClass() As IFolderClass

    ReadOnly Property Folders() As IFolders

    ReadOnly Property ID() As Integer

    ReadOnly Property IndexFieldCount() As Integer

    ReadOnly Property IndexFields() As IIndexFields

    ReadOnly Property OrderNumber() As Integer

    Property Validated() As Boolean

    Property Verified() As Boolean

    ''' <summary>
    ''' oNextFolder is optional, ByRef and defaults to Nothing, mirroring IDocument.MoveToBatch.
    ''' </summary>
    Sub MoveToBatch(Optional ByRef oNextFolder As IFolder = Nothing)

    ''' <summary>
    ''' oFolder names the target folder and is required.
    ''' </summary>
    Sub MoveToFolder(ByRef oFolder As IFolder, Optional ByRef oNextFolder As IFolder = Nothing)

    ReadOnly Property FolderGUID() As String
End Interface
