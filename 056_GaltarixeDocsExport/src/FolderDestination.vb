' Holds one folder destination as plain read/write properties, which XmlSerializer writes and
' reads by name. The untyped Deserialize picks this class when the root element is named
' FolderDestination.
Imports System.Xml.Serialization

Public Class FolderDestination
    Private m_strID As String
    Private m_strName As String
    Private m_strProfile As String
    Private m_iLevel As Integer
    Private m_bIsPublish As Boolean

    Private m_bIsNewFolder As Boolean
    Private m_iRetention As Integer
    Private m_bIsCreateNewFolder As Boolean

    ''' <summary>
    ''' XmlSerializer needs this parameterless constructor. Objects built through it start with
    ''' IsCreateNewFolder False and Retention 0, unlike the other constructor, whose default makes
    ''' IsCreateNewFolder True.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Sets ID, Name, Profile and Level through their properties; Retention and IsPublic keep their
    ''' default values.
    ''' </summary>
    Public Sub New(ByVal strId As String, ByVal strName As String, ByVal strProfile As String, ByVal iLevel As Integer, Optional ByVal bIsCreateNewFolder As Boolean = True)
        ID = strId
        Name = strName
        Profile = strProfile
        Level = iLevel
        m_bIsCreateNewFolder = bIsCreateNewFolder
    End Sub

    Public Property ID() As String
        Get
            Return m_strID
        End Get
        Set(ByVal value As String)
            m_strID = value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return m_strName
        End Get
        Set(ByVal value As String)
            m_strName = value
        End Set
    End Property

    Public Property Profile() As String
        Get
            Return m_strProfile
        End Get
        Set(ByVal value As String)
            m_strProfile = value
        End Set
    End Property

    Public Property Level() As Integer
        Get
            Return m_iLevel
        End Get
        Set(ByVal value As Integer)
            m_iLevel = value
        End Set
    End Property

    ''' <summary>
    ''' Serialized under the name IsPublic; the different name of the backing field has no effect on
    ''' the XML.
    ''' </summary>
    Public Property IsPublic() As Boolean
        Get
            Return m_bIsPublish
        End Get
        Set(ByVal value As Boolean)
            m_bIsPublish = value
        End Set
    End Property

    Public Property IsCreateNewFolder() As Boolean
        Get
            Return m_bIsCreateNewFolder
        End Get
        Set(ByVal value As Boolean)
            m_bIsCreateNewFolder = value
        End Set
    End Property

    Public Property Retention() As Integer
        Get
            Return m_iRetention
        End Get
        Set(ByVal value As Integer)
            m_iRetention = value
        End Set
    End Property

End Class
