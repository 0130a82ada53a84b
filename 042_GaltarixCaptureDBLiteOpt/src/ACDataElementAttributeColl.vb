Imports Galtarix.Capture.SDK.Data

Public Class ACDataElementAttributeColl
    Implements IACDataElementAttributeColl
    Private m_oAttrColl As List(Of String)

    Public Sub New()
        m_oAttrColl = New List(Of String)
    End Sub

    ''' <summary>
    ''' Duplicates are kept; nothing checks for an existing value.
    ''' </summary>
    Public Sub Add(ByRef strItem As String) Implements IACDataElementAttributeColl.Add
        'add the name or description to the end of this collection
        m_oAttrColl.Add(strItem)
    End Sub

    Public ReadOnly Property Count() As Integer Implements IACDataElementAttributeColl.Count
        Get
            Count = m_oAttrColl.Count
        End Get
    End Property

    Public ReadOnly Property Item(ByVal oIndex As Object) As String Implements IACDataElementAttributeColl.Item
        Get
            ' index can be based on item number (oIndex As Integer) or value of the attribute (oIndex As String)
            If Not IsNumeric(oIndex) Then
                Dim strItem As String = CStr(oIndex)

                If m_oAttrColl.Contains(strItem, StringComparer.OrdinalIgnoreCase) Then
                    ' Returns the argument as passed, not the stored entry, so its casing can
                    ' differ from what was added.
                    Item = strItem
                Else
                    Item = Nothing
                End If
            Else
                ' A numeric string such as "3" also lands here and is read as a position.
                ' Positions are 1-based, CInt rounds fractional values, and positions outside
                ' 1..Count throw.
                Item = m_oAttrColl.Item(CInt(oIndex) - 1)
            End If
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IACDataElementAttributeColl.GetEnumerator
        GetEnumerator = m_oAttrColl.GetEnumerator()
    End Function

    Public Sub Remove(ByRef oIndex As Object) Implements IACDataElementAttributeColl.Remove
        ' index can be based on item number (oIndex As Integer) or value of the attribute (oIndex As String)
        If Not IsNumeric(oIndex) Then
            ' This match is case-sensitive, unlike Item, and removes only the first equal entry; a
            ' value with no match changes nothing.
            m_oAttrColl.Remove(CStr(oIndex))
        Else
            m_oAttrColl.RemoveAt(CInt(oIndex) - 1)
        End If
    End Sub
End Class
