' Wraps one Page element, giving the file name to import and the page's original file name, both
' read as string attributes.
Imports Galtarix.RENLETEC.Xml

Friend Class clsPageElement
    Inherits clsXmlAIElement

    #Region "Accessors"
    Public ReadOnly Property ImportFileName() As String
        Get
            Return DataElement.GetStringAttribute("ImportFileName")
        End Get
    End Property

    Public ReadOnly Property OriginalFileName() As String
        Get
            Return DataElement.GetStringAttribute("OriginalFileName")
        End Get
    End Property
    #End Region
End Class
