' A password-change dialog: callers fill the user ID and name labels, and read the old and new
' passwords back after OK. Clicking OK validates the child controls, and any failure keeps the
' dialog open. A new password is rejected if it has one to three characters or differs from the
' confirmation box.
Option Compare Text

Friend Class FormChangePsw

    Public Sub New()
        InitializeComponent()

        Galtarix.RENLETEC.Forms.KfxFormResourceManager.ReplaceProductTokens(Me)
    End Sub
    Public Property UserId() As String
        Get
            Return lblUserIDText.Text
        End Get
        Set(value As String)
            lblUserIDText.Text = value
        End Set
    End Property

    Public Property UserName() As String
        Get
            Return lblUserNameText.Text
        End Get
        Set(value As String)
            lblUserNameText.Text = value
        End Set
    End Property

    Public Property OldPassword() As String
        Get
            Return txtOldPwd.Text
        End Get
        Set(value As String)
            txtOldPwd.Text = value
        End Set
    End Property

    Public Property NewPassword() As String
        Get
            Return txtNewPwd.Text
        End Get
        Set(value As String)
            txtNewPwd.Text = value
        End Set
    End Property

    Private Sub cmdOK_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        If Not Me.ValidateChildren() Then
            ' Resetting the result to None stops the form from closing, so the user can correct
            ' the input.
            Me.DialogResult = Windows.Forms.DialogResult.None
        End If
    End Sub

    Private Sub txtNewPwd_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtNewPwd.Validating
        ' An empty new password passes this check, so it is accepted when the confirmation box is
        ' also empty.
        If txtNewPwd.Text.Length > 0 And txtNewPwd.Text.Length < 4 Then
            MessageBox.Show(My.Resources.strInvalidPassword, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtNewPwd.SelectAll()
            e.Cancel = True
        ElseIf Not String.Equals(txtConfirmPwd.Text, txtNewPwd.Text, StringComparison.Ordinal) Then
            MessageBox.Show(My.Resources.strConfirmFailed, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtConfirmPwd.SelectAll()
            e.Cancel = True
        End If
    End Sub

    Protected Overrides Sub OnHelpRequested(ByVal hevent As System.Windows.Forms.HelpEventArgs)
        MyBase.OnHelpRequested(hevent)

        ' Help is shown only when no handler has already marked the request handled.
        If Not hevent.Handled Then
            Help.Show(156525)
            hevent.Handled = True
        End If
    End Sub

End Class
