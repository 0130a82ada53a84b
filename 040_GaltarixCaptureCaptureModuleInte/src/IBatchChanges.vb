' Groups a batch's changes by kind. Added and modified documents, pages and folders come back
' through their usual collection interfaces. Each deleted kind comes back as IObjectIDs, so
' deleted items are known here only by ID. ApiInterface is read-write here.
Imports System.Runtime.InteropServices

<ComVisible(True), _
InterfaceType(ComInterfaceType.InterfaceIsDual), _
Guid("F797DC3A-EB60-11E1-9374-005056C00008")> _
Public Interface IBatchChanges
    Property ApiInterface() As <MarshalAs(UnmanagedType.Interface)> Galtarix.Kacui.IOleApiBase

    ReadOnly Property DocumentsAdded() As IDocuments

    ReadOnly Property DocumentsDeleted() As IObjectIDs

    ReadOnly Property DocumentsModified() As IDocuments

    ReadOnly Property PagesAdded() As IPages

    ReadOnly Property PagesDeleted() As IObjectIDs

    ReadOnly Property PagesModified() As IPages

    ReadOnly Property FoldersAdded() As IFolders

    ReadOnly Property FoldersDeleted() As IObjectIDs

    ReadOnly Property FoldersModified() As IFolders
End Interface
