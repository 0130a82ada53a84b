' Wraps a Document data element, exposing its optional form type name and building typed wrappers
' for its pages, index fields and tables. Each list property looks up one container child (Pages,
' IndexFields, Tables), collects its item children by name, and wraps each in a fresh element
' object pointed at that child. The lists are rebuilt on every read, so a caller looping over them
' should keep one result rather than reading the property repeatedly.
Imports Galtarix.RENLETEC.Xml

Friend Class clsDocumentElement
    Inherits clsXmlAIElement

    #Region "Accessors"
    ''' <summary>
    ''' Checked apart from FormTypeName so callers can tell whether the attribute is present before
    ''' relying on its value.
    ''' </summary>
    Public ReadOnly Property FormTypeSpecified() As Boolean
        Get
            Return DataElement.AttributeExists("FormTypeName")
        End Get
    End Property

    Public ReadOnly Property FormTypeName() As String
        Get
            Return DataElement.GetStringAttribute("FormTypeName")
        End Get
    End Property

    Public ReadOnly Property Pages() As List(Of clsPageElement)
        Get
            Dim oPages As New List(Of clsPageElement)

            Dim oPagesElement As DataElement
            ' With no Pages child the lookup reports IsNull and an empty list is returned, not
            ' Nothing.
            oPagesElement = DataElement.FindSingleChildElementByName("Pages")
            If Not oPagesElement.IsNull Then
                Dim oPageElements As List(Of DataElement)
                oPageElements = oPagesElement.FindAllChildElementsByName("Page")
                ' A Nothing result from the child search is treated the same as having no Page
                ' children.
                If Not oPageElements Is Nothing Then
                    For Each oDataElement As DataElement In oPageElements
                        ' Each wrapper starts with a blank element, which is replaced by the found
                        ' child on the next line.
                        Dim oPage As New clsPageElement()
                        oPage.DataElement = oDataElement
                        oPages.Add(oPage)
                    Next
                End If
            End If
            Return oPages
        End Get
    End Property

    Public ReadOnly Property IndexFields() As List(Of clsIndexFieldElement)
        Get
            Dim oIndexFields As New List(Of clsIndexFieldElement)

            Dim oIndexFieldsElement As DataElement
            ' IndexFields and Tables follow the same container-then-items lookup as Pages; a
            ' document with neither child yields two empty lists.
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

    Public ReadOnly Property Tables() As List(Of clsTableElement)
        Get
            Dim oTables As New List(Of clsTableElement)

            Dim oTablesElement As DataElement
            oTablesElement = DataElement.FindSingleChildElementByName("Tables")
            If Not oTablesElement.IsNull Then
                Dim oTableElements As List(Of DataElement)
                oTableElements = oTablesElement.FindAllChildElementsByName("Table")
                If Not oTableElements Is Nothing Then
                    For Each oDataElement As DataElement In oTableElements
                        Dim oTable As New clsTableElement()
                        oTable.DataElement = oDataElement
                        oTables.Add(oTable)
                    Next
                End If
            End If
            Return oTables
        End Get
    End Property

    #End Region
End Class
