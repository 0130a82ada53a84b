' Shared base for the dialogs, giving them message boxes titled with the release script name and
' F1 help. A help request runs ShowHelp, which picks a local page under the assembly's
' Documentation folder, Japanese for ja-JP and English otherwise. When that file is missing, it
' falls back to an online address; subclasses choose the page by overriding GetHelpId.
Partial Public Class BaseForm

    Sub New()
    End Sub

    ''' <summary>
    ''' Asks a Yes/No question; callers test the returned DialogResult.
    ''' </summary>
    Public Function ShowWarning(ByVal message As String) As DialogResult
        Return MessageBox.Show(message, My.Resources.ReleaseScriptName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
    End Function

    Public Function ShowError(ByVal message As String) As DialogResult
        Return MessageBox.Show(message, My.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Function

    Private Sub BaseForm_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        ShowHelp()
        ' Marking the event handled stops it from reaching parent controls, so help opens once.
        hlpevent.Handled = True
    End Sub

    Protected Sub ShowHelp()
        Dim sCulture As String = System.Globalization.CultureInfo.CurrentUICulture.Name
        Dim sHelpFilePath As String = IO.Path.Combine(IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location), "Documentation/")
        Select Case sCulture
            Case "ja-JP"

                sHelpFilePath &= "JA/" & "help/OpenText_eDocs_DM_help/OpenText_eDocs_DM/OpenText_eDocs_DM_help/" & GetHelpId()
            Case Else
                sHelpFilePath &= "EN/" & "help/OpenText_eDocs_DM_help/OpenText_eDocs_DM/OpenText_eDocs_DM_help/" & GetHelpId()
        End Select

        If Not IO.File.Exists(sHelpFilePath) Then
            Select Case sCulture
                Case "ja-JP"
                    sHelpFilePath = " https://docs.example/KEC_OpenText_eDocs_DM/ja_JA/8.2.0-cc9ok56ofk/help/OpenText_eDocs_DM_help/OpenText_eDocs_DM/OpenText_eDocs_DM_help/" & GetHelpId()
                Case Else
                    sHelpFilePath = " https://docs.example/KEC_OpenText_eDocs_DM/en_US/8.2.0-cc9ok56ofk/help/OpenText_eDocs_DM_help/OpenText_eDocs_DM/OpenText_eDocs_DM_help/" & GetHelpId()
            End Select
        End If

        Help.ShowHelp(Parent, sHelpFilePath)
    End Sub

    ''' <summary>
    ''' Subclasses override this to point at their own page; the default is the welcome page.
    ''' </summary>
    Protected Friend Overridable Function GetHelpId() As String
        Return GetDefaultHelpId()
    End Function

    Protected Friend Function GetDefaultHelpId() As String
        Return "c_welcome.html"
    End Function

End Class
