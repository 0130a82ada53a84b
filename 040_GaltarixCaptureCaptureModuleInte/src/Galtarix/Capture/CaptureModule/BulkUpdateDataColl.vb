' Gathers attribute-value collections into one ordered list for bulk updates. It forwards to a
' generic List with zero-based indexes, the same way the attribute collection it holds does.
Imports Galtarix.Capture.CaptureModule.InteropServices
Namespace Global.Galtarix.Capture.CaptureModule
	''' <exclude/>
	Public Class BulkUpdateDataColl
		Implements Capture.SDK.Data.IBulkUpdateDataColl
		''' <summary>
		''' Each element is a whole attribute collection, so this is a list of lists.
		''' </summary>
		Private m_oAttrColl as List(Of Capture.SDK.Data.IAttributeValueColl)
		
		Public Sub New()
			m_oAttrColl = New List(Of Capture.SDK.Data.IAttributeValueColl)
		End Sub
		
		Public Sub Add(ByVal oItem As Capture.SDK.Data.IAttributeValueColl) Implements Capture.SDK.Data.IBulkUpdateDataColl.Add
			m_oAttrColl.Add(oItem)
		End Sub
		
		Public Function Count() As Integer Implements Capture.SDK.Data.IBulkUpdateDataColl.Count
			Return m_oAttrColl.Count
		End Function
		
		Public Function Item(ByRef nIndex As Integer) As Capture.SDK.Data.IAttributeValueColl Implements Capture.SDK.Data.IBulkUpdateDataColl.Item
			Return m_oAttrColl.Item(nIndex)
		End Function
		
        Public Function GetEnumerator() As IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return m_oAttrColl.GetEnumerator
        End function
		
		Public Sub Remove(ByRef nIndex As Integer) Implements Capture.SDK.Data.IBulkUpdateDataColl.Remove
			' RemoveAt moves every later item down by one, so removing items while counting upward
			' skips the element that follows each removal.
			m_oAttrColl.RemoveAt (nIndex)
		End Sub
	End Class
End Namespace
