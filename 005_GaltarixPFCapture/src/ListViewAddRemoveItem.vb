' Defines a list view row that carries a hidden id and an availability flag. The description is
' stored in the second column (subitem 1).
Imports System.Windows.Forms

Friend Class ListViewAddRemoveItem
    Inherits ListViewItem

    ''' <summary>
    ''' Copies the id, text, description, image key and availability into a new item.
    ''' </summary>
    Public Sub New(item As ListViewAddRemoveItem)
        Me.New(item.Id, item.Text, item.Description, item.ImageKey, item.Available)
    End Sub

    Public Sub New(id As String, text As String, description As String, image As String, available As Boolean)
        MyBase.New(text, image)

        m_id = id
        m_available = available

        MyBase.SubItems.Add(description)
    End Sub

    Private m_id As String
    Public ReadOnly Property Id() As String
        Get
            Return m_id
        End Get
    End Property

    Private m_available As Boolean
    Public Property Available() As Boolean
        Get
            Return m_available
        End Get
        Set(ByVal value As Boolean)
            m_available = value
        End Set
    End Property

    ''' <summary>
    ''' Relies on the constructor having added the description as subitem 1.
    ''' </summary>
    Public Property Description() As String
        Get
            Return SubItems(1).Text
        End Get
        Set(ByVal value As String)
            SubItems(1).Text = value
        End Set
    End Property
End Class
