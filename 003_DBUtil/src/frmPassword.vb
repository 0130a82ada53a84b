''' <summary>Asks for the login ID and password of the database.</summary>
Public Class frmPassword
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Friend, so the caller can read the typed ID and password after ShowDialog returns.
    ''' </summary>
    Friend ReadOnly txtUserID As New TextBox()
    Friend ReadOnly txtPassword As New TextBox()
    Private ReadOnly lblUserID As New Label()
    Private ReadOnly lblPassword As New Label()
    Private ReadOnly btnOK As New Button()
    Private ReadOnly btnCancel As New Button()

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(300, 110)
        Text = My.Resources.DbEnterLoginID
        lblUserID.Text = "Login ID:"
        lblUserID.SetBounds(12, 12, 80, 20)
        txtUserID.SetBounds(100, 10, 188, 20)
        lblPassword.Text = "Password:"
        lblPassword.SetBounds(12, 40, 80, 20)
        txtPassword.SetBounds(100, 38, 188, 20)
        ' Masks the password as it is typed.
        txtPassword.UseSystemPasswordChar = True
        btnOK.Text = My.Resources.OK
        ' Setting DialogResult makes the button close the dialog with OK, so no click handler is
        ' needed.
        btnOK.DialogResult = DialogResult.OK
        btnOK.SetBounds(132, 75, 75, 23)
        btnCancel.Text = "Cancel"
        ' Closes the dialog with Cancel, so the caller can tell an aborted login from an OK.
        btnCancel.DialogResult = DialogResult.Cancel
        btnCancel.SetBounds(213, 75, 75, 23)
        Controls.AddRange(New Control() {lblUserID, txtUserID, lblPassword, txtPassword, btnOK, btnCancel})
        ' Enter presses OK and Esc presses Cancel.
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub
End Class
