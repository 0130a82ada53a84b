Imports Galtarix.RENLETEC.Error
Imports System
Imports System.Windows.Forms

Public Class UserGroupListView
    Inherits ListView

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        ' Intercepts only key-down window messages (WM_KEYDOWN) for Delete. They are routed to
        ' OnKeyPress as the DEL character (127), so KeyPress handlers see Delete, and returning
        ' True stops default processing.
        If msg.Msg = 256 And keyData = Keys.Delete Then
            OnKeyPress(New KeyPressEventArgs(ChrW(127)))
            Return True
        Else
            Return MyBase.ProcessCmdKey(msg, keyData)
        End If
    End Function
End Class
