Option Compare Text

Imports Galtarix.DBCopy.Schema
Imports Galtarix.IKdoLib
Imports System.Xml

Namespace IO

''' <summary>The state of an XML source table and the writing members a source never uses.</summary>
Partial Friend Class XmlReadTable

    Private m_oImportExportEngine As ImportExportEngine
    Private m_oTableMap As TableMap
    Private m_oXDocument As XmlDocument
    Private m_oXRowList As XmlNodeList
    Private m_oXRow As XmlNode
    Private m_oXElement As XmlElement
    Private m_lRowNumber As Integer

    ''' <summary>The 1-based position of the current row in its list.</summary>
    Public Overrides Property OrderNumber() As Integer
        Get
            Return m_lRowNumber + 1
        End Get
        Set(ByVal Value As Integer)
            m_lRowNumber = Value - 1
        End Set
    End Property

    ''' <summary>An XML source is read only: no row is added.</summary>
    Public Overrides Function GetNewRow(ByVal strPreserveValue As String) As Boolean
        Return False
    End Function

    Public Overrides Sub Update()
    End Sub

    Public Overrides Property Bookmark() As KdoBookmark
        Get
            Return Nothing
        End Get
        Set(ByVal Value As KdoBookmark)
        End Set
    End Property
End Class
End Namespace
