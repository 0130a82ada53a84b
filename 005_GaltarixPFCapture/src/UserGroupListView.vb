Imports Galtarix.RENLETEC.Error
Imports System
Imports System.Windows.Forms

Public Class UserGroupListView
    Inherits ListView

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        ' Intercepts only key-down window messages (WM_KEYDOWN) for Delete. They are routed to
        ' OnKeyPress so KeyPress handlers see Delete, and returning True stops default
        ' processing.
        If msg.Msg = 256 And keyData = Keys.Delete Then
            OnKeyPress(New KeyPressEventArgs(ChrW(127)))
            Return True
        Else
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
    End Function

    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        ' A click gives the list the keyboard focus, as the native list takes it; Mono's list takes it
        ' only while its form holds the focus, which it has not got back after a dialog.
        Focus()
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub CreateHandle()
        MyBase.CreateHandle()
        ' Items added before the handle each come with Selected = True. A single-select list keeps
        ' only the last of them selected, as the native list does; Mono would keep them all.
        If Not MultiSelect AndAlso SelectedItems.Count > 1 Then
            Dim oItem As ListViewItem = SelectedItems(SelectedItems.Count - 1)
            oItem.Selected = False
            oItem.Selected = True
        End If
    End Sub
End Class
