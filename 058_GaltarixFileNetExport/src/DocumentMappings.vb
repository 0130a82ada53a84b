' Holds name/value pairs that XmlSerializer writes as a <Properties> root with one <Property>
' element per Mapping.
Imports System.Xml.Serialization

<XmlRoot("Properties")> Public Class DocumentMappings
    <XmlElement("Property")> Public Property Propeties As New List(Of Mapping)()
End Class

Public Class Mapping

    Private strValue As String
    Private strName As String

    Public Sub New()
        ' New mappings report empty strings rather than Nothing.
        strName = String.Empty
        strValue = String.Empty
    End Sub

    Public Property Name() As String
        Get
            Return strName
        End Get
        Set(ByVal Value As String)
            strName = Value
        End Set
    End Property
    Public Property Value() As String
        Get
            Return strValue
        End Get
        Set(ByVal Value As String)
            ' Database values can only be 254 characters in length
            If Value.Length > 254 Then
                ' Remove(254) keeps the first 254 characters, so a 300-character value is stored
                ' as 254.
                Value = Value.Remove(254)
            End If
            strValue = Value
        End Set
    End Property
End Class
