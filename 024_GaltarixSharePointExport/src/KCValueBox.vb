' Text box with a link button that inserts setup-data references as brace tokens, and validation
' used for the locale id. Value reads and writes the inner text box directly, and each text change
' is re-raised as ValueChanged. SetupData must be assigned before the link menu opens, since the
' menu is built from it.
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.TAPCommon.TAPControls
Imports Galtarix.ReleaseLib

Public Class KCValueBox

    Public Event ValueChanged(value As String)

    Public Property Value As String
        Get
            Return textBox.Text
        End Get
        Set(value As String)
            textBox.Text = value
        End Set
    End Property

    Public Property SetupData As IReleaseSetupDataNet
        Get
            Return _linksContextMenu.SetupData

        End Get
        Set(value As IReleaseSetupDataNet)
            _linksContextMenu.SetupData = value
        End Set
    End Property


    Private Sub DisplayLinkMenu()

        ' The menu cannot list links without setup data, so opening it earlier fails fast.
        If (_linksContextMenu.SetupData Is Nothing) Then
            Throw New Data.NoNullAllowedException("Setup Data must be set.")
        End If

        ' Anchors the menu at the button's bottom-left corner, converted to screen coordinates.
        Dim posn As Point = New Point(0, _linkButton.Height)

        _linksContextMenu.Show(_linkButton.PointToScreen(posn))

    End Sub

    Private Sub _linksContextMenu_menuItemChosen(menuItem As ToolStripMenuItem) Handles _linksContextMenu.menuItemChosen

        ' Items that open a submenu are containers, not links, so choosing them inserts nothing.
        If menuItem.HasDropDownItems Then

            Exit Sub

        End If

        ' The token replaces the current selection or goes in at the caret. An item named DocId of
        ' value type inserts {$DocId}, of lookup-field type {@DocId}, and of INI-function type
        ' {DocId}; other types insert the bare name.
        Select Case CType(menuItem.Tag, KfxLinkSourceType)

            Case KfxLinkSourceType.KFX_REL_VALUE
                textBox.SelectedText = String.Format("{{${0}}}", menuItem.Name)

            Case KfxLinkSourceType.KFX_REL_LOOKUPFIELD
                textBox.SelectedText = String.Format("{{@{0}}}", menuItem.Name)

            Case KfxLinkSourceType.KFX_REL_INIFUNCTION
                textBox.SelectedText = String.Format("{{{0}}}", menuItem.Name)

            Case Else
                textBox.SelectedText = menuItem.Name

        End Select


    End Sub


    Private Sub _linkButton_Click(sender As System.Object, e As System.EventArgs) Handles _linkButton.Click
        DisplayLinkMenu()
    End Sub


    Private Sub textBox_TextChanged(sender As System.Object, e As System.EventArgs) _
    Handles textBox.TextChanged

        RaiseEvent ValueChanged(textBox.Text)

    End Sub

    Public Function IsContainGaltarixValue() As Boolean
        Dim isGaltarixValue As Boolean = False

        If (Not (String.IsNullOrEmpty(Value))) Then

            ' Any opening brace counts as a token, so the text is treated as a runtime value
            ' rather than a literal.
            isGaltarixValue = IIf((textBox.Text.IndexOf("{") >= 0), True, False)
        End If

        Return isGaltarixValue

    End Function

    Public Sub ValidateMissing()
        If String.IsNullOrEmpty(Value) Then
            Throw New RequiredAttributeMissingException(My.Resources.InvalidLocaleID)
        End If
    End Sub

    Public Sub ValidateNumber()
        ' Text containing a token skips the numeric test, and empty text passes, leaving that case
        ' to ValidateMissing; abc throws, 1033 passes.
        If Not IsContainGaltarixValue() AndAlso _
                (Not String.IsNullOrEmpty(Value) _
                And Not IsNumeric(Value)) Then
            Throw New RequiredAttributeMissingException(My.Resources.InvalidLocaleID)
        End If
    End Sub


End Class
