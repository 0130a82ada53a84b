' Base form that gives dialogs message boxes titled with the connector name and a shared help
' handler. When help is requested, it builds a help page path from the UI culture and the page
' name that GetHelpId returns. It prefers a local Documentation folder next to the running
' assembly and otherwise uses an online page. Subclasses override GetHelpId to open their own
' page.
Imports System.Globalization
Imports System.IO
Imports System.Reflection

Public Class BaseForm

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Offers Yes and No buttons, so callers check the returned DialogResult to decide whether to
    ''' go on.
    ''' </summary>
    Public Function ShowWarning(ByVal message As String) As DialogResult
        Return MessageBox.Show(message, My.Resources.Resources.ConnectorName, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
    End Function

    Public Function ShowError(ByVal message As String) As DialogResult
        Return MessageBox.Show(message, My.Resources.Resources.ConnectorName, MessageBoxButtons.OK, MessageBoxIcon.[Error])
    End Function

    Private Sub BaseForm_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        ShowHelp()
        ' Marking the event handled stops it from reaching parent controls, so help opens only
        ' once.
        hlpevent.Handled = True
    End Sub

    Protected Sub ShowHelp()
        Dim cultureName As String = System.Globalization.CultureInfo.CurrentUICulture.Name
        Dim helpFile As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location), "Documentation/")

        ' Only the exact name ja-JP gets Japanese pages; every other culture, including neutral
        ' "ja", gets English.
        If cultureName = "ja-JP" Then
            helpFile = helpFile & "JA/help/XML_help/XML/XML_help/" & GetHelpId()
        Else
            helpFile = helpFile & "EN/help/XML_help/XML/XML_help/" & GetHelpId()
        End If

        ' If the local file is missing, the online page in the same language is used instead.
        If (Not System.IO.File.Exists(helpFile)) Then
            If cultureName = "ja-JP" Then
                helpFile = " https://help.example/XML/ja_JA/8.1.0-t2w5nbjdvv/help/XML_help/XML/XML_help/" & GetHelpId()
            Else
                helpFile = " https://help.example/XML/en_US/8.1.0-t2w5nbjdvv/help/XML_help/XML/XML_help/" & GetHelpId()
            End If
        End If

        System.Windows.Forms.Help.ShowHelp(Me.Parent, helpFile)
    End Sub

    ''' <summary>
    ''' Falls back to the welcome page unless a subclass overrides this.
    ''' </summary>
    Protected Friend Overridable Function GetHelpId() As String
        Return GetDefaultHelpId()
    End Function

    Protected Friend Function GetDefaultHelpId() As String
        Return "c_welcome.html"
    End Function

End Class
