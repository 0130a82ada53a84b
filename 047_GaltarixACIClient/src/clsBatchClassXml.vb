''' <summary>
''' Holds one batch class's published definition ID, batch class ID, definition GUID string, a
''' collection of Ascent files and three change flags, all through plain get and set properties with
''' no checks. The IDs start at 0, the GUID at Nothing and the flags at False. AscentFiles starts as
''' an empty Microsoft.VisualBasic.Collection, which is 1-based and untyped. The getter returns that
''' same instance, so callers add or remove items in place. The setter replaces the reference
''' outright, and assigning Nothing leaves later readers with Nothing. AdminDataChanged,
''' BatchClassChanged and CustomChanged change only when a caller sets them.
''' </summary>
Friend Class clsBatchClassXml
    Const THIS_FILE As String = "BatchClassXml"

    Private m_lPublishedBatchDefID As Integer
    Private m_lBatchClassId As Integer
    Private m_strBatchDefGUID As String
    Private m_oAscentFiles As New Microsoft.VisualBasic.Collection
    Private m_bNeedsUpdate As Boolean
    Private m_bAdminDataChanged As Boolean
    Private m_bBatchClassChanged As Boolean
    Private m_bCustomChanged As Boolean

    Public Property PublishedBatchDefID() As Integer
        Get
            Return m_lPublishedBatchDefID
        End Get
        Set(ByVal Value As Integer)
            m_lPublishedBatchDefID = Value
        End Set
    End Property

    Public Property BatchClassId() As Integer

        Get
            Return m_lBatchClassId
        End Get
        Set(ByVal Value As Integer)
            m_lBatchClassId = Value
        End Set
    End Property

    Public Property BatchDefGUID() As String
        Get
            Return m_strBatchDefGUID
        End Get
        Set(ByVal Value As String)
            m_strBatchDefGUID = Value
        End Set
    End Property

    Public Property AscentFiles() As Microsoft.VisualBasic.Collection

        Get
            Return m_oAscentFiles
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            m_oAscentFiles = Value
        End Set
    End Property

    Public Property AdminDataChanged() As Boolean

        Get
            Return m_bAdminDataChanged
        End Get
        Set(ByVal Value As Boolean)
            m_bAdminDataChanged = Value
        End Set
    End Property

    Public Property BatchClassChanged() As Boolean
        Get
            Return m_bBatchClassChanged
        End Get
        Set(ByVal Value As Boolean)
            m_bBatchClassChanged = Value
        End Set
    End Property

    Public Property CustomChanged() As Boolean
        Get
            Return m_bCustomChanged
        End Get
        Set(ByVal Value As Boolean)
            m_bCustomChanged = Value
        End Set
    End Property

End Class
