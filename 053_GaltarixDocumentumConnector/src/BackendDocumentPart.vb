Imports System.Linq
Imports Galtarix.Documentum.ConnectorInterface

''' <summary>
''' Represents a Backend DocumentPart
''' </summary>
Public Class BackendDocumentPart
	Implements IBackendDocumentPart

	''' <summary>
	''' Every constructor creates its own CheckpointClass, so CheckPoint is not Nothing unless a
	''' caller sets it so.
	''' </summary>
	Private _checkPoint As CheckpointClass
	Private _contentType As String
	Private _extension As String
	Private _name As String
	Private _sourcePath As String

	''' <summary>
	''' Constructor
	''' </summary>
	Public Sub New(ByVal strName As String, ByVal strSourcePath As String, _
					ByVal strExtension As String, ByVal eContentType As String)
		_name = strName
		_sourcePath = strSourcePath
		_extension = strExtension
		_contentType = eContentType
		_checkPoint = New CheckpointClass()
	End Sub

	''' <summary>
	''' Constructor
	''' </summary>
	Public Sub New(ByVal strSourcePath As String, ByVal strExtension As String, ByVal eContentType As String)
		_sourcePath = strSourcePath
		_extension = strExtension
		_contentType = eContentType
		' The name comes from the path, but the caller's extension is kept even if it differs
		' from the path's.
		_name = GetName(strSourcePath)
		_checkPoint = New CheckpointClass()
	End Sub

	''' <summary>
	''' Constructor
	''' </summary>
	Public Sub New(ByVal strSourcePath As String, ByVal eContentType As String)
		' Both name and extension come from the path, so a path without a dot gives an empty
		' name and an empty extension.
		_sourcePath = strSourcePath
		_contentType = eContentType
		_name = GetName(strSourcePath)
		_extension = GetExtension(strSourcePath)
		_checkPoint = New CheckpointClass()
	End Sub

	''' <summary>
	''' gets or sets the ContentType
	''' </summary>
	Public Property ContentType() As String Implements IBackendDocumentPart.ContentType
		Get
			Return _contentType
		End Get
		Set(ByVal value As String)
			_contentType = value
		End Set
	End Property

	''' <summary>
	''' gets or sets the extension
	''' </summary>
	Public Property Extension() As String Implements IBackendDocumentPart.Extension
		Get
			Return _extension
		End Get
		Set(ByVal value As String)
			_extension = value
		End Set
	End Property

	''' <summary>
	''' gets or sets the name
	''' </summary>
	Public Property Name() As String Implements IBackendDocumentPart.Name
		Get
			Return _name
		End Get
		Set(ByVal value As String)
			_name = value
		End Set
	End Property

	''' <summary>
	''' gets or sets the source path
	''' </summary>
	Public Property SourcePath() As String Implements IBackendDocumentPart.SourcePath
		Get
			Return _sourcePath
		End Get
		Set(ByVal value As String)
			_sourcePath = value
		End Set
	End Property

	''' <summary>
	''' Returns the name of a file from a given source with path
	''' </summary>
	Private Function GetName(ByVal strPath As String) As String
		' This splits on backslash only, so a path using forward slashes is treated as one
		' segment. A Nothing path throws here.
		Dim arrSplitted As String() = strPath.Split("\")
		Dim intSize As Integer = arrSplitted.Count
		If intSize > 0 Then
			Dim intIndex = arrSplitted(intSize - 1).IndexOf(".")
			' The name is the text before the first dot of the last segment. For example
			' "C:\scan\page1.tif" gives "page1" and "a.b.pdf" gives "a". A file name with no
			' dot, or one starting with a dot, gives an empty string.
			If intIndex > 0 Then Return arrSplitted(intSize - 1).Substring(0, intIndex)
		End If
		Return String.Empty
	End Function

	''' <summary>
	''' Returns the extension of a file from a given source filename with path
	''' </summary>
	Private Function GetExtension(ByVal strPath As String) As String
		Dim arrSplitted As String() = strPath.Split("\")
		Dim intSize As Integer = arrSplitted.Count
		If intSize > 0 Then
			Dim intIndex = arrSplitted(intSize - 1).IndexOf(".")
			' The extension keeps the dot and starts at the first dot, so "page1.tif" gives
			' ".tif" and "a.b.pdf" gives ".b.pdf".
			If intIndex > 0 Then Return arrSplitted(intSize - 1).Substring(intIndex)
		End If
		Return String.Empty
	End Function

	Public Property CheckPoint() As CheckpointClass Implements IBackendDocumentPart.CheckPoint
		Get
			Return _checkPoint
		End Get
		Set(ByVal value As CheckpointClass)
			_checkPoint = value
		End Set
	End Property

End Class
