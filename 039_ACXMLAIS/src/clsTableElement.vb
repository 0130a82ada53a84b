' Wraps one Table element and builds a wrapper for each TableRow under its TableRows child; each
' row in turn exposes its own index fields.
Imports Galtarix.RENLETEC.Xml

Friend Class clsTableElement
    Inherits clsXmlAIElement

    #Region "Accessors"
    Public ReadOnly Property TableRows() As List(Of clsTableRowElement)
        Get
            Dim oTableRows As New List(Of clsTableRowElement)

            Dim oTableRowsElement As DataElement
            ' Without a TableRows child, or with no TableRow items, the list comes back empty,
            ' never Nothing; a new list is built on each read.
            oTableRowsElement = DataElement.FindSingleChildElementByName("TableRows")
            If Not oTableRowsElement.IsNull Then
                Dim oTableRowElements As List(Of DataElement)
                oTableRowElements = oTableRowsElement.FindAllChildElementsByName("TableRow")
                If Not oTableRowElements Is Nothing Then
                    For Each oDataElement As DataElement In oTableRowElements
                        Dim oTableRow As New clsTableRowElement()
                        oTableRow.DataElement = oDataElement
                        oTableRows.Add(oTableRow)
                    Next
                End If
            End If
            Return oTableRows
        End Get
    End Property

    #End Region
End Class
