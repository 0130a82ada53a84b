' Releases a COM reference held in a variable, then clears the caller's variable so it no longer
' points at it.
Imports System.Runtime.InteropServices


Module Utility
    Public Sub ReleaseComObject(Of T As Class)(ByRef comObject As T)
        If comObject IsNot Nothing Then
            ' Ordinary .NET objects skip the release and are only cleared below.
            If Marshal.IsComObject(comObject) Then
                Marshal.ReleaseComObject(comObject)
            End If
            ' ByRef makes this clear the caller's own variable.
            comObject = Nothing
        End If
    End Sub
End Module
