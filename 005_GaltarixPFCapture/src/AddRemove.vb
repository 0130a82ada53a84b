' A Windows Forms user control shows two list views, available and assigned, and moves items
' between them through the Add, Add All, Remove and Remove All buttons or by double-click. Single
' moves raise a cancellable Before event for each item, and bulk moves raise one cancellable event
' first. Every completed move goes through MoveItem, which copies the item into the target list,
' removes the original and raises Changed. Items carry an Available flag set when they are
' created, which the two GetNew…IDColl functions read and reset to report pending changes. Button
' states are recomputed after each list change or selection change.
Imports Galtarix.PrivateProfileData
Imports Local = Galtarix.PFCapture.My.Resources.Resources

Friend Class AddRemove
  Inherits System.Windows.Forms.UserControl

  Public Event ActiveControlChange()

  Public Event AutoRedrawChange()

  Public Event BeforeAdd(ByVal Sender As Object, ByVal e As BeforeAddEventArgs)

  Public Event BeforeAddAll(ByVal Sender As Object, ByVal e As BeforeAddAllEventArgs)

  Public Event BeforeRemove(ByVal Sender As Object, ByVal e As BeforeRemoveEventArgs)

  Public Event BeforeRemoveAll(ByVal Sender As Object, ByVal e As BeforeRemoveAllEventArgs)

  Public Event Changed(ByVal Sender As Object, ByVal e As System.EventArgs)

  Public Sub New()
    MyBase.New()

    InitializeComponent()

    ' Runs after InitializeComponent so that the image list it renames has already been built.
    LocalizeImageKeys()

  End Sub

  ''' <summary>
  ''' Items start in the available list with Available = True, the state GetNewRemoveIDColl treats
  ''' as unchanged.
  ''' </summary>
  Public Sub AddItemToAvailableList(
    ByVal id As String,
    ByVal text As String,
    ByVal description As String,
    ByVal image As String)

    ListAvailable.Items.Add(New ListViewAddRemoveItem(id, text, description, image, True))
    UpdateButtonStates()

  End Sub

  Public Sub ClearAssignedList()

    ListAssigned.Items.Clear()
    UpdateButtonStates()

  End Sub

  Public Sub ClearAvailableList()

    ListAvailable.Items.Clear()
    UpdateButtonStates()

  End Sub

  ''' <summary>
  ''' Available = False marks an item as already assigned, so GetNewAssignedIDColl does not report
  ''' it.
  ''' </summary>
  Public Sub AddItemToAssignedList(
    ByVal id As String,
    ByVal text As String,
    ByVal description As String,
    ByVal image As String)

    ListAssigned.Items.Add(New ListViewAddRemoveItem(id, text, description, image, False))
    UpdateButtonStates()

  End Sub

  ''' <summary>
  ''' Unlike AddItemToAssignedList, the flag is True here, so the next GetNewAssignedIDColl call
  ''' reports this ID as newly assigned.
  ''' </summary>
  Public Sub AddNewAssignedItem(
    ByVal id As String,
    ByVal text As String,
    ByVal description As String,
    ByVal image As String)

    ListAssigned.Items.Add(New ListViewAddRemoveItem(id, text, description, image, True))
    UpdateButtonStates()

  End Sub

  ''' <summary>
  ''' Returns the IDs of assigned items whose flag is still True and clears each flag, so a second
  ''' call with no moves in between returns an empty list. Example: assigned A(False), B(True) gives
  ''' [B], and B becomes False.
  ''' </summary>
  Public Function GetNewAssignedIDColl() As List(Of String)

    Dim result As List(Of String) = New List(Of String)
    For Each item As ListViewAddRemoveItem In ListAssigned.Items
      If item.Available Then
        result.Add(item.Id)
        item.Available = False
      End If
    Next

    Return result

  End Function

  ''' <summary>
  ''' Mirror of GetNewAssignedIDColl. Available-list items whose flag is False are returned and then
  ''' set back to True.
  ''' </summary>
  Public Function GetNewRemoveIDColl() As List(Of String)

    Dim result As List(Of String) = New List(Of String)
    For Each item As ListViewAddRemoveItem In ListAvailable.Items

      If Not item.Available Then
        result.Add(item.Id)
        item.Available = True
      End If

    Next

    Return result

  End Function

  'Add-Ons - This does not really belong with respect to how I want to OO this UC but as my FB
  ' shows I need this method to accomplish a result elsewhere in the code
  Public Function GetNameFromID(ByVal strID As String) As String

    ' Searches the available list before the assigned list and returns the Text of the first
    ' matching ID, or an empty string when neither list holds it.
    Dim result As String = ""
    For Each item As ListViewAddRemoveItem In ListAvailable.Items
      If item.Id.Equals(strID) Then
        result = item.Text
        Return result
      End If
    Next

    For Each item As ListViewAddRemoveItem In ListAssigned.Items
      If item.Id.Equals(strID) Then
        result = item.Text
        Return result
      End If
    Next

    Return result

  End Function

  ''' <summary>
  ''' FocusedItem can differ from the selection and is Nothing when no item has focus.
  ''' </summary>
  Public Function GetSelItemInListAvailable() As ListViewItem
    Return ListAvailable.FocusedItem
  End Function

  Public Function GetSelItemInListAssigned() As ListViewItem
    Return ListAssigned.FocusedItem
  End Function

  Public Function GetListAssignedItems() As ListView.ListViewItemCollection
    Return ListAssigned.Items
  End Function

  Public Function GetListAvailableItems() As ListView.ListViewItemCollection
    Return ListAvailable.Items
  End Function

  ''' <summary>
  ''' Clearing the assigned selection first means that afterwards only the items just moved
  ''' (MoveItem selects each copy) are selected there. Each selected item gets its own BeforeAdd,
  ''' and a handler setting Cancel keeps that item where it is.
  ''' </summary>
  Private Sub commandAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles commandAdd.Click

    ListAssigned.SelectedItems.Clear()
    For Each item As ListViewAddRemoveItem In ListAvailable.SelectedItems
      Dim cancelArgs As BeforeAddEventArgs = New BeforeAddEventArgs(item)
      RaiseEvent BeforeAdd(Me, cancelArgs)
      If Not cancelArgs.Cancel() Then
        MoveItem(item, ListAvailable, ListAssigned)
      End If
    Next

    ' Focusing the assigned list fires its GotFocus handler, which refreshes the button states.
    ListAssigned.Focus()

  End Sub

  ''' <summary>
  ''' Double-click takes the same path as the Add button, so BeforeAdd still fires for each item.
  ''' </summary>
  Private Sub ListAvailable_DoubleClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles ListAvailable.DoubleClick
    commandAdd_Click(commandAdd, New System.EventArgs())
  End Sub

  ''' <summary>
  ''' One BeforeAddAll covers the whole batch, and no per-item BeforeAdd is raised. Cancelling it
  ''' leaves both lists untouched.
  ''' </summary>
  Private Sub CommandAddAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles commandAddAll.Click

    Dim cancelArgs As BeforeAddAllEventArgs = New BeforeAddAllEventArgs()
    RaiseEvent BeforeAddAll(Me, cancelArgs)
    If cancelArgs.Cancel() Then
      Exit Sub
    End If

    ListAssigned.SelectedItems.Clear()
    For Each item As ListViewAddRemoveItem In ListAvailable.Items
      MoveItem(item, ListAvailable, ListAssigned)
    Next

    ' Focus is not moved here, so button states are refreshed directly.
    UpdateButtonStates()

  End Sub

  ''' <summary>
  ''' Mirror of commandAdd_Click: BeforeRemove fires for each selected assigned item, and focus ends
  ''' on the available list.
  ''' </summary>
  Private Sub commandRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles commandRemove.Click

    ListAvailable.SelectedItems.Clear()
    For Each item As ListViewAddRemoveItem In ListAssigned.SelectedItems
      Dim cancelArgs As BeforeRemoveEventArgs = New BeforeRemoveEventArgs(item)
      RaiseEvent BeforeRemove(Me, cancelArgs)

      If Not cancelArgs.Cancel() Then
        MoveItem(item, ListAssigned, ListAvailable)
      End If

    Next

    ListAvailable.Focus()

  End Sub

  Private Sub ListAssigned_DoubleClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles ListAssigned.DoubleClick
    commandRemove_Click(commandRemove, New System.EventArgs())
  End Sub

  ''' <summary>
  ''' Mirror of CommandAddAll_Click, with a single cancellable BeforeRemoveAll.
  ''' </summary>
  Private Sub CommandRemoveAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles commandRemoveAll.Click

    Dim cancelArgs As BeforeRemoveAllEventArgs = New BeforeRemoveAllEventArgs()
    RaiseEvent BeforeRemoveAll(Me, cancelArgs)
    If cancelArgs.Cancel() Then
      Exit Sub
    End If

    ListAvailable.SelectedItems.Clear()
    For Each item As ListViewAddRemoveItem In ListAssigned.Items
      MoveItem(item, ListAssigned, ListAvailable)
    Next

    UpdateButtonStates()

  End Sub

  ''' <summary>
  ''' The rights check applies only to moves out of the available list while the parent control is
  ''' named "membersTabPage". ParentForm must then be a FormProfile, or the CType conversion throws.
  ''' </summary>
  Private Sub MoveItem(ByVal item As ListViewAddRemoveItem, ByRef listFrom As ListView, ByRef listTo As ListView)

    Dim tmpItem As ListViewAddRemoveItem
    Dim parentForm As FormProfile

    Dim profileData As ProfileData
    Dim profileID As Integer
    Dim selectedName As String

    ' Only check if the user has the right to enable a group with rights when trying to add it to the user configuration.
    If listFrom Is ListAvailable And "membersTabPage".Equals(Parent.Name) Then
      parentForm = CType(Me.ParentForm, FormProfile)

      profileData = parentForm.PFDataProperty
      ' A non-numeric Id leaves profileID at 0.
      Int32.TryParse(item.Id, profileID)
      selectedName = String.Empty

      ' Is the current user NOT an administrator?
      If Not profileData.DoesProfileHaveRight(profileData.UserProfileID, TableType.RightsTable, CStr(ProfileRight.AdminRight)) Then

        ' If this is a user configuration, check both the user and the group.
        ' If this is a group configuration, check just the group.
        If parentForm.IsUserForm Then
          ' Blocked when the chosen group has the admin right but the user being edited does not.
          ' The message names the user.
          If profileData.DoesProfileHaveRight(profileID, TableType.RightsTable, CStr(ProfileRight.AdminRight)) And Not profileData.DoesProfileHaveRight(parentForm.FormProfileKey, TableType.RightsTable, CStr(ProfileRight.AdminRight)) Then
            selectedName = parentForm.txtUserID.Text
          End If

        Else
          ' This is a group configuration.
          If profileData.DoesProfileHaveRight(parentForm.FormProfileKey, TableType.RightsTable, CStr(ProfileRight.AdminRight)) And Not profileData.DoesProfileHaveRight(profileID, TableType.RightsTable, CStr(ProfileRight.AdminRight)) Then
            ' Blocked when the group being edited has the admin right but the chosen member does
            ' not. The message names that member.
            selectedName = item.Text
          End If

        End If ' parentForm.IsUserForm

      End If ' Not profileData.DoesProfileHaveRight

      ' Only display the error message if one the two names has been set.
      If Not String.IsNullOrEmpty(selectedName) Then
        MessageBox.Show(
          String.Format(
            Local.strEnableUserNoRight,
            selectedName),
          Me.ParentForm.Text,
          MessageBoxButtons.OK,
          MessageBoxIcon.Exclamation)
        ' Leaving here skips both the move and Changed. The caller's loop still goes on to the
        ' next selected item.
        Exit Sub

      End If ' String.IsNullOrEmpty(selectedName)

    End If

    ' A copy is added because a ListViewItem can belong to only one ListView at a time. The
    ' original is removed from the source only after the copy is in place.
    tmpItem = New ListViewAddRemoveItem(item)
    listTo.Items.Add(tmpItem)
    tmpItem.Selected = True
    txtDescription.Text = tmpItem.Description
    listFrom.Items.Remove(item)

    ' Changed is raised with Nothing for its EventArgs, so handlers must not dereference e.
    RaiseEvent Changed(Me, Nothing)

  End Sub

  ''' <summary>
  ''' A selection in either list shows that item's description and recomputes the buttons.
  ''' </summary>
  Private Sub ListAssigned_ItemClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListAssigned.ItemSelectionChanged

    If e.IsSelected Then
      txtDescription.Text = CType(e.Item, ListViewAddRemoveItem).Description
    End If

    UpdateButtonStates()

  End Sub

  Private Sub ListAvailable_ItemClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles ListAvailable.ItemSelectionChanged

    If e.IsSelected Then
      txtDescription.Text = CType(e.Item, ListViewAddRemoveItem).Description
    End If

    UpdateButtonStates()

  End Sub

  ''' <summary>
  ''' Add and Remove need at least one selected item. Add All and Remove All need the list to be
  ''' non-empty.
  ''' </summary>
  Private Sub UpdateButtonStates()

    commandAdd.Enabled = ListAvailable.SelectedItems.Count > 0
    commandAddAll.Enabled = ListAvailable.Items.Count > 0
    commandRemove.Enabled = ListAssigned.SelectedItems.Count > 0
    commandRemoveAll.Enabled = ListAssigned.Items.Count > 0

  End Sub

  ''' <summary>
  ''' When nothing is selected, the first item is selected, and the first selected item is then made
  ''' the focused one, so GetSelItemIn… returns it. An empty list leaves selection and focus
  ''' unchanged.
  ''' </summary>
  Private Sub OnSetFocus(ByRef oListView As ListView)

    If oListView.SelectedItems.Count() = 0 Then
      If oListView.Items.Count() > 0 Then
        oListView.SelectedIndices.Add(0)
      End If
    End If

    If oListView.SelectedItems.Count() > 0 Then
      oListView.FocusedItem = oListView.SelectedItems.Item(0)
    End If

    UpdateButtonStates()

  End Sub

  Private Sub ListAssigned_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListAssigned.GotFocus
    OnSetFocus(ListAssigned)
  End Sub

  Private Sub ListAvailable_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListAvailable.GotFocus
    OnSetFocus(ListAvailable)
  End Sub

  ''' <summary>
  ''' Keys are set by position, 0 through 18, so they rely on the image list holding its images in
  ''' this order. Items refer to images by these key strings.
  ''' </summary>
  Public Sub LocalizeImageKeys()

    m_oImageList.Images.SetKeyName(0, "Built-in User")
    m_oImageList.Images.SetKeyName(1, "Normal User")
    m_oImageList.Images.SetKeyName(2, "Linked User")
    m_oImageList.Images.SetKeyName(3, "Disconnected User")
    m_oImageList.Images.SetKeyName(4, "Built-in Group")
    m_oImageList.Images.SetKeyName(5, "Normal Group")
    m_oImageList.Images.SetKeyName(6, "Linked Group")
    m_oImageList.Images.SetKeyName(7, "Disconnected Group")
    m_oImageList.Images.SetKeyName(8, "Validation")
    m_oImageList.Images.SetKeyName(9, "Recognition Server")
    m_oImageList.Images.SetKeyName(10, "Scan")
    m_oImageList.Images.SetKeyName(11, "OCR Full Text")
    m_oImageList.Images.SetKeyName(12, "Batch Manager")
    m_oImageList.Images.SetKeyName(13, "Quality Control")
    m_oImageList.Images.SetKeyName(14, "Export")
    m_oImageList.Images.SetKeyName(15, "Verification")
    m_oImageList.Images.SetKeyName(16, "Custom Module")
    m_oImageList.Images.SetKeyName(17, "Batch Class")
    m_oImageList.Images.SetKeyName(18, "PDF Generator")

  End Sub

  ''' <summary>
  ''' Carries no data. A handler can only set Cancel to stop the whole batch.
  ''' </summary>
  Public NotInheritable Class BeforeRemoveAllEventArgs
    Inherits System.ComponentModel.CancelEventArgs

  End Class

  Public NotInheritable Class BeforeRemoveEventArgs
    Inherits System.ComponentModel.CancelEventArgs

    ''' <summary>
    ''' The assigned item about to move back to the available list.
    ''' </summary>
    Public AssignedItem As ListViewItem

    Public Sub New(ByVal AssignedItem As ListViewItem)
      MyBase.New()
      Me.AssignedItem = AssignedItem
    End Sub

  End Class

  Public NotInheritable Class BeforeAddAllEventArgs
    Inherits System.ComponentModel.CancelEventArgs

  End Class

  Public NotInheritable Class BeforeAddEventArgs
    Inherits System.ComponentModel.CancelEventArgs

    ''' <summary>
    ''' The available item about to move into the assigned list.
    ''' </summary>
    Public AvailableItem As ListViewItem

    Public Sub New(ByVal AvailableItem As ListViewItem)
      MyBase.New()
      Me.AvailableItem = AvailableItem
    End Sub

  End Class

End Class
