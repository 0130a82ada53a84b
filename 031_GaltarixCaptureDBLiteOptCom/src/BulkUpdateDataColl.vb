' Ordered list of bulk-update rows, one attribute-value collection each, that a COM client passes
' to ACDataElement.BulkUpdate. BulkUpdate reads it by index from 0 to Count - 1.
Imports System.Runtime.InteropServices
Imports Galtarix.Capture.DBLiteOpt
<ComVisible(True) _
, ClassInterface(ClassInterfaceType.None) _
, Guid("68200152-EC34-47B2-9EAE-E0FE0001E016") _
, ProgId("Galtarix.DBLiteOpt.BulkUpdateDataColl") _
    > _
Public Class BulkUpdateDataColl
    Implements IBulkUpdateDataColl
    ''' <summary>
    ''' Add accepts duplicates and Nothing entries. BulkUpdate later reads Count on each row, so a
    ''' Nothing row makes that read throw.
    ''' </summary>
    Private m_oCol As List(Of IAttributeValueColl)

    Public Sub New()
        m_oCol = New List(Of IAttributeValueColl)
    End Sub
    Public Sub Add(ByVal oItem As IAttributeValueColl) Implements IBulkUpdateDataColl.Add
        Call m_oCol.Add(oItem)
    End Sub
    Public Function Count() As Integer Implements IBulkUpdateDataColl.Count
        Count = m_oCol.count()
    End Function
    Public Function Item(ByRef nIndex As Integer) As IAttributeValueColl Implements IBulkUpdateDataColl.Item
        ' Zero-based positions as in List; an out-of-range index throws
        ' ArgumentOutOfRangeException.
        Item = m_oCol.Item(nIndex)
    End Function
    Public Sub Remove(ByRef nIndex As Integer) Implements IBulkUpdateDataColl.Remove
        Call m_oCol.RemoveAt(nIndex)
    End Sub
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements IBulkUpdateDataColl.GetEnumerator
        GetEnumerator = m_oCol.GetEnumerator
    End Function
End Class
