' Wraps one batch node of the import XML and exposes its attributes and child elements as typed
' properties, reading the inherited DataElement on every access rather than caching anything. Each
' list property follows one pattern: find the single container child, then wrap each matching
' grandchild in a new element class by assigning its DataElement. Each call therefore returns a
' fresh list of fresh wrappers over the same nodes. Processed is the only writable member and
' changes the underlying node. DocumentPages and Pages split the batch's pages into document pages
' and loose pages, which clsFileCache reads in that order.
Imports Galtarix.RENLETEC.Xml

Friend Class clsBatchElement
	Inherits clsXmlAIElement

	Public ReadOnly Property BatchClassName() As String
		Get
			Return DataElement.GetStringAttribute(CL_KfxDWRBatchClassName)
		End Get
	End Property

	Public ReadOnly Property Description() As String
		Get
			Return DataElement.GetStringAttribute(CL_KfxDWRDescription)
		End Get
	End Property

	''' <summary>
	''' The attribute is read as a long and narrowed with CInt, which raises an overflow for a value
	''' outside the Integer range; PrioritySpecified tells an absent attribute apart from a stored
	''' one.
	''' </summary>
	Public ReadOnly Property Priority() As Integer
		Get
			Return CInt(DataElement.GetLongAttribute(CL_KfxDWRPriority))
		End Get
	End Property

	''' <summary>
	''' True only when the Priority attribute is present on the node, whatever its value.
	''' </summary>
	Public ReadOnly Property PrioritySpecified() As Boolean
		Get
			Return DataElement.AttributeExists(CL_KfxDWRPriority)
		End Get
	End Property

	Public ReadOnly Property EnableAutomaticSeparationAndFormID() As Boolean
		Get
			Return DataElement.GetBooleanAttribute(CL_KfxDWREnableAutomaticSeparationAndFormID)
		End Get
	End Property

	''' <summary>
	''' The setter writes into the underlying node, so any later read of this attribute through a
	''' wrapper over the same node sees the new value.
	''' </summary>
	Public Property Processed() As Boolean
		Get
			Return DataElement.GetBooleanAttribute(CL_KfxDWRProcessed)
		End Get
		Set(ByVal value As Boolean)
			DataElement.SetBooleanAttribute(CL_KfxDWRProcessed, value)
		End Set
	End Property

	Public ReadOnly Property RelativeImageFilePath() As String
		Get
			Return DataElement.GetStringAttribute(CL_KfxDWRRelativeImageFilePath)
		End Get
	End Property

	''' <summary>
	''' clsFileCache uses this flag to decide whether image file names get the relative path as a
	''' prefix.
	''' </summary>
	Public ReadOnly Property RelativeImageFilePathSpecified() As Boolean
		Get
			Return DataElement.AttributeExists(CL_KfxDWRRelativeImageFilePath)
		End Get
	End Property

	''' <summary>
	''' Returns an empty list, not Nothing, when the BatchFields container is absent or has no
	''' BatchField children; wrappers are added in the order the search returns the nodes.
	''' </summary>
	Public ReadOnly Property BatchFields() As List(Of clsBatchFieldElement)
		Get
			Dim oFields As List(Of clsBatchFieldElement)
			Dim oDataFields As List(Of DataElement)
			Dim oDataField As DataElement
			Dim oBatchFieldsElement As DataElement
			Dim oBatchFieldElement As clsBatchFieldElement

			BatchFields = New List(Of clsBatchFieldElement)

			oBatchFieldsElement = DataElement.FindSingleChildElementByName(CL_KfxDWRBatchFields)

			If Not oBatchFieldsElement.IsNull() Then
				oDataFields = oBatchFieldsElement.FindAllChildElementsByName(CL_KfxDWRBatchField)

				If Not oDataFields Is Nothing Then
					For Each oDataField In oDataFields
						oBatchFieldElement = New clsBatchFieldElement()
						' A wrapper takes no constructor argument; it is bound to its node only by
						' setting DataElement before it is added.
						oBatchFieldElement.DataElement = oDataField
						BatchFields.Add(oBatchFieldElement)
					Next
				End If
			End If
		End Get
	End Property

	''' <summary>
	''' Same container-then-children pattern as BatchFields, giving an empty list when
	''' ExpectedBatchTotals is absent.
	''' </summary>
	Public ReadOnly Property ExpectedBatchTotals() As List(Of clsExpBatchTotalElement)
		Get
			Dim oTotals As List(Of clsExpBatchTotalElement)
			Dim oDataTotals As List(Of DataElement)
			Dim oDataTotal As DataElement
			Dim oBatchTotalsElement As DataElement
			Dim oTotalElement As clsExpBatchTotalElement

			ExpectedBatchTotals = New List(Of clsExpBatchTotalElement)

			oBatchTotalsElement = DataElement.FindSingleChildElementByName(CL_KfxDWRExpectedBatchTotals)

			If Not oBatchTotalsElement.IsNull() Then
				oDataTotals = oBatchTotalsElement.FindAllChildElementsByName(CL_KfxDWRExpectedBatchTotal)

				If Not oDataTotals Is Nothing Then
					For Each oDataTotal In oDataTotals
						oTotalElement = New clsExpBatchTotalElement()
						oTotalElement.DataElement = oDataTotal
						ExpectedBatchTotals.Add(oTotalElement)
					Next
				End If
			End If
		End Get
	End Property

	''' <summary>
	''' Only folders directly inside the batch's Folders container are wrapped here.
	''' </summary>
	Public ReadOnly Property Folders() As List(Of clsFolderElement)
		Get
			Dim oFolders As List(Of clsFolderElement)
			Dim oDataFolders As List(Of DataElement)
			Dim oDataFolder As DataElement
			Dim oFoldersElement As DataElement
			Dim oFolderElement As clsFolderElement

			Folders = New List(Of clsFolderElement)

			oFoldersElement = DataElement.FindSingleChildElementByName(CL_KfxDWRFolders)

			If Not oFoldersElement.IsNull() Then
				oDataFolders = oFoldersElement.FindAllChildElementsByName(CL_KfxDWRFolder)

				If Not oDataFolders Is Nothing Then
					For Each oDataFolder In oDataFolders
						oFolderElement = New clsFolderElement()
						oFolderElement.DataElement = oDataFolder
						Folders.Add(oFolderElement)
					Next
				End If
			End If
		End Get
	End Property

	''' <summary>
	''' Only documents directly under the batch's own Documents container; documents inside folders
	''' are not included.
	''' </summary>
	Public ReadOnly Property Documents() As List(Of clsDocumentElement)
		Get
			Dim oDocuments As List(Of clsDocumentElement)
			Dim oDataDocuments As List(Of DataElement)
			Dim oDataDocument As DataElement
			Dim oDocumentsElement As DataElement
			Dim oDocumentElement As clsDocumentElement

			Documents = New List(Of clsDocumentElement)

			oDocumentsElement = DataElement.FindSingleChildElementByName(CL_KfxDWRDocuments)

			If Not oDocumentsElement.IsNull() Then
				oDataDocuments = oDocumentsElement.FindAllChildElementsByName(CL_KfxDWRDocument)

				If Not oDataDocuments Is Nothing Then
					For Each oDataDocument In oDataDocuments
						oDocumentElement = New clsDocumentElement()
						oDocumentElement.DataElement = oDataDocument
						Documents.Add(oDocumentElement)
					Next
				End If
			End If
		End Get
	End Property

	''' <summary>
	''' Gathers pages from two places into one list: first those under the batch's own documents,
	''' then those under documents inside Folders. The second path has // after Folders, which in
	''' XPath matches at any depth.
	''' </summary>
	Public ReadOnly Property DocumentPages() As List(Of clsPageElement)
		Get
			Dim oDocumentDataPages, oFolderDocumentDataPages As List(Of DataElement)

			DocumentPages = New List(Of clsPageElement)

			' Unlike the other list properties, this one passes multi-step paths straight to the
			' search instead of walking container by container.
			oDocumentDataPages = DataElement.FindAllChildElementsByName("Documents/Document/Pages/Page")
			AddPageElements(DocumentPages, oDocumentDataPages)

			oFolderDocumentDataPages = DataElement.FindAllChildElementsByName("Folders//Documents/Document/Pages/Page")
			AddPageElements(DocumentPages, oFolderDocumentDataPages)
		End Get
	End Property

	''' <summary>
	''' Only pages directly under the batch's own Pages element, that is, loose pages outside any
	''' document.
	''' </summary>
	Public ReadOnly Property Pages() As List(Of clsPageElement)
		Get
			Dim oPages As List(Of clsPageElement)
			Dim oDataPages As List(Of DataElement)
			Dim oDataPage As DataElement
			Dim oPagesElement As DataElement
			Dim oPageElement As clsPageElement

			Pages = New List(Of clsPageElement)

			oPagesElement = DataElement.FindSingleChildElementByName(CL_KfxDWRPages)

			If Not oPagesElement.IsNull() Then
				oDataPages = oPagesElement.FindAllChildElementsByName(CL_KfxDWRPage)

				If Not oDataPages Is Nothing Then
					For Each oDataPage In oDataPages
						oPageElement = New clsPageElement()
						oPageElement.DataElement = oDataPage
						Pages.Add(oPageElement)
					Next
				End If
			End If
		End Get
	End Property

	Public ReadOnly Property EnableSingleDocProcessing() As Boolean
		Get
			Return DataElement.GetBooleanAttribute(CL_KfxDWREnableSingleDocProcessing)
		End Get
	End Property

	''' <summary>
	''' Appends to the list passed in rather than returning a new one, so the two calls in
	''' DocumentPages build a single list in call order.
	''' </summary>
	Private Sub AddPageElements(ByVal collPageElements As List(Of clsPageElement),
			ByVal collDataElements As List(Of DataElement))
		Dim oDataElement As DataElement
		Dim oPageElement As clsPageElement

		For Each oDataElement In collDataElements
			oPageElement = New clsPageElement
			oPageElement.DataElement = oDataElement
			collPageElements.Add(oPageElement)
		Next
	End Sub

End Class
