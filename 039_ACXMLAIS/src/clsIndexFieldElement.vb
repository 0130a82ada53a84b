' Wraps one IndexField element, exposing only its Value attribute as a string.
Imports Galtarix.RENLETEC.Xml

Friend Class clsIndexFieldElement
    Inherits clsXmlAIElement

    #Region "Accessors"
    Public ReadOnly Property Value() As String
        Get
            Return DataElement.GetStringAttribute("Value")
        End Get
    End Property
    #End Region
End Class
