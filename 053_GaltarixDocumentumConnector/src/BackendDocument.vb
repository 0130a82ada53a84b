Imports System.Collections.Generic
Imports Galtarix.Documentum.ConnectorInterface

''' <summary>
''' represents a Backend Document
''' </summary>
Public Class BackendDocument
	Implements IBackendDocument

	''' <summary>
	''' The part lists start empty, but their setters accept Nothing, so readers cannot assume
	''' they are non-null.
	''' </summary>
	Private _imageDocumentParts As List(Of IBackendDocumentPart)
	Private _metaData As List(Of IBackendField)
	Private _noneImageDocumentParts As List(Of IBackendDocumentPart)
	''' <summary>
	''' These stay Nothing until set, since the constructor does not create them.
	''' </summary>
	Private _ocrFile As IBackendDocumentPart
	Private _secondFile As IBackendDocumentPart
	''' <summary>
	''' This defaults to False unless set.
	''' </summary>
	Private m_bIsUCF As Boolean
	Private _checkPoint As CheckpointClass

	''' <summary>
	''' Constructor
	''' </summary>
	Public Sub New(ByVal oMetaData As List(Of IBackendField))
		' The caller's list is stored as is and not copied. MetaData has no setter, but
		' changes to this list still show through it, and a Nothing argument stays Nothing.
		_metaData = oMetaData
		_imageDocumentParts = New List(Of IBackendDocumentPart)
		_noneImageDocumentParts = New List(Of IBackendDocumentPart)
		' Each document gets its own checkpoint, separate from the checkpoints of its parts.
		_checkPoint = New CheckpointClass()
	End Sub

	''' <summary>
	''' Gets or sets the image document parts
	''' </summary>
	Public Property ImageDocumentParts() As List(Of IBackendDocumentPart) Implements IBackendDocument.ImageDocumentParts
		Get
			Return _imageDocumentParts
		End Get
		Set(ByVal value As List(Of IBackendDocumentPart))
			_imageDocumentParts = value
		End Set
	End Property

	''' <summary>
	''' gets the metadata
	''' </summary>
	Public ReadOnly Property MetaData() As List(Of IBackendField) Implements IBackendDocument.MetaData
		Get
			Return _metaData
		End Get
	End Property

	''' <summary>
	''' gets or sets the nonImageDocumentParts
	''' </summary>
	Public Property NonImageDocumentParts() As List(Of IBackendDocumentPart) Implements IBackendDocument.NonImageDocumentParts
		Get
			Return _noneImageDocumentParts
		End Get
		Set(ByVal value As List(Of IBackendDocumentPart))
			_noneImageDocumentParts = value
		End Set
	End Property

	''' <summary>
	''' gets or sets the ocr file
	''' </summary>
	Public Property OCRFile() As IBackendDocumentPart Implements IBackendDocument.OCRFile
		Get
			Return _ocrFile
		End Get
		Set(ByVal value As IBackendDocumentPart)
			_ocrFile = value
		End Set
	End Property

	''' <summary>
	''' gets or sets the secondImage file
	''' </summary>
	Public Property SecondImageFile() As IBackendDocumentPart Implements IBackendDocument.SecondImageFile
		Get
			Return _secondFile
		End Get
		Set(ByVal value As IBackendDocumentPart)
			_secondFile = value
		End Set
	End Property

	''' <summary>
	''' Is Webcapture DocumentType (UCF)
	''' </summary>
	Public Property IsUCF() As Boolean Implements IBackendDocument.IsUCF
		Get
			Return m_bIsUCF
		End Get
		Set(ByVal value As Boolean)
			m_bIsUCF = value
		End Set
	End Property

	''' <summary>
	''' Get the checkpoint for Content upload and(or) resume for version creation.
	''' </summary>
	Public Property MainDocumentCheckPoint() As CheckpointClass Implements IBackendDocument.MainDocumentCheckPoint
		Get
			Return _checkPoint
		End Get
		Set(ByVal value As CheckpointClass)
			_checkPoint = value
		End Set
	End Property

End Class
