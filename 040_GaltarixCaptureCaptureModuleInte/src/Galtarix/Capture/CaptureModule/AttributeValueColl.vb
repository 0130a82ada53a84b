' Holds name/value pairs in memory behind the SDK attribute collection interface. Each member
' hands off to a private generic List, so items keep the order they were added in and indexes
' start at zero.
Imports Galtarix.Capture.CaptureModule.InteropServices
Namespace Global.Galtarix.Capture.CaptureModule
	''' <exclude/>
	Public Class AttributeValueColl
		Implements Capture.SDK.Data.IAttributeValueColl
		Private m_oAttrColl as List(Of Capture.SDK.Data.INameValuePair)
		Public Sub New()
			m_oAttrColl = New List(Of Capture.SDK.Data.INameValuePair)
		End Sub
		
		Public Sub Add(ByVal oItem As Capture.SDK.Data.INameValuePair) Implements Capture.SDK.Data.IAttributeValueColl.Add
			m_oAttrColl.Add(oItem)
		End Sub
		
		Public Function Count() As Integer Implements Capture.SDK.Data.IAttributeValueColl.Count
			Return m_oAttrColl.Count
		End Function
		
		''' <summary>
		''' Indexes start at zero, and an index below 0 or not less than Count makes the List throw
		''' ArgumentOutOfRangeException. The index is passed ByRef but is only read.
		''' </summary>
		Public Function Item(ByRef nIndex As Integer) As Capture.SDK.Data.INameValuePair Implements Capture.SDK.Data.IAttributeValueColl.Item
			Return m_oAttrColl.Item(nIndex)
		End Function
		
        Public Function GetEnumerator() As IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            return m_oAttrColl.GetEnumerator
        End function
		
		Public Sub Remove(ByRef nIndex As Integer) Implements Capture.SDK.Data.IAttributeValueColl.Remove
			m_oAttrColl.RemoveAt(nIndex)
		End Sub
	End Class
End Namespace
