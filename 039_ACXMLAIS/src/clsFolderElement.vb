' Wraps a Folder data element, exposing its optional folder class name and building typed wrappers
' for its documents, index fields and nested folders. Each list property finds a container child
' (Documents, IndexFields, Folders), collects the matching item children and wraps each one,
' returning an empty list when the container is absent. Because Folders returns clsFolderElement
' objects, a folder tree of any depth is walked by reading Folders again on each result; each read
' builds a new list.
Imports Galtarix.RENLETEC.Xml

Friend Class clsFolderElement
    Inherits clsXmlAIElement

    #Region "Accessors"
    ''' <summary>
    ''' Lets callers check that FolderClassName is present before relying on its value.
    ''' </summary>
    Public ReadOnly Property FolderClassSpecified() As Boolean
        Get
            Return DataElement.AttributeExists("FolderClassName")
        End Get
    End Property

    Public ReadOnly Property FolderClassName() As String
        Get
            Return DataElement.GetStringAttribute("FolderClassName")
        End Get
    End Property

    Public ReadOnly Property Documents() As List(Of clsDocumentElement)
        Get
            Dim oDocuments As New List(Of clsDocumentElement)

            Dim oDocumentsElement As DataElement
            ' An absent Documents child shows up as IsNull, giving an empty list rather than
            ' Nothing.
            oDocumentsElement = DataElement.FindSingleChildElementByName("Documents")
            If Not oDocumentsElement.IsNull Then
                Dim oDocumentElements As List(Of DataElement)
                oDocumentElements = oDocumentsElement.FindAllChildElementsByName("Document")
                If Not oDocumentElements Is Nothing Then
                    For Each oDataElement As DataElement In oDocumentElements
                        ' The wrapper's DataElement is replaced with the found child, so it reads
                        ' and writes that part of the tree.
                        Dim oDocument As New clsDocumentElement()
                        oDocument.DataElement = oDataElement
                        oDocuments.Add(oDocument)
                    Next
                End If
            End If
            Return oDocuments
        End Get
    End Property

    Public ReadOnly Property IndexFields() As List(Of clsIndexFieldElement)
        Get
            Dim oIndexFields As New List(Of clsIndexFieldElement)

            Dim oIndexFieldsElement As DataElement
            ' Same lookup as Documents, for IndexField items under IndexFields.
            oIndexFieldsElement = DataElement.FindSingleChildElementByName("IndexFields")
            If Not oIndexFieldsElement.IsNull Then
                Dim oIndexFieldElements As List(Of DataElement)
                oIndexFieldElements = oIndexFieldsElement.FindAllChildElementsByName("IndexField")
                If Not oIndexFieldElements Is Nothing Then
                    For Each oDataElement As DataElement In oIndexFieldElements
                        Dim oIndexField As New clsIndexFieldElement()
                        oIndexField.DataElement = oDataElement
                        oIndexFields.Add(oIndexField)
                    Next
                End If
            End If
            Return oIndexFields
        End Get
    End Property

    Public ReadOnly Property Folders() As List(Of clsFolderElement)
        Get
            Dim oFolders As New List(Of clsFolderElement)

            Dim oFoldersElement As DataElement
            ' Only direct Folder children of this folder's Folders element are collected here;
            ' deeper levels come from calling Folders on each returned item.
            oFoldersElement = DataElement.FindSingleChildElementByName("Folders")
            If Not oFoldersElement.IsNull Then
                Dim oFolderElements As List(Of DataElement)
                oFolderElements = oFoldersElement.FindAllChildElementsByName("Folder")
                If Not oFolderElements Is Nothing Then
                    For Each oDataElement As DataElement In oFolderElements
                        Dim oFolder As New clsFolderElement()
                        oFolder.DataElement = oDataElement
                        oFolders.Add(oFolder)
                    Next
                End If
            End If
            Return oFolders
        End Get
    End Property

    #End Region
End Class
