' Lets the user pick which document attributes are used for searching, and stores the choice in
' the shared backend entity's SearchAttributes list. On load, the attribute names passed to the
' constructor fill the list box, except empty names and any name containing "object_name". Entries
' already in SearchAttributes are then preselected. OK replaces SearchAttributes with the current
' selection in list order and closes with DialogResult.OK. Cancel closes without changing it, and
' both the help button and F1 open the same help topic.
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.Documentum.Utility

Partial Public Class SearchForm

    ''' <summary>
    ''' The caller's instance: OK changes its SearchAttributes in place, so the caller sees the new
    ''' choice through its own reference.
    ''' </summary>
    Private oBackendEntity As BackendEntity
    Private lDocAttr As List(Of String)

    Public Sub New(ByVal objBackendEntity As BackendEntity, ByVal lstDocAttr As List(Of String))
        MyBase.New()

        InitializeComponent()
        '
        oBackendEntity = objBackendEntity
        lDocAttr = lstDocAttr
    End Sub


    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        Try
            Dim helpCodeURL As String = Utilities.GetHelpUrl(My.Resources.RES_SYS_HELP_FILE_SEARCH_FIELD)
            Help.ShowHelp(Parent, helpCodeURL)
        Catch
            MessageBox.Show(My.Resources.RES_MSG_HELP_INVALID)
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Try

            ' With nothing selected the dialog stays open and SearchAttributes keeps its old
            ' contents.
            If Me.lstAttributes.SelectedItems.Count = 0 Then
                MessageBox.Show(My.Resources.RES_MSG_SEARCH_NO_ATTRIBS, My.Resources.RELEASE_SCRIPT_NAME)
            Else
                ' The list is cleared before refilling so that deselected attributes drop out. For
                ' example, a saved {A, C} with only B now selected becomes {B}.
                Me.oBackendEntity.SearchAttributes.Clear()
                Dim i As Short
                For i = 0 To lstAttributes.Items.Count - 1
                    If Me.lstAttributes.GetSelected(i) = True Then
                        Me.oBackendEntity.SearchAttributes.Add(Me.lstAttributes.Items(i).ToString)
                    End If
                Next
                DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            End If

        Catch exError As Exception
            MessageBox.Show(exError.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(exError.ToString, False, Logger.TraceLevel.Error)
        End Try

    End Sub

    Private Sub SearchForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        InitializeData()
    End Sub

    Private Sub SetupForm_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Try
            Dim helpCodeURL As String = Utilities.GetHelpUrl(My.Resources.RES_SYS_HELP_FILE_SEARCH_FIELD)
            Help.ShowHelp(Parent, helpCodeURL)
        Catch exError As Exception
            MessageBox.Show(My.Resources.RES_MSG_HELP_INVALID)
        End Try

        ' Set even when showing help failed, so the F1 request is not passed on further.
        hlpevent.Handled = True
    End Sub


    Private Sub InitializeData()

        Try

            Dim i As Short
            For i = 0 To lDocAttr.Count - 1

                If Not String.IsNullOrEmpty(lDocAttr(i)) Then
                    ' Contains matches substrings, so a name that merely includes "object_name" is
                    ' also left out.
                    If lDocAttr(i).Contains("object_name") = False Then
                        Me.lstAttributes.Items.Add(lDocAttr(i))
                    End If
                End If

            Next

            Dim j As Short
            ' Matching is by exact string, and a saved attribute that is not in the list box is
            ' silently not selected.
            For j = 0 To oBackendEntity.SearchAttributes.Count - 1

                Dim k As Short
                For k = 0 To lstAttributes.Items.Count - 1

                    If lstAttributes.Items(k).ToString = oBackendEntity.SearchAttributes.Item(j) Then
                        lstAttributes.SetSelected(k, True)
                    End If

                Next

            Next

        Catch exError As Exception
            MessageBox.Show(exError.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(exError.ToString, False, Logger.TraceLevel.Error)
        End Try

    End Sub

End Class
