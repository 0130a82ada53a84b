' Wraps an element that carries a batch total in its Value attribute.
Imports Galtarix.RENLETEC.Xml

Friend Class clsExpBatchTotalElement
    Inherits clsXmlAIElement

    #Region "Accessors"
    Public ReadOnly Property Value() As String
        Get
            Return DataElement.GetStringAttribute("Value")
        End Get
    End Property

    Public ReadOnly Property ValueSpecified() As Boolean
        Get
            ' Value="12" counts as specified; a missing Value or Value="0" does not.
            Return DataElement.AttributeExists("Value") And _
                   (DataElement.GetStringAttribute("Value") <> "0")
        End Get
    End Property
    #End Region
End Class
