Imports Galtarix.UnattendedModules

''' <summary>
''' The module's window. It holds the frmAscent control, starts it once shown (a service starts it
''' from the service start), asks it before closing and closes when it raises Close.
''' </summary>
Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private WithEvents kcControl As frmAscent

    Public Sub New()
        kcControl = New frmAscent()
        kcControl.Dock = DockStyle.Fill
        Controls.Add(kcControl)
        ClientSize = kcControl.MinimumSize
        MinimumSize = SizeFromClientSize(kcControl.MinimumSize)
        Text = ApplicationState.Instance.ApplicationName
    End Sub

    Public Function GetKcControl() As frmAscent
        Return kcControl
    End Function

    Private Sub MainForm_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        If Not ApplicationState.Instance.Service Then
            kcControl.Start()
        End If
    End Sub

    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If Not kcControl.OnClosing() Then
            e.Cancel = True
        End If
    End Sub

    Private Sub kcControl_Close() Handles kcControl.Close
        If InvokeRequired Then
            BeginInvoke(New MethodInvoker(AddressOf Close))
        Else
            Close()
        End If
    End Sub

End Class
