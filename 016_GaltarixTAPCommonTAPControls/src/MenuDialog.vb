' Shows a list of caller-supplied strings and records which one the user picks. The caller sets
' CustomMenuItems before the form loads, and the Load handler copies them into the list box. A
' double-click, Enter or OK stores the picked text in ItemChoosen and sets the OK result. Cancel
' sets the Cancel result and leaves the choice unset.
Imports Galtarix.TAPCommon.TAPLib

Public Class MenuDialog

    Private _strChoosen As String
    Private _customMenuTextList As String()

    Public Property CustomMenuItems() As String()
        Get
            Return _customMenuTextList
        End Get
        Set(ByVal value As String())
            _customMenuTextList = value
        End Set
    End Property

    Public ReadOnly Property ItemChoosen() As String
        Get
            Return _strChoosen
        End Get
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub BuildCustomMenu()
        ' Clear existing list box
        lstItem.Items.Clear()

        ' CustomMenuItems must be non-Nothing before Load because its Length is read here; an
        ' empty array leaves the list empty.
        For idx As Integer = 0 To _customMenuTextList.Length - 1
            Dim menuText As String = _customMenuTextList(idx)
            lstItem.Items.Add(menuText)
        Next
    End Sub

    Private Sub lstItem_MouseDoubleClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles lstItem.MouseDoubleClick
        ' IndexFromPoint maps the click position to an item, so a double-click on empty space
        ' below the items returns NoMatches and is ignored.
        Dim index As Integer = lstItem.IndexFromPoint(e.Location)
        If (index <> ListBox.NoMatches) Then

            _strChoosen = lstItem.Items(index).ToString()
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub MenuDialog_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        BuildCustomMenu()
    End Sub

    Private Sub lstItem_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles lstItem.KeyDown
        ' Enter counts only when an item is selected; with none selected, the key press is ignored
        ' and the dialog stays open.
        If e.KeyCode = Keys.Enter AndAlso lstItem.SelectedIndex >= 0 Then
            _strChoosen = lstItem.SelectedItem.ToString()
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        If lstItem.SelectedIndex >= 0 Then
            _strChoosen = lstItem.SelectedItem.ToString()
            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' Keeps OK disabled while nothing is selected, matching the selection check in btnOK_Click.
    ''' </summary>
    Private Sub lstItem_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lstItem.SelectedIndexChanged
        If lstItem.SelectedIndex >= 0 Then
            btnOK.Enabled = True
        Else
            btnOK.Enabled = False
        End If
    End Sub
End Class
