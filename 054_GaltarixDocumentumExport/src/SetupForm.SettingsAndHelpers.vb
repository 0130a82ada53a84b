#Region " Imports "

Imports System.Windows.Forms
Imports System.Collections.Generic
Imports Galtarix.TAPCommon.TAPLib
Imports Galtarix.TAPCommon.TAPControls
Imports Galtarix.Documentum.ConnectorInterface
Imports Galtarix.Documentum.Connector
Imports System.Globalization
Imports Galtarix.ReleaseLib

#End Region


''' <summary>
''' Release setup form
''' </summary>
''' <remarks></remarks>
Partial Public Class SetupForm
    Inherits System.Windows.Forms.Form

#Region " Variables Declaration "

    'global variable to manage Setup class interface

#End Region

#Region " Controls "

#End Region


#Region "Private Methods"

    ''' <summary>
    ''' Setting to fill data for different tabs
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SettingsFill()
        Try
            Dim bHasError As Boolean
            m_bSetToDirty = False
            bHasError = False

            'Storage tab
            StorageTabInit()
            ' Each tab init may set m_bSetToDirty. The flag is reset after each check so the next
            ' tab is judged on its own. When several tabs flag it, the last one's tab stays
            ' selected.
            If m_bSetToDirty = True Then
                tabReleaseSetup.SelectedIndex = 0
                m_bSetToDirty = False
                bHasError = True
            End If

            'Document Tab
            DocumentTabInit()
            If m_bSetToDirty = True Then
                tabReleaseSetup.SelectedIndex = 1
                m_bSetToDirty = False
                bHasError = True
            End If

            'Options tab
            OptionsTabInit()
            If m_bSetToDirty = True Then
                tabReleaseSetup.SelectedIndex = 2
                m_bSetToDirty = False
                bHasError = True
            End If

            'Distribution tab
            DistTabInit()
            If m_bSetToDirty = True Then
                tabReleaseSetup.SelectedIndex = 3
                m_bSetToDirty = False
                bHasError = True
            End If

            'Image tab
            ImageTabInit()
            If m_bSetToDirty = True Then
                tabReleaseSetup.SelectedIndex = 4
                m_bSetToDirty = False
                bHasError = True
            End If

            'General tab
            GeneralTabInit()
            If m_bSetToDirty = True Then
                tabReleaseSetup.SelectedIndex = 5
                m_bSetToDirty = False
                bHasError = True
            End If

            ' Apply starts enabled when any tab flagged a change or the setup already reports
            ' dirty.
            If bHasError = True Or m_oSetup.IsDirty = True Then
                isValueChange = True
                btnApply.Enabled = True
                isFirstLoaded = False
            Else
                isValueChange = False
                btnApply.Enabled = False
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
    End Sub


    ''' <summary>
    ''' To save the setting on release setup file
    ''' </summary>
    ''' <param name="bCancel"></param>
    ''' <remarks></remarks>
    Private Sub SettingsSave(ByRef bCancel As Boolean)

        ' The name is trimmed before it is stored.
        m_oSetupData.Name = txtRealeaseScriptName.Text.Trim()
        'Check and ask to remove invalid index field name.
        Dim batchIndexList As New List(Of String)
        Dim documentIndexList As New List(Of String)

        'Check and ask to remove invalid index
        'We will check on source of each link
        'if there is an index name in there but index is not available in released file
        'it will be asked to be ignored.

        For Each row As TAPLinksRow In lksStorage.Rows
            Dim strDocumentValue As String = row.Source.Text
            ' Rows with no source text cannot reference a field and are skipped.
            If String.IsNullOrEmpty(strDocumentValue) Then Continue For
            AddBatchIndexDocumentIndex(batchIndexList, documentIndexList, strDocumentValue)
        Next

        For Each row As TAPLinksRow In lksDocument.Rows
            Dim strDocumentValue As String = row.Source.Text
            If String.IsNullOrEmpty(strDocumentValue) Then Continue For
            AddBatchIndexDocumentIndex(batchIndexList, documentIndexList, strDocumentValue)
        Next

        Dim bFound As Boolean = False

        For Each oLink As Link In m_oSetupData.Links
            Dim strSource As String = oLink.Source
            Dim strDestination As String = oLink.Destination
            ' Only links whose destination contains "SO:_" are checked. A link is credited with
            ' the first index field whose token appears in its source. Batch fields are searched
            ' only when no index field matched, so a source holding both kinds records just the
            ' index field.
            If String.IsNullOrEmpty(strSource) OrElse Not strDestination.Contains("SO:_") Then Continue For
            For Each oIndexField As IndexField In m_oSetupData.IndexFields
                ' Index fields appear in sources as "{@Name}" and batch fields as "{$Name}". This
                ' matches the tokens that AddBatchIndexDocumentIndex extracts.
                Dim strIndex As String = "{@" & oIndexField.Name & "}"
                If strSource.Contains(strIndex) Then
                    documentIndexList.Add(strIndex)
                    bFound = True
                    Exit For
                End If
            Next
            If bFound Then
                bFound = False
                Continue For
            End If
            ' Batch fields are only reachable through the adapter's wrapped data. The cast throws
            ' if m_oSetupData is not a ReleaseSetupDataAdapter.
            For Each oBatchField As BatchField In CType(m_oSetupData, ReleaseSetupDataAdapter).IReleaseSetupData.BatchFields
                Dim strIndex As String = "{$" & oBatchField.Name & "}"
                If strSource.Contains(strIndex) Then
                    batchIndexList.Add(strIndex)
                    bFound = True
                    Exit For
                End If
            Next
            If bFound Then
                bFound = False
            End If
        Next

        Dim strDestinationValue As String = lksObjectType.Source.Text
        If Not String.IsNullOrEmpty(strDestinationValue) Then
            AddBatchIndexDocumentIndex(batchIndexList, documentIndexList, strDestinationValue)
        End If

        For Each row As TAPLinksRow In lksPermissions.Rows
            Dim strDocumentValue As String = row.Source.Text
            If String.IsNullOrEmpty(strDocumentValue) Then Continue For
            AddBatchIndexDocumentIndex(batchIndexList, documentIndexList, strDocumentValue)
        Next

        strDestinationValue = lksRouting.Source.Text
        If Not String.IsNullOrEmpty(strDestinationValue) Then
            AddBatchIndexDocumentIndex(batchIndexList, documentIndexList, strDestinationValue)
        End If

        Dim strListIndexField As String = String.Empty

        For Each oIndexField As IndexField In m_oSetupData.IndexFields
            ' The token comparison is case-sensitive. A field whose token case differs from the
            ' link text is listed as unused.
            If Not documentIndexList.Contains("{@" & oIndexField.Name & "}") Then
                strListIndexField = strListIndexField & oIndexField.Name & ", "
            End If
        Next

        Dim result As DialogResult

        If Not String.IsNullOrEmpty(strListIndexField) Then
            ' Drops the trailing ", " left by the loop, so "A, B, " becomes "A, B".
            strListIndexField = strListIndexField.Substring(0, strListIndexField.Length - 2)
            result = MessageBox.Show((My.Resources.RES_MSG_INDEX_FIELD_NOT_BEING_USED & vbNewLine & strListIndexField & vbNewLine & My.Resources.RES_MSG_ASK_SAVE_SETTING), _
                                     My.Resources.RELEASE_SCRIPT_NAME, _
                                     MessageBoxButtons.OKCancel, _
                                     MessageBoxIcon.Question)

            ' Cancel saves nothing, keeps Apply enabled so the user can retry, and tells the
            ' caller not to close.
            If result = DialogResult.Cancel Then
                btnApply.Enabled = True
                bCancel = True
                Exit Sub
            End If
        End If

        strListIndexField = String.Empty

        For Each oBatchField As BatchField In CType(m_oSetupData, ReleaseSetupDataAdapter).IReleaseSetupData.BatchFields
            If Not batchIndexList.Contains("{$" & oBatchField.Name & "}") Then
                strListIndexField = strListIndexField & oBatchField.Name & ", "
            End If
        Next

        If Not String.IsNullOrEmpty(strListIndexField) Then
            strListIndexField = strListIndexField.Substring(0, strListIndexField.Length - 2)

            result = MessageBox.Show((My.Resources.RES_MSG_BATCH_FIELD_NOT_BEING_USED & vbNewLine & strListIndexField & vbNewLine & My.Resources.RES_MSG_ASK_SAVE_SETTING), _
                                      My.Resources.RELEASE_SCRIPT_NAME, _
                                      MessageBoxButtons.OKCancel, _
                                      MessageBoxIcon.Question)

            If result = DialogResult.Cancel Then
                btnApply.Enabled = True
                bCancel = True
                Exit Sub
            End If
        End If



        Try

            Dim bSaveError As Boolean = False
            ' All custom properties are cleared before the tab saves write theirs back, so a value
            ' no tab writes any more is dropped. The version property is written first.
            m_oSetupData.CustomProperties.RemoveAll()

            'Save the current script version into the file
            CustomPropsUtil.WriteCustomProperty(m_oSetupData.CustomProperties, "Release Script Version", My.Resources.RES_RELEASE_SCRIPT_VERSION)
            StorageTabSave(bSaveError)
            If bSaveError Then
                tabReleaseSetup.SelectedIndex = 0
                bCancel = True
                Exit Sub
            End If

            DocumentTabSave(bSaveError)
            If bSaveError Then
                tabReleaseSetup.SelectedIndex = 1
                bCancel = True
                Exit Sub
            End If

            OptionsTabSave(bSaveError)
            If bSaveError Then
                tabReleaseSetup.SelectedIndex = 2
                bCancel = True
                Exit Sub
            End If

            DistTabSave(bSaveError)
            If bSaveError Then
                tabReleaseSetup.SelectedIndex = 3
                bCancel = True
                Exit Sub
            End If

            ImageTabSave(bSaveError)
            If bSaveError Then
                tabReleaseSetup.SelectedIndex = 4
                bCancel = True
                Exit Sub
            End If

            GeneralTabSave(bSaveError)
            If bSaveError Then
                tabReleaseSetup.SelectedIndex = 5
                bCancel = True
                Exit Sub
            End If

            ' Login settings are written only after every tab saved without error, and before
            ' Apply.
            m_oSetup.SaveLoginConfiguration()

            'remove these custom properties since it is no longer used
            CustomPropsUtil.DeleteCustomProperty(m_oSetupData.CustomProperties, "User Upgraded")
            CustomPropsUtil.DeleteCustomProperty(m_oSetupData.CustomProperties, "ActionEvent_Dirty")

            'Apply changes
            m_oSetupData.Apply()
        Catch ex As Exception
            bCancel = True
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
    End Sub

    Private Sub AddBatchIndexDocumentIndex(ByRef strBatchIndexList As List(Of String), ByRef strDocumentIndexList As List(Of String), strDocumentValue As String)
        ' Splits on "{" and keeps each piece up to its first "}". For example, "Doc {@Name} of
        ' {$BatchNo}" gives "{@Name}" to the document list and "{$BatchNo}" to the batch list. A
        ' piece with no "}" or an empty "{}" is ignored. Duplicates may be added, which is
        ' harmless because the lists are only read with Contains.
        Dim strBuilder() As String = strDocumentValue.Split("{"c)
        For Each str As String In strBuilder
            Dim nPos As Integer = str.IndexOf("}")
            If nPos > 0 Then
                Dim strField As String = "{" & (str.Substring(0, nPos + 1))
                If str.StartsWith("$") Then
                    strBatchIndexList.Add(strField)
                ElseIf str.StartsWith("@") Then
                    strDocumentIndexList.Add(strField)
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' add items to image list
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadImageList()
        ' Clearing first keeps the image indexes stable when this runs again. Each image's index
        ' is its position in the Add order below, starting with Home at 0.
        dctmImages.Images.Clear()

        'load value into imagelist
        dctmImages.Images.Add(My.Resources.Home)
        dctmImages.Images.Add(My.Resources.Cabinet)
        dctmImages.Images.Add(My.Resources.Folder)
        dctmImages.Images.Add(My.Resources.VDoc)
        dctmImages.Images.Add(My.Resources.Workflow)
    End Sub

    ''' <summary>
    ''' Gets the rightmost characters from a string.
    ''' </summary>
    ''' <param name="p1">the input string</param>
    ''' <param name="p2">the number of rightmost characters to return</param>
    ''' <returns>the substring consisting of the right most characters in the input string</returns>
    ''' <remarks></remarks>
    Private Function VBRight(ByVal p1 As String, ByVal p2 As Integer) As String
        Dim nPos As Integer = p1.Length

        ' Throws unless p1 is strictly longer than p2, so a request for the whole string fails. A
        ' count of 0 on a longer string returns an empty string.
        If nPos <= p2 Then
            Throw New NotFoundException(String.Format(CultureInfo.CurrentCulture, My.Resources.RES_UTILS_VBRIGHT_ERROR, p1, p2))
        ElseIf p2 = 0 Then
            Return String.Empty
        Else
            Return p1.Substring(nPos - p2)
        End If
    End Function

    ''' <summary>
    ''' Removes an item from a combo box.
    ''' </summary>
    ''' <param name="cboList">the combo box object</param>
    ''' <param name="ItemData">the key of the desired item</param>
    ''' <remarks></remarks>
    Private Sub RemoveCBOItem(ByRef cboList As ComboBox, ByVal ItemData As Short)
        For Each oitem As SetupForm.ComboBoxItem(Of String, Short) In cboList.Items
            If oitem.Key = ItemData Then
                ' The loop exits right after the removal, so the enumerator never advances over
                ' the changed collection.
                cboList.Items.Remove(oitem)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds an item to a combo box.
    ''' </summary>
    ''' <param name="cboList">the combo box object</param>
    ''' <param name="ItemName">the text of the item</param>
    ''' <param name="ItemData">the key of the item</param>
    ''' <remarks></remarks>
    Private Sub AddCBOItem(ByRef cboList As ComboBox, ByVal ItemName As String, ByVal ItemData As Short)
        Try
            Dim nCount As Short = 0
            Dim bExist As Boolean = False

            ' Keys stay unique. When the key already exists, the existing item and its text are
            ' kept and ItemName is ignored. Every item must be a ComboBoxItem(Of String, Short),
            ' or DirectCast throws and the error is shown.
            While (nCount < cboList.Items.Count)
                If DirectCast(cboList.Items(nCount), SetupForm.ComboBoxItem(Of String, Short)).Key = ItemData Then
                    bExist = True
                    Exit While
                End If

                nCount = nCount + 1
            End While


            If Not bExist Then
                cboList.Items.Add(New SetupForm.ComboBoxItem(Of String, Short)(ItemData, ItemName))
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Determines the selection index for a drop down list of image types.
    ''' </summary>
    ''' <param name="oCustomProperties">The custom properties object containing the key of the selection.</param>
    ''' <param name="cboList">the combo box object</param>
    ''' <param name="strType">the key of the selection</param>
    ''' <returns>the selection index corresponding to the specified key</returns>
    ''' <remarks></remarks>
    Private Function GetImageTypeIndex(ByVal oCustomProperties As CustomPropertiesAdapter, ByRef cboList As ComboBox, ByVal strType As String) As Integer
        Try
            Dim nKey As Short
            Dim nCount As Short = 0
            Dim sImageID As String = CustomPropsUtil.ReadCustomProperty(oCustomProperties, strType)
            ' An empty property maps to key 0. A non-numeric value makes CShort throw, which is
            ' reported and falls through to index 0.
            If sImageID.Length = 0 Then
                nKey = 0
            Else
                nKey = CShort(sImageID)
            End If

            While (nCount < cboList.Items.Count)
                If DirectCast(cboList.Items(nCount), SetupForm.ComboBoxItem(Of String, Short)).Key = nKey Then
                    Return nCount
                End If
                nCount = nCount + 1
            End While
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try

        ' Index 0 is also returned when no item has the stored key, so a missing key selects the
        ' first item.
        Return 0
    End Function


    ''' <summary>
    ''' Save login configuration
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoginSave()
        Try
            m_oSetup.SaveLoginConfiguration()
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Add a row to the Tap link control.  
    ''' </summary>
    ''' <param name="oTaplink">The Tap link control.</param>
    ''' <param name="destinationName">The destination name.</param>
    ''' <param name="value">The value.</param>
    ''' <remarks></remarks>
    Private Sub AddTaplinkRow(ByVal oTaplink As TAPLinks, ByVal destinationName As String, Optional ByVal value As String = "")
        value = m_oSetupData.Links.FixSource(value, False)
        Dim oDestination As IDestination = New Destination
        oDestination.DisplayName = destinationName
        oTaplink.AddRow(oDestination, value, False, True)
    End Sub

    ''' <summary>
    ''' Adds the names of all sub-types of the given object type to a combo box.
    ''' The function then recursively calls itself on each sub-type found.
    ''' </summary>
    ''' <param name="strObjectName">the object on which all its sub-types are queried</param>
    ''' <param name="cbo">the combo box that receives the sub-type names</param>
    ''' <remarks></remarks>
    Private Sub GetAllSubObjects(ByVal strObjectName As Object, ByVal cbo As ComboBox)
        'Declare Variable
        Dim aryFolderTypes As New List(Of String)
        Try
            'Get a list of all subtypes of the given type object
            Dim aryObjectTypes As List(Of KeyValuePair(Of String, String)) = m_oConnector.GetAllSubObjects(CStr(strObjectName))
            For Each strName As KeyValuePair(Of String, String) In aryObjectTypes
                ' All direct sub-types of one level are added before recursing into each of them.
                ' An error in a nested call is reported at that level, and the remaining siblings
                ' are still processed.
                cbo.Items.Add(strName.Value)
                aryFolderTypes.Add(strName.Value)
            Next

            For Each strFolderName As String In aryFolderTypes
                GetAllSubObjects(strFolderName, cbo)
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
    End Sub
    Private Function IsVerificationPath(ByVal strPath As String) As Integer
        'Return:  -1: error,  1: valid to create new path,  2: valid to check exist path

        If Not IO.Directory.Exists(strPath) Then
            Try
                ' strRoot is not used. The call only serves to make a malformed path throw, which
                ' returns -1. A result of 1 means only that the path parsed, not that it can be
                ' created.
                Dim strRoot As String = IO.Path.GetPathRoot(strPath)
                Return 1
            Catch
                Return -1
            End Try
        Else
            Return 2
        End If
    End Function

    ''' <summary>
    ''' check a string to see if it contains forbidden characters.
    ''' </summary>
    ''' <param name="strPath">string needed to be checked.</param>
    ''' <param name="strPattern">bad character pattern.  E.g.: "\\/.,:;*?<>|"""""</param>
    ''' <returns>true: if the input string contains bad character</returns>
    ''' <remarks></remarks>
    Private Function IsBadCharacter(ByVal strPath As String, ByVal strPattern As String) As Boolean
        Dim myBadChars As String = strPattern
        ' A match on any single character of the pattern is enough. An empty pattern always
        ' returns False.
        For Each ch As Char In myBadChars
            If strPath.Contains(CStr(ch)) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' New setup file
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub StorageTabNew()
        Try

            AdjustStoragePosition(True)

            'get the TAPLink control data from Opex file
            'the connector is available by default in a new Opex
            Dim oRel As ReleaseSetupData = CType(CType(m_oSetupData, ReleaseSetupDataAdapter).IReleaseSetupData, ReleaseSetupData)
            ' The storage links are initialised from the same setup data before folder objects and
            ' the index and batch values are loaded into them.
            lksStorage.Init(New ReleaseSetupDataAdapter(oRel), False, False, True)
            GetFolderObjects()

            'the following code is for Index and Batch List
            IndexAndBatchValuesInit(oRel, lksStorage)

            SetFolderControlsForRoot()

            ' Resets the array to a single element, index 0.
            ReDim m_bFolderAttrLinked(0)

        Catch ex As System.Exception
            MessageBox.Show(ex.Message, My.Resources.RELEASE_SCRIPT_NAME, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Logger.Log(ex.ToString(), False, Logger.TraceLevel.Error)
        End Try
    End Sub


#End Region

End Class
