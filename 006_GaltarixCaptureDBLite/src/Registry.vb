Option Compare Text

Imports Galtarix.Capture.SDK.CustomModule
Imports System.Runtime.InteropServices

'******************************************************************************
'**
'**  Module for reading registry entries
'**
'******************************************************************************

Friend Module Registry
    Private Const THIS_FILE As String = "Registry"

    ' Error handling constants
    Private Const kfxFILE_NOT_FOUND As Short = 2

    Private m_oAscentInfo As RENLETEC.Configuration.AscentInfo

    Private ReadOnly Property AscentInfo As RENLETEC.Configuration.AscentInfo
        Get
            If m_oAscentInfo Is Nothing Then
                Return New RENLETEC.Configuration.AscentInfo()
            Else
                Return m_oAscentInfo
            End If
        End Get
    End Property

    ' *****************************************************************
    ' *****************************************************************
    Public Function GetAscentExePath() As String
        ' Each folder getter passes its value through PathFix, so callers can append a file name
        ' directly.
        Return PathFix(RENLETEC.Configuration.AscentInfo.ExePath)
    End Function
    '*****************************************************************
    '*****************************************************************
    Public Function GetAscentLocalPath() As String
        Return PathFix(RENLETEC.Configuration.AscentInfo.LocalPath)
    End Function

    '******************************************************************************
    '**
    '**  Name: PathFix
    '**
    '**  Parameters: strPath - Incoming path
    '**
    '**  Returns: properly terminated path
    '**
    '**  Description: Returns terminated path.  Checks for trailing back slash, if
    '**               its not terminated properly, then adds it.
    '**
    '******************************************************************************
    Public Function PathFix(ByVal strPath As String) As String
        ' "C:\Data" becomes "C:\Data\", and "C:\Data\" comes back unchanged, so at most one
        ' backslash is added. Nothing or an empty string yields "\" because Right returns an empty
        ' string for them. Any exception in the check returns the path as passed in.
        Try
            ' Check to see if it ends in "\"
            If Right(strPath, 1) <> "\" Then
                ' If it doesnt then add it
                strPath = strPath & "\"
            End If
        Catch exc As System.Exception
            ' Does nothing, we just wont fix the string
        End Try

        ' Return the fixedup path
        Return strPath
    End Function

    ' *****************************************************************
    ' *****************************************************************
    Public Function GetAscentServerPath() As String
        ' This is terminated the same way as the exe and local paths.
        Return PathFix(RENLETEC.Configuration.AscentInfo.ServerPath)

    End Function

End Module
