' Shows a modal dialog that asks for a user ID and password before user profiles are enabled.
' PromptUserIDPassword fills the user list and preselects the admin ID, then shows the form. It
' returns the flag that the OK handler sets after ChangePassword succeeds or fails. ParentAppTitle
' should be set before prompting, because every message box uses it as its caption. Option Compare
' Text makes the string "=" comparisons below case-insensitive.
Option Compare Text

Imports System.Diagnostics.CodeAnalysis
Imports Galtarix.RENLETEC.Forms

<SuppressMessage("Microsoft.Globalization", "CA1303")>
Friend Class FormEnableUserProfiles
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
        'KfxFormResourceManager helps managing product tokens.
        KfxFormResourceManager.ReplaceProductTokens(Me)
    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        If m_oPFData.ChangePassword(cboUserID.Text, txtPassword.Text, txtPassword.Text) Then
            m_bEnableUserProfiles = True
        Else
            m_bEnableUserProfiles = False
            ' Resetting DialogResult to None keeps the modal dialog open, so the user can retry
            ' after a rejected password.
            Me.DialogResult = System.Windows.Forms.DialogResult.None
            MessageBox.Show(My.Resources.Resources.strEnableValidPassword, m_sParentAppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
    End Sub

    Dim m_bEnableUserProfiles As Boolean 'Does the user want to enable user profiles?
    Dim m_oPFData As Galtarix.PrivateProfileData.ProfileData

    Public Function PromptUserIDPassword(ByRef oPFData As Galtarix.PrivateProfileData.ProfileData, ByRef oAdminUser As Galtarix.Collection.IKfxCollection) As Boolean
        Dim strAdminfound As Boolean = False

        m_oPFData = oPFData
        For Each TMP As BCDBCom.UserRow In oAdminUser
            ' Thanks to Option Compare Text, "ADMIN" and "admin" match here.
            If TMP.UserID = m_oPFData.GetAdminID Then
                strAdminfound = True
            End If
            ' Only users whose Linked is False are offered in the combo box.
            If TMP.Linked = False Then
                cboUserID.Items.Add(TMP.UserID)
            End If
        Next
        ' A missing admin only triggers a warning; the dialog still opens, with no user
        ' preselected.
        If strAdminfound = False Then
            MessageBox.Show(My.Resources.Resources.strEnableAdminNoRight, m_sParentAppTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            cboUserID.Text = m_oPFData.GetAdminID
        End If
        Me.ShowDialog()
        PromptUserIDPassword = m_bEnableUserProfiles
    End Function

    Dim m_sParentAppTitle As String
    Public Property ParentAppTitle() As String
        Get
            ParentAppTitle = m_sParentAppTitle
        End Get
        Set(ByVal Value As String)
            m_sParentAppTitle = Value
        End Set
    End Property

    ''' <summary>
    ''' F1 is routed to the Help button unless another handler already took it.
    ''' </summary>
    Protected Overrides Sub OnHelpRequested(ByVal hevent As HelpEventArgs)
        MyBase.OnHelpRequested(hevent)

        If Not hevent.Handled Then
            btnHelp.PerformClick()
            hevent.Handled = True
        End If
    End Sub

    Private Sub btnHelp_Click(sender As Object, e As EventArgs) Handles btnHelp.Click
        Help.Show(156526)
    End Sub
End Class
