' Turns Tab and Down on a button inside a links row into a jump to the next row. The button's
' parent row is looked up in its grandparent's tab order, and a following TAPLinksRow receives
' focus. The button must have a parent, because Parent.Parent is read first.
Imports System.Windows.Forms

Public Class MenuButton
    Inherits Button

    Protected Overloads Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Dim tabPressed As Boolean = keyData = Keys.Tab
        Dim downPressed As Boolean = keyData = Keys.Down

        ' Keys.Tab matches only when no modifier is held, so Shift+Tab goes to the base handling.
        If tabPressed Or downPressed Then
            Dim goFwd As Boolean = True
            Dim thisLinksRow As Control = Parent.Parent

            If Not thisLinksRow Is Nothing Then
                ' Get the next control and focus it
                Dim nextControl As Control = thisLinksRow.GetNextControl(Parent, goFwd)
                If TypeOf nextControl Is TAPLinksRow Then
                    Dim currentLinksRow As TAPLinksRow = CType(nextControl, TAPLinksRow)
                    currentLinksRow.Focus()
                    Return True
                Else
                    ' With no next row, Tab is returned as unhandled for normal processing, while
                    ' Down is swallowed.
                    If tabPressed Then
                        Return False
                    Else
                        Return True
                    End If
                End If
            End If
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

End Class
