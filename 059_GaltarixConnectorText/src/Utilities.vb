' Lazily computes and caches process-wide facts in shared fields: whether the host is the express
' executable, the en-US and ja-JP culture objects, and whether the Japanese satellite resource
' assembly is loaded. Each property fills its backing field on first read and returns the cached
' value afterwards.
Imports System.IO
Imports System.Globalization
Imports System.Diagnostics

Public Class Utilities
Private Const c_GaltarixExpressProcessName As String = "GaltarixExpress"
Private Shared _isKXP As Boolean? = Nothing

''' <summary>
''' Computed once per process. This is true only when the running process name equals
''' GaltarixExpress, ignoring case.
''' </summary>
Public Shared ReadOnly Property IsKXP As Boolean
    Get
        If Not _isKXP.HasValue Then
            _isKXP = String.Compare(Process.GetCurrentProcess.ProcessName, c_GaltarixExpressProcessName, True) = 0
        End If
        Return _isKXP.Value
    End Get
End Property

Private Shared _enCultureInfo As CultureInfo = Nothing
Public Shared ReadOnly Property EnCultureInfo As CultureInfo
    Get
        If _enCultureInfo Is Nothing Then
            ' The True argument lets the user's Windows regional overrides apply when this culture
            ' matches the current user culture.
            _enCultureInfo = New CultureInfo("en-US", True)
        End If
        Return _enCultureInfo
    End Get
End Property

Private Shared _jaCultureInfo As CultureInfo = Nothing
Public Shared ReadOnly Property JaCultureInfo As CultureInfo
    Get
        If _jaCultureInfo Is Nothing Then
            _jaCultureInfo = New CultureInfo("ja-JP", True)
        End If
        Return _jaCultureInfo
    End Get
End Property

Private Shared _isJapanese As Boolean? = Nothing
Public Shared ReadOnly Property IsJapanese As Boolean
    Get
        If Not _isJapanese.HasValue Then
            ' Defaulting to False caches a negative answer, so a process without the satellite
            ' scans its modules only once.
            _isJapanese = False
            Dim MainModule As ProcessModule = Process.GetCurrentProcess.MainModule
            Dim dir As String = Path.GetDirectoryName(MainModule.FileName)
            ' For example, the program folder's ja subfolder holding
            ' GaltarixExpress.resources.dll.
            Dim jaPath As String = Path.Combine(dir, "ja", Process.GetCurrentProcess.ProcessName & ".resources.dll")
            For Each m As ProcessModule In Process.GetCurrentProcess.Modules
                ' Matches the full path, ignoring case, so a satellite loaded from any other
                ' folder leaves the result False.
                If String.Compare(m.FileName, jaPath, True) = 0 Then
                    _isJapanese = True
                    Exit For
                End If
            Next
        End If
        Return _isJapanese.Value
    End Get
End Property
End Class
