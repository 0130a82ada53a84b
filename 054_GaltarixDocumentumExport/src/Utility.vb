Imports System.Configuration
Imports System.IO

Namespace Global.Galtarix.Documentum.Utility

    ''' <summary>
    ''' Helpers of the Documentum setup forms.
    ''' </summary>
    Public NotInheritable Class Utilities

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The location of a help topic: the topic file in the help folder beside the release script.
        ''' </summary>
        Public Shared Function GetHelpUrl(ByVal helpTopic As String) As String
            Dim folder As String = Path.Combine(Path.GetDirectoryName(GetType(Utilities).Assembly.Location), Export.My.Resources.RES_SYS_HELP_LOCATION)
            Return New Uri(Path.Combine(folder, helpTopic)).AbsoluteUri
        End Function
    End Class


End Namespace

''' <summary>
''' The setup's configuration: how many folders the folder browser lists at most under one folder (0 lists all).
''' It is the host program's application setting "FolderConfigurationNumber".
''' </summary>
Public Class SetupConfigFactory

    Public Function GetFolderConfigrationNumber() As Integer
        Dim number As Integer
        If Integer.TryParse(ConfigurationManager.AppSettings("FolderConfigurationNumber"), number) Then Return number
        Return 0
    End Function
End Class
