' Wraps a list of attribute value collections behind the SDK's IBulkUpdateDataColl interface,
' keeping them in the order added and passing each call straight to the list.
Imports Galtarix.Capture.SDK.Data

Public Class BulkUpdateDataColl
    Implements Galtarix.Capture.SDK.Data.IBulkUpdateDataColl

    Private m_oAttrColl As List(Of Galtarix.Capture.SDK.Data.IAttributeValueColl)

#Region "Method: BulkUpdateDataColl.New"
    Public Sub New()
        m_oAttrColl = New List(Of Galtarix.Capture.SDK.Data.IAttributeValueColl)
    End Sub
#End Region

#Region "Method: BulkUpdateDataColl.Add"
    Public Sub Add(oItem As Galtarix.Capture.SDK.Data.IAttributeValueColl) Implements Galtarix.Capture.SDK.Data.IBulkUpdateDataColl.Add
        m_oAttrColl.Add(oItem)
    End Sub
#End Region

#Region "Method: BulkUpdateDataColl.Count"
    Public Function Count() As Integer Implements Galtarix.Capture.SDK.Data.IBulkUpdateDataColl.Count
        Return m_oAttrColl.Count
    End Function
#End Region

#Region "Method: BulkUpdateDataColl.Item"
    ''' <summary>
    ''' The index is zero-based; an index outside the list makes List throw
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Public Function Item(ByRef nIndex As Integer) As Galtarix.Capture.SDK.Data.IAttributeValueColl Implements Galtarix.Capture.SDK.Data.IBulkUpdateDataColl.Item
        Return m_oAttrColl(nIndex)
    End Function
#End Region

#Region "Method: BulkUpdateDataColl.GetEnumerator"
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements Galtarix.Capture.SDK.Data.IBulkUpdateDataColl.GetEnumerator
        Return m_oAttrColl.GetEnumerator
    End Function
#End Region

#Region "Method: BulkUpdateDataColl.Remove"
    ''' <summary>
    ''' Later collections shift down by one, so removing while counting upward skips the collection
    ''' after each removed one.
    ''' </summary>
    Public Sub Remove(ByRef nIndex As Integer) Implements Galtarix.Capture.SDK.Data.IBulkUpdateDataColl.Remove
        m_oAttrColl.RemoveAt(nIndex)
    End Sub
#End Region

End Class
