' Wraps a list of name/value pairs behind the SDK's IAttributeValueColl interface, keeping items
' in the order added and passing each call straight to the list.
Imports Galtarix.Capture.SDK.Data

Public Class AttributeValueColl
    Implements Galtarix.Capture.SDK.Data.IAttributeValueColl

    Private m_oAttrColl As List(Of Galtarix.Capture.SDK.Data.INameValuePair)

#Region "Method: AttributeValueColl.New"
    Public Sub New()
        m_oAttrColl = New List(Of Galtarix.Capture.SDK.Data.INameValuePair)
    End Sub
#End Region

#Region "Method: AttributeValueColl.Add"
    Public Sub Add(oItem As Galtarix.Capture.SDK.Data.INameValuePair) Implements Galtarix.Capture.SDK.Data.IAttributeValueColl.Add
        m_oAttrColl.Add(oItem)
    End Sub
#End Region

#Region "Method: AttributeValueColl.Count"
    Public Function Count() As Integer Implements Galtarix.Capture.SDK.Data.IAttributeValueColl.Count
        Return m_oAttrColl.Count
    End Function
#End Region

#Region "Method: AttributeValueColl.Item"
    ''' <summary>
    ''' The index is zero-based; an index outside the list makes List throw
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Public Function Item(ByRef nIndex As Integer) As Galtarix.Capture.SDK.Data.INameValuePair Implements Galtarix.Capture.SDK.Data.IAttributeValueColl.Item
        Return m_oAttrColl(nIndex)
    End Function
#End Region

#Region "Method: AttributeValueColl.GetEnumerator"
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements Galtarix.Capture.SDK.Data.IAttributeValueColl.GetEnumerator
        Return m_oAttrColl.GetEnumerator()
    End Function
#End Region

#Region "Method: AttributeValueColl.Remove"
    ''' <summary>
    ''' Later items shift down by one, so indexes read before a removal no longer point at the same
    ''' items.
    ''' </summary>
    Public Sub Remove(ByRef nIndex As Integer) Implements Galtarix.Capture.SDK.Data.IAttributeValueColl.Remove
        m_oAttrColl.RemoveAt(nIndex)
    End Sub
#End Region
End Class
