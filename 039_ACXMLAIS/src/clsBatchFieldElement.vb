' Wraps one BatchField node of the import XML and exposes its Value attribute as text.
Imports Galtarix.RENLETEC.Xml

Friend Class clsBatchFieldElement
	Inherits clsXmlAIElement

	Public ReadOnly Property Value() As String
		Get
			Return DataElement.GetStringAttribute(CL_KfxDWRValue)
		End Get
	End Property

End Class
