' Holds the latest confidence scores of four processing stages as value and maximum pairs, and
' raises INotifyPropertyChanged on each change so bound views update. The private constructor and
' shared Instance make one process-wide object, which CImp's event handlers write and reset.
Imports System.ComponentModel

Friend Class ConfidenceState
	Implements INotifyPropertyChanged

	''' <summary>
	''' The single shared object; the private constructor keeps other code from creating more.
	''' </summary>
	Public Shared Instance As New ConfidenceState()

#Region "Events"

	Public Event PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

	''' <summary>
	''' Raised on whichever thread ran the setter, so handlers run on that thread too.
	''' </summary>
	Private Sub OnPropertyChanged(ByVal propertyName As String)
		RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
	End Sub

#End Region

	Private Sub New()
	End Sub

#Region "Confidence"

	''' <summary>
	''' Each score has a matching maximum; 0 and 0 means no score, as set by CImp.ResetDocument, and
	''' the maximum becomes 100 when a score arrives.
	''' </summary>
	Private _documentSeparation As Integer
	Private _documentSeparationMax As Integer
	Private _formIdentification As Integer
	Private _formIdentificationMax As Integer
	Private _pageRegistration As Integer
    Private _pageRegistrationMax As Integer
    Private _indexing As Integer
	Private _indexingMax As Integer

	''' <summary>
	''' Names sent in PropertyChanged; they must equal the property names for data binding to match
	''' them.
	''' </summary>
	Public Const DocumentSeparationProperty As String = "DocumentSeparation"
	Public Const DocumentSeparationMaxProperty As String = "DocumentSeparationMax"
	Public Const FormIdentificationProperty As String = "FormIdentification"
	Public Const FormIdentificationMaxProperty As String = "FormIdentificationMax"
	Public Const IndexingProperty As String = "Indexing"
	Public Const IndexingMaxProperty As String = "IndexingMax"
	Public Const PageRegistrationProperty As String = "PageRegistration"
	Public Const PageRegistrationMaxProperty As String = "PageRegistrationMax"

	Public Property DocumentSeparation() As Integer
		Get
			Return _documentSeparation
		End Get
		Set(ByVal value As Integer)
			' The event fires on every set, even when the value is unchanged, so a reset to 0
			' always notifies.
			_documentSeparation = value
			OnPropertyChanged(DocumentSeparationProperty)
		End Set
	End Property

	Public Property DocumentSeparationMax() As Integer
		Get
			Return _documentSeparationMax
		End Get
		Set(ByVal value As Integer)
			_documentSeparationMax = value
			OnPropertyChanged(DocumentSeparationMaxProperty)
		End Set
	End Property

	Public Property FormIdentification() As Integer
		Get
			Return _formIdentification
		End Get
		Set(ByVal value As Integer)
			_formIdentification = value
			OnPropertyChanged(FormIdentificationProperty)
		End Set
	End Property

	Public Property FormIdentificationMax() As Integer
		Get
			Return _formIdentificationMax
		End Get
		Set(ByVal value As Integer)
			_formIdentificationMax = value
			OnPropertyChanged(FormIdentificationMaxProperty)
		End Set
	End Property

	Public Property PageRegistration() As Integer
		Get
			Return _pageRegistration
		End Get
		Set(ByVal value As Integer)
			_pageRegistration = value
			OnPropertyChanged(PageRegistrationProperty)
		End Set
	End Property

	Public Property PageRegistrationMax() As Integer
		Get
			Return _pageRegistrationMax
		End Get
		Set(ByVal value As Integer)
			_pageRegistrationMax = value
			OnPropertyChanged(PageRegistrationMaxProperty)
		End Set
	End Property

	Public Property Indexing() As Integer
		Get
			Return _indexing
		End Get
		Set(ByVal value As Integer)
			_indexing = value
			OnPropertyChanged(IndexingProperty)
		End Set
	End Property

	Public Property IndexingMax() As Integer
		Get
			Return _indexingMax
		End Get
		Set(ByVal value As Integer)
			_indexingMax = value
			OnPropertyChanged(IndexingMaxProperty)
		End Set
	End Property

#End Region

End Class
