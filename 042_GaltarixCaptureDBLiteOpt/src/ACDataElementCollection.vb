' Holds a list of data elements filled by Init and read back by a 1-based index, where an element
' whose IsNotInColl check is true reads as Nothing while Count and the enumerator still include
' it.
Imports Galtarix.Capture.SDK.Data

Public Class ACDataElementCollection
    Implements IACDataElementCollection
    Private m_oACDataElementCollection As List(Of ACDataElement)
    Private Const cm_strModule As String = "ACDataElementCollection"

    Friend Sub New()
        m_oACDataElementCollection = New List(Of ACDataElement)
    End Sub

    Public ReadOnly Property Item(ByVal nIndex As Integer) As IACDataElement Implements IACDataElementCollection.Item
        Get
            Return GetItemInternal(nIndex)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer Implements IACDataElementCollection.Count
        Get
            Count = m_oACDataElementCollection.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IACDataElementCollection.GetEnumerator
        GetEnumerator = m_oACDataElementCollection.GetEnumerator()
    End Function

    ''' <summary>
    ''' Appends to the existing list rather than replacing it, so a second call keeps the elements
    ''' added earlier.
    ''' </summary>
    Friend Sub Init(ByRef oACDataElementCollection As List(Of ACDataElement))
        'oACDataElementCollection are empty ACDataElement objects for up to the current level being processed
        Dim oACDataElement As ACDataElement
        For Each oACDataElement In oACDataElementCollection
            m_oACDataElementCollection.Add(oACDataElement)
        Next
    End Sub

    ''' <summary>
    ''' The index is 1-based, so nIndex 1 reads list position 0, and an index below 1 or above Count
    ''' raises the list's out-of-range exception.
    ''' </summary>
    Friend Function GetItemInternal(ByVal nIndex As Integer) As ACDataElement
        Dim oACDataElement As ACDataElement
        oACDataElement = m_oACDataElementCollection.Item(nIndex - 1)
        If oACDataElement.IsNotInColl() Then
            GetItemInternal = Nothing
        Else
            GetItemInternal = oACDataElement
        End If
    End Function

End Class
