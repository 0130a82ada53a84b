''' <summary>The progress of a repair or compact of the selected databases: a message and a bar.</summary>
Public Class frmStatus
    Inherits System.Windows.Forms.Form

    Private ReadOnly lblStatus As New Label()
    Private ReadOnly pbrProgress As New ProgressBar()

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        ControlBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(400, 90)
        lblStatus.SetBounds(12, 9, 376, 40)
        pbrProgress.SetBounds(12, 55, 376, 20)
        Controls.Add(lblStatus)
        Controls.Add(pbrProgress)
    End Sub

    Public WriteOnly Property StatusMessage() As String
        Set(ByVal value As String)
            lblStatus.Text = value
            Refresh()
        End Set
    End Property

    ''' <summary>The share done, from 0 to 1.</summary>
    Public WriteOnly Property Percent() As Single
        Set(ByVal value As Single)
            pbrProgress.Value = CInt(Math.Max(0, Math.Min(1, value)) * pbrProgress.Maximum)
            Refresh()
        End Set
    End Property
End Class
