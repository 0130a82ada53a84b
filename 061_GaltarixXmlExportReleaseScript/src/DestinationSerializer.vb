' Converts destination settings to and from XML strings with XmlSerializer. Serialize writes an
' object without the XML declaration and without xsi/xsd namespace declarations, using settings
' prepared once in the module constructor. The non-generic Deserialize reads the root element
' name, matches it against each destination class's RootName, and deserializes into that class;
' the generic overloads rely on the caller's type. The storage destinations share StaticPath and
' DynamicPath through a common base, whose Path joins the two with a backslash unless one side
' already supplies it.
Imports System.Xml
Imports System.IO
Imports System.Xml.Serialization
Imports System.Xml.Linq
Imports System.Text.RegularExpressions

Public Module DestinationSerializer
    Private m_oWriterSettings As New XmlWriterSettings
    Private m_oNamespace As XmlSerializerNamespaces

    ''' <summary>
    ''' Runs once before the module is first used, so every Serialize call shares these settings;
    ''' mapping the empty prefix to the empty namespace stops XmlSerializer from adding xmlns:xsi
    ''' and xmlns:xsd to the root element.
    ''' </summary>
    Sub New()
        m_oWriterSettings.OmitXmlDeclaration = True
        m_oNamespace = New XmlSerializerNamespaces
        m_oNamespace.Add(String.Empty, String.Empty)
    End Sub

	Public Function Serialize(Of T As Class)(destination As T) As String
		Dim oXSerializer As XmlSerializer = New XmlSerializer(GetType(T))
		Dim oStringWriter As StringWriter = New StringWriter
		' The XmlWriter must be disposed before the StringWriter is read, since disposal flushes
		' buffered output into it.
		Using oXmlWriter As XmlWriter = XmlWriter.Create(oStringWriter, m_oWriterSettings)
			oXSerializer.Serialize(oXmlWriter, destination, m_oNamespace)
		End Using
		Return oStringWriter.ToString()
	End Function

	Public Function Deserialize(Of T As Class)(destination As String) As T
		Dim oXSerializer As XmlSerializer = New XmlSerializer(GetType(T))
		' XmlSerializer throws InvalidOperationException when the root element does not match T's
		' XmlRoot name.
		Return CType(oXSerializer.Deserialize(New StringReader(destination)), T)
	End Function

	Public Function Deserialize(destination As String) As Object
		Dim oResult As Object
		' Input that does not start with < and end with > returns Nothing; because . does not
		' match a newline here, XML spread over several lines also returns Nothing.
		If Regex.Match(destination, "^<.*>$").Success Then
			' Only the root element name selects the class; for example, a root of <XmlDest>
			' yields a StorageXmlOutputDestination, and an unrecognized name throws instead of
			' returning Nothing.
			Dim strRootName As String = XDocument.Load(New StringReader(destination)).Root.Name.ToString
			Dim oType As Type
			If strRootName = DocumentAttributeDestination.RootName Then
				oType = GetType(DocumentAttributeDestination)
			ElseIf strRootName = DefaultStorageDestination.RootName Then
				oType = GetType(DefaultStorageDestination)
			ElseIf strRootName = CustomFileNameDestination.RootName Then
				oType = GetType(CustomFileNameDestination)
			ElseIf strRootName = StorageXmlOutputDestination.RootName Then
				oType = GetType(StorageXmlOutputDestination)
			ElseIf strRootName = StorageSchemaOutputDestination.RootName Then
				oType = GetType(StorageSchemaOutputDestination)
			ElseIf strRootName = StorageImageOutputDestination.RootName Then
				oType = GetType(StorageImageOutputDestination)
			ElseIf strRootName = StorageOCROutputDestination.RootName Then
				oType = GetType(StorageOCROutputDestination)
			Else
				Throw New ArgumentException("Invalid type", NameOf(destination))
			End If

			Dim oXSerializer As XmlSerializer = New XmlSerializer(oType)
			oResult = oXSerializer.Deserialize(New StringReader(destination))
		Else
			oResult = Nothing
		End If

		Return oResult
	End Function

	Public Function Deserialize(Of T As Class)(destination As XDocument) As T
		Dim oXSerializer As XmlSerializer = New XmlSerializer(GetType(T))
		Return CType(oXSerializer.Deserialize(destination.CreateReader), T)
	End Function
End Module

''' <summary>
''' Each public instance property, including the auto-property Required, is written as a child
''' element named after the property.
''' </summary>
<XmlRoot("DocAttrDest")>
Public Class DocumentAttributeDestination
	<XmlIgnore()>
	Public Shared Property RootName = "DocAttrDest"
    Private m_strDisplayName As String
    Private m_strContainerName As String
    Private m_strContainerType As Integer
    Private m_nOrder As Integer
    Property Name() As String
        Get
            Return m_strDisplayName
        End Get
        Set(ByVal value As String)
            m_strDisplayName = value
        End Set
    End Property

    Property ContainerName() As String
        Get
            Return m_strContainerName
        End Get
        Set(ByVal value As String)
            m_strContainerName = value
        End Set
    End Property

    Property ContainerType() As Integer
        Get
            Return m_strContainerType
        End Get
        Set(ByVal value As Integer)
            m_strContainerType = value
        End Set
    End Property

    Property Order() As Integer
        Get
            Return m_nOrder
        End Get
        Set(ByVal value As Integer)
            m_nOrder = value
        End Set
    End Property

	Property Required As Boolean
End Class

''' <summary>
''' Base for folder destinations. Only SPath and DPath are stored; Path is computed from them.
''' </summary>
''' <summary>
''' Which parts of a storage path a destination holds: the fixed root, the part built from values, or both.
''' </summary>
Public Enum StaticDynamic
	[Static]
	Dynamic
	Both
End Enum

''' <summary>
''' Subclasses add only a root name, so every storage destination serializes to the same SPath and
''' DPath children.
''' </summary>
Public MustInherit Class StorageDestination
	<XmlIgnore()>
	Public Property PathType As StaticDynamic

	<XmlIgnore()>
	Public ReadOnly Property Path As String
		Get
			' Example: "root" and "sub" give "root\sub", and "root\" with "sub" or "root" with
			' "\sub" are concatenated as they are, giving the same result.
			If StaticPath.EndsWith("\") Then
				Return StaticPath & DynamicPath
			ElseIf DynamicPath.StartsWith("\") Then
				Return StaticPath & DynamicPath
			Else
				Return StaticPath & "\" & DynamicPath
			End If
		End Get
	End Property

	<XmlElement("SPath")>
	Public Property StaticPath As String

	<XmlElement("DPath")>
	Public Property DynamicPath As String
End Class

''' <summary>
''' Not a StorageDestination: it holds only a FileName and has no path parts.
''' </summary>
<XmlRoot("FileDest")>
Public Class CustomFileNameDestination
	<XmlIgnore()>
	Public Shared Property RootName As String = "FileDest"

	Public Property FileName As String
End Class

<XmlRoot("DefaultDest")>
Public Class DefaultStorageDestination
	Inherits StorageDestination

	<XmlIgnore()>
	Public Shared Property RootName As String = "DefaultDest"
End Class

<XmlRoot("XmlDest")>
Public Class StorageXmlOutputDestination
	Inherits StorageDestination

	<XmlIgnore()>
	Public Shared Property RootName As String = "XmlDest"
End Class

<XmlRoot("SchemaDest")>
Public Class StorageSchemaOutputDestination
	Inherits StorageDestination

	<XmlIgnore()>
	Public Shared Property RootName As String = "SchemaDest"
End Class

<XmlRoot("ImageDest")>
Public Class StorageImageOutputDestination
	Inherits StorageDestination

	Public Shared Property RootName As String = "ImageDest"
End Class

<XmlRoot("OcrDest")>
Public Class StorageOCROutputDestination
	Inherits StorageDestination

	<XmlIgnore()>
	Public Shared Property RootName As String = "OcrDest"
End Class
