Imports Galtarix.ReleaseLib
Imports System.Reflection.Assembly

Public Class GeneralUtilTests
    ''' <summary>
    ''' Declared without an initializer, so it is Nothing until set.
    ''' </summary>
    Dim _releaseWorkingDir As String
End Class
