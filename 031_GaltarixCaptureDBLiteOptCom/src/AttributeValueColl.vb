' Holds one row of name/value pairs in a List, kept in insertion order. A COM client builds the
' row and adds it to a BulkUpdateDataColl for ACDataElement.BulkUpdate, which reads each pair's
' Name and Value.
Imports System.Runtime.InteropServices
Imports Galtarix.Capture.DBLiteOpt

<ProgId("Galtarix.DBLiteOpt.AttributeValueColl") _
, Guid("DAEB732C-F62F-4FCA-8F4B-2A3188DBFEC7") _
, ComVisible(True) _
, ClassInterface(ClassInterfaceType.None) _
    > _
Public Class AttributeValueColl
    Implements IAttributeValueColl

    Private m_oCol As List(Of INameValuePair)

    Public Sub New()
        m_oCol = New List(Of INameValuePair)
    End Sub
    Public Sub Add(ByVal oItem As INameValuePair) Implements IAttributeValueColl.Add
        Call m_oCol.Add(oItem)
    End Sub
    Public Function Count() As Integer Implements IAttributeValueColl.Count
        Count = m_oCol.count()
    End Function
    ''' <summary>
    ''' Zero-based; an index outside 0 to Count - 1 throws ArgumentOutOfRangeException from the
    ''' List.
    ''' </summary>
    Public Function Item(ByRef nIndex As Integer) As INameValuePair Implements IAttributeValueColl.Item
        Item = m_oCol.Item(nIndex)
    End Function
    Public Sub Remove(ByRef nIndex As Integer) Implements IAttributeValueColl.Remove
        ' RemoveAt shifts later pairs down one place, so removing index 0 from three pairs moves
        ' the former index 1 to index 0.
        Call m_oCol.RemoveAt(nIndex)
    End Sub
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements IAttributeValueColl.GetEnumerator
        GetEnumerator = m_oCol.GetEnumerator
    End Function
End Class
