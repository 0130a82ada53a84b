''' <summary>
''' Base class for the script's dialogs. It shows message boxes captioned with the script name and
''' opens a help page on F1, and each derived form names its page through an overridable help id.
''' </summary>
Public Class BaseForm

    Public Sub New()
        MyBase.New()
    End Sub

    Public Function ShowWarning(ByVal [message] As String) As DialogResult
        Return System.Windows.Forms.MessageBox.Show(message, My.Resources.ReleaseScriptName, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
    End Function

    Public Function ShowError(ByVal [message] As String) As DialogResult
        Return System.Windows.Forms.MessageBox.Show(message, My.Resources.ReleaseScriptName, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Function

    ''' <summary>
    ''' Marking the event handled keeps the help request from being passed on after the page has
    ''' been opened.
    ''' </summary>
    Private Sub BaseForm_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested
        ShowHelp()
        hlpevent.Handled = True
    End Sub

    Protected Sub ShowHelp()
        Dim [cultureName] As String
        [cultureName] = System.Globalization.CultureInfo.CurrentUICulture.Name
        ' Local help sits in a Documentation folder beside the running assembly. Only ja-JP uses
        ' the Japanese tree, and every other UI culture uses English.
        Dim fileWithPath As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location), "Documentation/")

        Select Case [cultureName]
            Case "ja-JP"
                fileWithPath += "JA/help/FileNet_help/FileNet/FileNet_help/" + Me.GetHelpId()
            Case Else
                fileWithPath += "EN/help/FileNet_help/FileNet/FileNet_help/" + Me.GetHelpId()

        End Select
        ' When the local page is missing, the same relative page is opened from the online help
        ' site instead.
        If (Not System.IO.File.Exists(fileWithPath)) Then
            Select Case [cultureName]
                Case "ja-JP"
                    fileWithPath = " https://docs.example/ja_JA/help/FileNet_help/FileNet/FileNet_help/" + Me.GetHelpId()
                Case Else
                    fileWithPath = " https://docs.example/en_US/help/FileNet_help/FileNet/FileNet_help/" + Me.GetHelpId()
            End Select
        End If

        Help.ShowHelp(Me.Parent, fileWithPath)
    End Sub

    ''' <summary>
    ''' Derived forms override this to open their own page, and the base form uses the welcome page.
    ''' </summary>
    Protected Friend Overridable Function GetHelpId() As String
        Return Me.GetDefaultHelpId()
    End Function

    Protected Friend Function GetDefaultHelpId() As String
        Return "c_welcome.html"
    End Function

End Class
