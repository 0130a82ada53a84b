' Example host of Galtarix.Connector.Common: the setup form of a release script with a file-name input and a custom folder.
Imports Galtarix.ReleaseLib

Public Class SetupForm
    Inherits Form

    ''' <summary>
    ''' The setup holds the file name under this key and the folder under c_strFolderKey. Both are
    ''' read under these keys at start and written back under the same keys after btnOK_Click
    ''' removes every link.
    ''' </summary>
    Private Const c_strFileNameKey As String = "FileName"
    Private Const c_strFolderKey As String = "Folder"

    Private ReadOnly m_oSetupData As ReleaseSetupData
    Private ReadOnly m_oMenu As New ExportValuesMenu()
    ''' <summary>
    ''' btnOK_Click looks in this provider for an error on each child control of m_oFileName, which
    ''' receives it in Init.
    ''' </summary>
    Private ReadOnly m_oErrors As New ErrorProvider(Nothing)
    Private ReadOnly m_oFileName As New CustomFileNameInput()
    Private ReadOnly m_oFolder As ExportValuesManager
    Private ReadOnly lblFolder As New Label()

    Public Sub New(ByVal oSetupData As ReleaseSetupData)
        m_oSetupData = oSetupData
        ' The menu is initialised before the file-name input and the folder dialog receive it.
        m_oMenu.Init(oSetupData)
        m_oFileName.Init(m_oMenu, m_oErrors)
        ' The file name's values go into the input and are read back from it on OK. The folder's
        ' values stay in m_oFolder, which the folder dialog is given and which is saved as it
        ' stands.
        m_oFileName.SetExportValues(New ExportValuesManager(c_strFileNameKey, oSetupData).Values)
        m_oFolder = New ExportValuesManager(c_strFolderKey, oSetupData)

        Text = "Example Export Setup - " & oSetupData.DocClassName
        ClientSize = New Size(420, 150)
        StartPosition = FormStartPosition.CenterScreen
        Controls.Add(New Label() With {.Text = "&File name:", .Location = New Point(12, 15), .AutoSize = True})
        m_oFileName.Location = New Point(100, 12)
        m_oFileName.Width = 308
        Controls.Add(m_oFileName)
        Controls.Add(New Label() With {.Text = "Folder:", .Location = New Point(12, 50), .AutoSize = True})
        lblFolder.Location = New Point(100, 50)
        lblFolder.Size = New Size(220, 40)
        lblFolder.Text = m_oFolder.BuildFolderDisplayedPath()
        Controls.Add(lblFolder)
        Dim btnFolder As New Button() With {.Text = "F&older...", .Location = New Point(333, 45)}
        AddHandler btnFolder.Click, AddressOf btnFolder_Click
        Controls.Add(btnFolder)
        Dim btnOK As New Button() With {.Text = "OK", .Location = New Point(252, 115)}
        AddHandler btnOK.Click, AddressOf btnOK_Click
        Controls.Add(btnOK)
        ' This button needs no handler: a button with a DialogResult closes a form shown with
        ' ShowDialog, and CancelButton also lets Esc press it.
        Dim btnCancel As New Button() With {.Text = "Cancel", .Location = New Point(333, 115), .DialogResult = DialogResult.Cancel}
        Controls.Add(btnCancel)
        CancelButton = btnCancel
    End Sub

    Private Sub btnFolder_Click(ByVal sender As Object, ByVal e As EventArgs)
        Using oDialog As New CustomFolderDialog("Galtarix Example Export", "image folder", m_oFolder, m_oMenu)
            If oDialog.ShowDialog(Me) = DialogResult.OK Then
                ' The label is rebuilt only after OK; after any other result it keeps the path it
                ' already showed.
                lblFolder.Text = m_oFolder.BuildFolderDisplayedPath()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Writes both values lists back as links of the setup and applies it to the batch class.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
        m_oErrors.Clear()
        ' When a child fails validation, each error found on the file-name input's controls gets
        ' its own message box and nothing is written to the setup.
        If Not ValidateChildren() Then
            For Each oControl As Control In m_oFileName.Controls
                If m_oErrors.GetError(oControl).Length > 0 Then MessageBox.Show(m_oErrors.GetError(oControl), Text)
            Next
            Return
        End If
        ' Every link is removed first, so the setup ends up holding only the two lists saved
        ' below.
        m_oSetupData.Links.RemoveAll()
        Dim oFileName As New ExportValuesManager(c_strFileNameKey, m_oFileName.GetExportValues())
        oFileName.saveToSetupData(m_oSetupData)
        m_oFolder.saveToSetupData(m_oSetupData)
        m_oSetupData.Apply()
        Close()
    End Sub
End Class
