<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormProfile
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.tabProfile = New System.Windows.Forms.TabControl()
        Me.generalTabPage = New System.Windows.Forms.TabPage()
        Me.membersTabPage = New System.Windows.Forms.TabPage()
        Me.rightsTabPage = New System.Windows.Forms.TabPage()
        Me.lblUserID = New System.Windows.Forms.Label()
        Me.txtUserID = New System.Windows.Forms.TextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.lblConfirm = New System.Windows.Forms.Label()
        Me.txtConfirm = New System.Windows.Forms.TextBox()
        Me.lblTimeOut = New System.Windows.Forms.Label()
        Me.numTimeOut = New System.Windows.Forms.NumericUpDown()
        Me.membersAddRemove = New AddRemove()
        Me.rightsAddRemove = New AddRemove()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.tabProfile.SuspendLayout()
        Me.SuspendLayout()
        Dim nRow As Integer = 16
        For Each oPair As System.Windows.Forms.Control() In New System.Windows.Forms.Control()() {
                New System.Windows.Forms.Control() {lblUserID, txtUserID}, New System.Windows.Forms.Control() {lblName, txtName},
                New System.Windows.Forms.Control() {lblDescription, txtDescription}, New System.Windows.Forms.Control() {lblPassword, txtPassword},
                New System.Windows.Forms.Control() {lblConfirm, txtConfirm}, New System.Windows.Forms.Control() {lblTimeOut, numTimeOut}}
            oPair(0).SetBounds(12, nRow + 3, 130, 20)
            oPair(1).SetBounds(150, nRow, 300, 22)
            Me.generalTabPage.Controls.Add(oPair(0))
            Me.generalTabPage.Controls.Add(oPair(1))
            nRow += 34
        Next
        Me.lblUserID.Text = "&User ID:"
        Me.lblName.Text = "&Name:"
        Me.lblDescription.Text = "&Description:"
        Me.lblPassword.Text = "&Password:"
        Me.lblConfirm.Text = "&Confirm password:"
        Me.lblTimeOut.Text = "&Time-out (minutes):"
        Me.txtUserID.Name = "txtUserID"
        Me.txtName.Name = "txtName"
        Me.txtDescription.Name = "txtDescription"
        Me.txtPassword.Name = "txtPassword"
        Me.txtConfirm.Name = "txtConfirm"
        Me.numTimeOut.Name = "numTimeOut"
        Me.membersAddRemove.Name = "membersAddRemove"
        Me.rightsAddRemove.Name = "rightsAddRemove"
        Me.tabProfile.Name = "tabProfile"
        Me.cmdOK.Name = "cmdOK"
        Me.cmdCancel.Name = "cmdCancel"
        Me.txtPassword.UseSystemPasswordChar = True
        Me.txtConfirm.UseSystemPasswordChar = True
        Me.numTimeOut.Maximum = 9999
        Me.generalTabPage.Name = "generalTabPage"
        Me.generalTabPage.Text = "General"
        Me.membersTabPage.Name = "membersTabPage"
        Me.membersTabPage.Text = "Members"
        Me.rightsTabPage.Name = "rightsTabPage"
        Me.rightsTabPage.Text = "Rights"
        Me.membersAddRemove.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rightsAddRemove.Dock = System.Windows.Forms.DockStyle.Fill
        Me.membersTabPage.Controls.Add(Me.membersAddRemove)
        Me.rightsTabPage.Controls.Add(Me.rightsAddRemove)
        Me.tabProfile.Controls.Add(Me.generalTabPage)
        Me.tabProfile.Controls.Add(Me.membersTabPage)
        Me.tabProfile.Controls.Add(Me.rightsTabPage)
        Me.tabProfile.SetBounds(8, 8, 600, 330)
        Me.cmdOK.SetBounds(432, 346, 85, 26)
        Me.cmdOK.Text = "OK"
        Me.cmdCancel.SetBounds(523, 346, 85, 26)
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AcceptButton = Me.cmdOK
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(616, 380)
        Me.Controls.Add(Me.tabProfile)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "FormProfile"
        Me.tabProfile.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents tabProfile As System.Windows.Forms.TabControl
    Friend WithEvents generalTabPage As System.Windows.Forms.TabPage
    Friend WithEvents membersTabPage As System.Windows.Forms.TabPage
    Friend WithEvents rightsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents txtUserID As System.Windows.Forms.TextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblConfirm As System.Windows.Forms.Label
    Friend WithEvents txtConfirm As System.Windows.Forms.TextBox
    Friend WithEvents lblTimeOut As System.Windows.Forms.Label
    Friend WithEvents numTimeOut As System.Windows.Forms.NumericUpDown
    Friend WithEvents membersAddRemove As AddRemove
    Friend WithEvents rightsAddRemove As AddRemove
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
