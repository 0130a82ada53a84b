' Wraps a bookmark and gives each wrapper its own number from a shared counter. Equals compares
' these numbers, so two wrappers are equal only when they are the same instance, even if they wrap
' the same bookmark.
Imports System.Threading

Friend Class KfxBookmarkWrapper
    Private m_oKdoBookmark As Galtarix.IKdoLib.KdoBookmark
    Private Shared sm_lID As Long
    Private m_lId As Long

    Public Sub New(ByVal oKdoBookMark As Galtarix.IKdoLib.KdoBookmark)
        m_oKdoBookmark = oKdoBookMark
        ' Interlocked keeps the numbers unique when wrappers are created on several threads.
        m_lId = Interlocked.Increment(sm_lID)
    End Sub

    Public ReadOnly Property KdoBookmark() As Galtarix.IKdoLib.KdoBookmark
        Get
            Return m_oKdoBookmark
        End Get
    End Property

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim oBmWrapper As KfxBookmarkWrapper

        oBmWrapper = TryCast(obj, KfxBookmarkWrapper)
        If oBmWrapper Is Nothing Then Return False

        Return (m_lId = oBmWrapper.m_lId)
    End Function

End Class
