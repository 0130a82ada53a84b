' A login dialog whose user ID, password and remember-user-ID box are read and set through
' properties, with a flag recording that the change-password button closed it. A caller shows the
' form, then reads ChangePassword to tell a change-password request from a plain sign-in. The flag
' is cleared on each load.
Imports Galtarix.RENLETEC.Forms

Friend Class FormLogin

    Private m_changePassword As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Called after InitializeComponent so the controls it is given already exist.
        KfxFormResourceManager.ReplaceProductTokens(Me)

        'Add any initialization after the InitializeComponent() call
    End Sub

    Public Property ChangePassword As Boolean
        Get
            Return m_changePassword
        End Get
        Set(value As Boolean)
            m_changePassword = value
        End Set
    End Property

    Public Property UserId() As String
        Get
            Return txtUserID.Text
        End Get
        Set(ByVal Value As String)
            txtUserID.Text = Value
        End Set
    End Property

    Public ReadOnly Property Password As String
        Get
            Return txtPassword.Text
        End Get
    End Property

    Public Property RememberUserID() As Boolean
        Get
            Return chkRememberUserID.Checked
        End Get
        Set(ByVal Value As Boolean)
            chkRememberUserID.Checked = Value
        End Set
    End Property

    Private Sub cmdChangePwd_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdChangePwd.Click
        ' The flag is set before DialogResult closes the dialog, so it is in place when the caller
        ' reads it.
        m_changePassword = True
        DialogResult = DialogResult.OK
    End Sub

    Private Sub txtUserID_TextChanged(eventSender As Object, eventArgs As EventArgs) Handles txtUserID.TextChanged
        ' An empty or cleared user ID box disables the button.
        cmdChangePwd.Enabled = Not String.IsNullOrEmpty(txtUserID.Text)
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        ' Clears a flag left over from an earlier showing of the same form instance.
        m_changePassword = False
    End Sub

    Protected Overrides Sub OnHelpRequested(hevent As HelpEventArgs)
        MyBase.OnHelpRequested(hevent)
        ' Help is shown only if no handler of the base event took the request.
        If Not hevent.Handled Then
            Help.Show(156524)
            hevent.Handled = True
        End If
    End Sub

End Class
