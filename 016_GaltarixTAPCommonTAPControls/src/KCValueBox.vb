' A user control pairs a text box with a menu button. Picking a leaf item from the links context
' menu inserts a placeholder token for a batch field, index field or variable into the text box.
' Every text change is passed on as KCValueChanged. The menu gets its data from a
' ReleaseSetupDataAdapter built over oSetupData, so that field must be set before LoadData is
' called or the button is clicked. Two flags record whether the text box and the button have each
' been left, and lost focus is raised only when both flags are set.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing
Imports Galtarix.ReleaseLib
Imports Galtarix.TAPCommon.TAPLib

Public Class KCValueBox
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Both flags start True, so leaving one child while the other was never entered raises lost
    ''' focus.
    ''' </summary>
    Dim bSourceLost As Boolean = True
    Dim bButtonLost As Boolean = True

    Public oSetupData As ReleaseSetupData
    Public dataType As Integer

    Public Event KCValueChanged(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Items that have submenus are only group headers and insert nothing, and a Tag that matches
    ''' none of the three kinds changes nothing.
    ''' </summary>
    Private Sub LinksContextMenu1_menuItemChosen(ByVal menuItem As System.Windows.Forms.ToolStripMenuItem) Handles LinksContextMenu1.menuItemChosen
        If menuItem.HasDropDownItems Then
            Return
        End If
        ' Assigning SelectedText replaces the selection with itself plus the token. For example,
        ' with "Total" selected, picking index field Amount gives "Total{@Amount}". dataType keeps
        ' only the kind of the last token inserted.
        Select Case CInt(menuItem.Tag)
            Case KfxLinkSourceType.KFX_REL_BATCHFIELD
                Me.Source.SelectedText = Me.Source.SelectedText & _
                    "{$" & menuItem.Name & "}"
                dataType = KfxLinkSourceType.KFX_REL_BATCHFIELD
            Case KfxLinkSourceType.KFX_REL_INDEXFIELD
                Me.Source.SelectedText = Me.Source.SelectedText & _
                    "{@" & menuItem.Name & "}"
                dataType = KfxLinkSourceType.KFX_REL_INDEXFIELD
            Case KfxLinkSourceType.KFX_REL_VARIABLE
                Me.Source.SelectedText = Me.Source.SelectedText & _
                    "{" & menuItem.Name & "}"
                dataType = KfxLinkSourceType.KFX_REL_VARIABLE
        End Select

    End Sub

    ''' <summary>
    ''' Hides the base Focus and sends focus to the text box instead.
    ''' </summary>
    Public Sub Focus()
        Source.Focus()
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        MyBase.OnGotFocus(e)
    End Sub
    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        MyBase.OnLostFocus(e)
    End Sub
    Public Sub LoadData()
        Dim SD As ReleaseSetupDataAdapter
        SD = New ReleaseSetupDataAdapter(oSetupData)
        LinksContextMenu1.SetupData = SD
    End Sub

    ''' <summary>
    ''' The adapter is rebuilt on every click, so the menu reflects the current oSetupData.
    ''' </summary>
    Private Sub MenuButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButton.Click
        Dim pt As Point
        OnGotFocus(New System.EventArgs())
        Dim setupDataAdapter As ReleaseSetupDataAdapter = _
            New ReleaseSetupDataAdapter(Me.oSetupData)
        LinksContextMenu1.SetupData = setupDataAdapter
        ' The point (0, button height) places the menu just below the button's bottom-left corner.
        pt = New Point(0, Me.MenuButton.Height)
        LinksContextMenu1.Show(Me.MenuButton.PointToScreen(pt))

    End Sub

    Private Sub Source_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Source.TextChanged

        RaiseEvent KCValueChanged(Me, e)

    End Sub
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Lost focus is raised only if the button flag is also set.
    ''' </summary>
    Private Sub Source_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Source.Leave
        bSourceLost = True
        If (bButtonLost = True) Then
            OnLostFocus(New System.EventArgs())
        End If
    End Sub

    Private Sub Source_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Source.Enter
        bSourceLost = False
        OnGotFocus(New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Entering the button clears its flag, so a later Source_Leave does not report lost focus.
    ''' </summary>
    Private Sub MenuButton_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButton.Enter
        bButtonLost = False
        OnGotFocus(New System.EventArgs())
    End Sub


    Private Sub MenuButton_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuButton.Leave
        bButtonLost = True
        If (bSourceLost = True) Then
            OnLostFocus(New System.EventArgs())
        End If
    End Sub
End Class
