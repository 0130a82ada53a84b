Imports System.Windows.Forms

''' <summary>
''' Must sit directly in a TAPLinksRow, since Enter and Escape cast Parent to that type.
''' </summary>
Public Class SourceTextBox
    Inherits TextBox

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Enter and Escape are consumed only while the row is Editable; otherwise normal key
        ' processing continues.
        If (keyData = Keys.Enter) Then
            Dim myRow As TAPLinksRow = CType(Parent, TAPLinksRow)
            If (myRow.SourceTextState = TAPLinksRow.SourceTextBoxState.Editable) Then
                'Unmaximize the dynamic source textbox and end editing the source
                myRow.FinishTextConstantEdit()
                Return True
            End If
        ElseIf (keyData = Keys.Escape) Then
            Dim myRow As TAPLinksRow = CType(Parent, TAPLinksRow)
            If (myRow.SourceTextState = TAPLinksRow.SourceTextBoxState.Editable) Then
                'Cancel editing old dynamic source and maximize the old dynamic source textbox
                myRow.CancelTextConstantEdit()
                Return True
            End If
        End If

        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

End Class
