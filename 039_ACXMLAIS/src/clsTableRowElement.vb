' Wraps one TableRow element and returns its cells as index field wrappers taken from the
' IndexField children of its IndexFields element.
Imports Galtarix.RENLETEC.Xml

Friend Class clsTableRowElement
    Inherits clsXmlAIElement

    #Region "Accessors"
    Public ReadOnly Property IndexFields() As List(Of clsIndexFieldElement)
        Get
            Dim oIndexFields As New List(Of clsIndexFieldElement)

            Dim oIndexFieldsElement As DataElement
            ' A row without an IndexFields child, or with no IndexField items, gives an empty
            ' list; each wrapper points at the child element it reads.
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

    #End Region
End Class
