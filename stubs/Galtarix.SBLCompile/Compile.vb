' Stand-in for the native SBL script compiler: no SBL engine here, so the "compiled" script is the source copied as is.
Public Class Compile
    ''' <summary>Writes the compiled form of strSource to strTarget; returns the error grade (0 = compiled).</summary>
    Public Function Compile(ByVal strSource As String, ByVal strTarget As String, ByVal nOptions As Integer) As Integer
        If Not System.IO.File.Exists(strSource) Then Return 1
        System.IO.File.Copy(strSource, strTarget, True)
        Return 0
    End Function
End Class
