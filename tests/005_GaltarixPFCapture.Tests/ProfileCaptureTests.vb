Imports System.IO
Imports Galtarix.PFCapture
Imports Galtarix.RENLETEC.Configuration
Imports System.Linq
Imports System.Windows.Forms
Imports Xunit

' Login and rights through ProfileCapture as 003 calls it, on a profile database made from the schema data
' file in a temporary server folder (HKCU ServerPath), filled with a second user, a group and a right.
Public Class ProfileCaptureTests
    Implements IDisposable

    ''' <summary>
    ''' Field initializers run before the constructor, so each value is read before the constructor
    ''' points the registry at the temporary server. Dispose uses these values to restore the
    ''' previous state, and treats an empty result as "was not set".
    ''' </summary>
    Private ReadOnly m_strPrevious As String = AscentInfo.GetRegistrySetting("ServerPath", True)
    Private ReadOnly m_strPreviousHide As String = AscentInfo.GetRegistrySetting("HideLastLogonUserID", True)
    ''' <summary>
    ''' Only whether the User Profiles subkey existed is recorded, not its contents. If it was
    ''' absent, Dispose deletes the whole tree, including the last user ID that a login through the
    ''' dialog writes there.
    ''' </summary>
    Private ReadOnly m_bHadUserProfiles As Boolean = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(AscentInfo.AscentHKCU & "\User Profiles") IsNot Nothing
    ''' <summary>
    ''' The GUID in its compact "N" form gives every test instance its own folder. xUnit builds a
    ''' new instance for each test, so no two tests share a database or an exported catalog.
    ''' </summary>
    Private ReadOnly m_strServer As String = Path.Combine(Path.GetTempPath(), "pfcapture-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' Both folders must exist before the configuration is copied next and before a changed
        ' password exports the catalog into BatchDb\Catalog.
        Directory.CreateDirectory(Path.Combine(m_strServer, "Config"))
        Directory.CreateDirectory(Path.Combine(m_strServer, "BatchDb", "Catalog"))
        ' The installer's folders and the shipped configuration (this is no remote site).
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "setup", "Config", "ACConfig.xml"), Path.Combine(m_strServer, "Config", "ACConfig.xml"))
        ' The setting is written before the database below is opened, so that the database and
        ' every ProfileCapture the tests make work under the temporary server.
        AscentInfo.SetRegistrySetting("ServerPath", m_strServer, True)
        Dim oDb As Galtarix.IKdoLib.KdoDatabase = New Galtarix.IKdoLib.KdoDatabase
        oDb.Open()
        ' The second user gets key 3, a timeout of 15 that GetTimeOut is later asserted to return,
        ' and an empty UserPwd. The empty UserPwd is why ValidateUser accepts an empty password
        ' for it.
        oDb.Execute("INSERT INTO Profiles (ProfilePrimaryKey, IsGroup, UserID, Name, Description, UserPwd, ReadOnly, Linked, DomainID, SID, TimeOut, Temp) VALUES (3, false, 'jdoe', 'John Doe', 'Operator', '', false, false, 0, '', 15, false)")
        ' Key 4 is a group row: IsGroup is true and UserID is empty, so it can only be reached by
        ' name and key.
        oDb.Execute("INSERT INTO Profiles (ProfilePrimaryKey, IsGroup, UserID, Name, Description, UserPwd, ReadOnly, Linked, DomainID, SID, TimeOut, Temp) VALUES (4, true, '', 'Operators', 'Scan operators', '', false, false, 0, '', 20, false)")
        ' Makes user 3 a member of group 4. The rights test relies on this link to give the user
        ' right 4 through the group.
        oDb.Execute("INSERT INTO UserGroups (UserProfilePrimaryKey, GroupProfilePrimaryKey) VALUES (3, 4)")
        oDb.Execute("UPDATE Profiles SET TimeOut = 30 WHERE ProfilePrimaryKey = 1")
        ' Turns user profiles on in the catalog settings row. The first test asserts that a login
        ' is required before anyone has logged in.
        oDb.Execute("UPDATE BatchCatalogSettings SET EnableUserProfiles = true WHERE SettingsID = 1")
        ' The connection is closed before any test creates its ProfileCapture, so the rows are in
        ' place when the capture reads them.
        oDb.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' OpenSubKey is opened writable, and ?. skips the delete when the key itself is missing.
        ' DeleteValue with False does not throw if the value was never written.
        If m_strPrevious = "" Then Microsoft.Win32.Registry.CurrentUser.OpenSubKey(AscentInfo.AscentHKCU, True)?.DeleteValue("ServerPath", False) Else AscentInfo.SetRegistrySetting("ServerPath", m_strPrevious, True)
        ' DeleteValue with False does not throw when the value is absent.
        If m_strPreviousHide = "" Then Microsoft.Win32.Registry.CurrentUser.OpenSubKey(AscentInfo.AscentHKCU, True)?.DeleteValue("HideLastLogonUserID", False)
        ' DeleteSubKeyTree with False does nothing, without an exception, when the subkey is
        ' missing.
        If Not m_bHadUserProfiles Then Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(AscentInfo.AscentHKCU & "\User Profiles", False)
        Try
            ' The delete is recursive. An IOException, such as a file still held open, is
            ' swallowed so that cleanup never fails the test; the folder then stays in the temp
            ' path.
            Directory.Delete(m_strServer, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>A ProfileCapture set up as 003 does it; the shared login is off unless a test needs it.</summary>
    Private Shared Function NewCapture(Optional ByVal bShared As Boolean = False) As ProfileCapture
        ' The shared-login flag is set before InitProfileCapture, an order this helper keeps for
        ' every capture the tests create.
        Dim oCapture As New ProfileCapture()
        oCapture.SharedUserProfileModel = bShared
        oCapture.InitProfileCapture()
        Return oCapture
    End Function

    ''' <summary>
    ''' Each ValidateUser call passes False, so no dialog opens and the ID and password are checked
    ''' directly. Unknown IDs and an empty ID fail. The known user with its stored empty password
    ''' succeeds, after which the getters return that row's values and no further login is required.
    ''' </summary>
    <Fact>
    Public Sub LoginTakesAKnownUserAndRefusesAnUnknownOrEmptyOne()
        Using oCapture As ProfileCapture = NewCapture()
            Assert.True(oCapture.RequiresLogin())
            Assert.False(oCapture.ValidateUser(False, "nobody", "x"))
            Assert.False(oCapture.ValidateUser(False, "", ""))
            Assert.True(oCapture.ValidateUser(False, "jdoe", ""))
            Assert.Equal("jdoe", oCapture.GetUserID())
            Assert.Equal("John Doe", oCapture.GetUserName())
            Assert.Equal(15, oCapture.GetTimeOut())
            Assert.False(oCapture.RequiresLogin())
            oCapture.Logout()
        End Using
    End Sub

    <Fact>
    Public Sub ASharedLoginIsSeenByTheNextProfileCapture()
        ' Both captures use the shared login model. The second one validates with an empty ID and
        ' password and no dialog, yet reports the first one's user, so a login made by one capture
        ' is visible to the next. The inner capture logs out before the outer one.
        Using oFirst As ProfileCapture = NewCapture(True)
            Assert.True(oFirst.ValidateUser(False, "jdoe", ""))
            Using oSecond As ProfileCapture = NewCapture(True)
                Assert.True(oSecond.ValidateUser(False, "", ""))
                Assert.Equal("jdoe", oSecond.GetUserID())
                oSecond.Logout()
            End Using
            oFirst.Logout()
        End Using
    End Sub

    <Fact>
    Public Sub RightsFollowTheProfileRightsTableAndTheUsersGroups()
        Using oCapture As ProfileCapture = NewCapture()
            ' The Administrator logs in with an empty password. The right IDs below are passed as
            ' strings and compared as such.
            Assert.True(oCapture.ValidateUser(False, "Administrator", ""))
            ' The Administrator holds the rights as installed, the administration utilities' right (003) among them.
            Assert.True(oCapture.HasRight(TableType.ProfileTable, ProfileRight.AdminUtilityRight.ToString("d")))
            ' HasRight and UsersCheckOK are both asked about the same rights table: one ID that
            ' the installed rights grant and one they do not.
            Assert.True(oCapture.HasRight(TableType.RightsTable, "5"))
            Assert.False(oCapture.HasRight(TableType.RightsTable, "6"))
            Assert.True(oCapture.UsersCheckOK(TableType.RightsTable, "1"))
            Assert.False(oCapture.UsersCheckOK(TableType.RightsTable, "6"))
            oCapture.Logout()
        End Using
        ' The grant is inserted while no capture is open. A new capture is then created, so the
        ' second login starts after the row exists.
        Dim oDb As Galtarix.IKdoLib.KdoDatabase = New Galtarix.IKdoLib.KdoDatabase
        oDb.Open()
        oDb.Execute("INSERT INTO ProfileRights (ProfilePrimaryKey, RightID, TableType) VALUES (4, '4', 1)")
        oDb.Close()
        Using oCapture As ProfileCapture = NewCapture()
            Assert.True(oCapture.ValidateUser(False, "jdoe", ""))
            ' The second user holds no right 1 of its own and none through the group.
            Assert.False(oCapture.HasRight(TableType.ProfileTable, "1"))
            ' Right 4 is given to the group Operators, of which jdoe is a member.
            Assert.True(oCapture.HasRight(TableType.ProfileTable, "4"))
            oCapture.Logout()
        End Using
    End Sub
    ''' <summary>
    ''' Answers the dialogs that open: each answer gets the top form and says whether it is done. A dialog
    ''' that no answer expects is closed after a minute, so that a failing test ends.
    ''' </summary>
    Private Shared sm_oTimer As Timer

    ''' <summary>
    ''' nNext is the index of the next answer to try, and dtDeadline is fixed once per call. An
    ''' answer that returns False is tried again on the next tick, 300 ms later. For example, with
    ''' three answers, the third one waits at nNext = 2 until a form it accepts is on top.
    ''' </summary>
    Private Shared Sub Answer(ParamArray aAnswers() As Func(Of Form, Boolean))
        Dim nNext As Integer = 0
        Dim dtDeadline As Date = Date.Now.AddMinutes(1)
        ' The answers of an earlier test end here.
        If sm_oTimer IsNot Nothing Then sm_oTimer.Stop()
        ' A Windows Forms Timer raises Tick on the UI thread, and only while a message loop runs.
        ' Its answers therefore start once the modal dialog, which the code under test opens after
        ' Answer returns, begins pumping.
        Dim oTimer As New Timer() With {.Interval = 300}
        sm_oTimer = oTimer
        AddHandler oTimer.Tick, Sub()
                                    ' The last entry in OpenForms is taken as the top form, which
                                    ' is the most recently opened dialog. Hidden forms are skipped
                                    ' by the Visible check below.
                                    Dim oForm As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault()
                                    If oForm IsNot Nothing AndAlso nNext < aAnswers.Length AndAlso oForm.Visible Then
                                        If aAnswers(nNext)(oForm) Then nNext += 1
                                    End If
                                    ' Once the minute has passed, whatever form is on top is
                                    ' closed on every tick, whether an answer expects it or not.
                                    ' This lets a stuck dialog return so the test can end.
                                    If Date.Now > dtDeadline AndAlso oForm IsNot Nothing Then oForm.Close()
                                    ' After the last answer the timer stops, and the deadline no
                                    ' longer applies.
                                    If nNext >= aAnswers.Length Then oTimer.Stop()
                                End Sub
        oTimer.Start()
    End Sub

    Private Shared Function Find(Of T As Control)(ByVal oParent As Control, ByVal strName As String) As T
        ' The search covers all descendants and takes the first match. A missing name throws on
        ' index 0, and a control of another type throws on the cast.
        Return CType(oParent.Controls.Find(strName, True)(0), T)
    End Function

    ''' <summary>Selects the item of that text in a list, as a click does.</summary>
    Private Shared Sub SelectItem(ByVal oList As ListView, ByVal strText As String)
        ' Clearing first leaves this item as the only selection, as a single click would. First
        ' throws if no item has that text.
        oList.SelectedItems.Clear()
        Dim oItem As ListViewItem = oList.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = strText)
        oItem.Selected = True
        ' The item is also focused, since code that reads the focused item rather than the
        ' selected one should see the same item.
        oItem.Focused = True
    End Sub

    ''' <summary>Moves an item of an AddRemove control to the assigned list (bAdd) or back, by its button.</summary>
    Private Shared Sub Move(ByVal oAddRemove As Control, ByVal strText As String, ByVal bAdd As Boolean)
        ' The source list depends on the direction: ListAvailable when adding and ListAssigned
        ' when removing. The matching commandAdd or commandRemove button is then clicked.
        SelectItem(Find(Of ListView)(oAddRemove, If(bAdd, "ListAvailable", "ListAssigned")), strText)
        Find(Of Button)(oAddRemove, If(bAdd, "commandAdd", "commandRemove")).PerformClick()
    End Sub

    ''' <summary>Clicks the button after this answer returns, so that a dialog it opens runs on its own.</summary>
    Private Shared Sub PostClick(ByVal oForm As Form, ByVal strButton As String)
        ' BeginInvoke queues the click on the form's message loop. nNext is increased only after
        ' an answer returns, so a modal dialog opened synchronously inside the tick would see
        ' nNext still pointing at this answer. Posting lets the answer return first.
        oForm.BeginInvoke(New Action(Sub() Find(Of Button)(oForm, strButton).PerformClick()))
    End Sub

    ''' <summary>On the profiles setup: makes a list the active one, selects an item of it and clicks a button.</summary>
    Private Shared Function OnSetup(ByVal strList As String, ByVal strItem As String, ByVal strButton As String) As Func(Of Form, Boolean)
        Return Function(oForm)
                   ' Any other top form returns False, and the answer is retried on a later tick.
                   If oForm.Name <> "FormProfilesSetup" Then Return False
                   Dim oList As ListView = Find(Of ListView)(oForm, strList)
                   ' The protected OnEnter is invoked by reflection, so handlers on the list's
                   ' Enter event run without moving the keyboard focus.
                   Raise(oList, "OnEnter", EventArgs.Empty)
                   ' When strItem is Nothing, as for New, nothing is selected.
                   If strItem IsNot Nothing Then SelectItem(oList, strItem)
                   PostClick(oForm, strButton)
                   Return True
               End Function
    End Function

    ''' <summary>In the profile dialog: sets the given text boxes, moves a member in or out and a right in, clicks OK.</summary>
    Private Shared Function OnProfile(ByVal astrTexts() As String, Optional ByVal strMemberIn As String = Nothing, Optional ByVal strMemberOut As String = Nothing, Optional ByVal strRightIn As String = Nothing) As Func(Of Form, Boolean)
        Return Function(oForm)
                   If oForm.Name <> "FormProfile" Then Return False
                   ' The array holds control-name and text pairs, so it is read in steps of 2. An
                   ' odd length throws at n + 1. For example, {"txtName", "Johnny Doe"} makes
                   ' exactly one pass.
                   For n As Integer = 0 To astrTexts.Length - 1 Step 2
                       Find(Of TextBox)(oForm, astrTexts(n)).Text = astrTexts(n + 1)
                   Next
                   Dim oTabs As TabControl = Find(Of TabControl)(oForm, "tabProfile")
                   ' The tab that holds the members control is made current before that control is
                   ' used, and index 2 is selected in the same way before the rights control.
                   oTabs.SelectedIndex = 1
                   ' The add runs before the remove, so one answer can do both; the rights step
                   ' afterwards only adds.
                   If strMemberIn IsNot Nothing Then Move(Find(Of Control)(oForm, "membersAddRemove"), strMemberIn, True)
                   If strMemberOut IsNot Nothing Then Move(Find(Of Control)(oForm, "membersAddRemove"), strMemberOut, False)
                   oTabs.SelectedIndex = 2
                   If strRightIn IsNot Nothing Then Move(Find(Of Control)(oForm, "rightsAddRemove"), strRightIn, True)
                   ' Posted, so the profile dialog closes after this answer has returned and the
                   ' setup form is on top for the next answer.
                   PostClick(oForm, "cmdOK")
                   Return True
               End Function
    End Function

    Private Shared Function CloseSetup(ByVal oForm As Form) As Boolean
        If oForm.Name <> "FormProfilesSetup" Then Return False
        ' The setup form is closed directly rather than through a posted button, because nothing
        ' opens after it and ShowUserProfilesSetup can simply return.
        oForm.Close()
        Return True
    End Function

    ''' <summary>The profile data as the setup screen reads it.</summary>
    Private Shared Function NewProfileData() As Galtarix.PrivateProfileData.ProfileData
        ' The two init calls are made in this order, and the caller owns the result and disposes
        ' it through Using.
        Dim oData As New Galtarix.PrivateProfileData.ProfileData()
        oData.InitProfileData()
        oData.InitUserProfilesSetup()
        Return oData
    End Function

    Private Shared Sub Raise(ByVal oControl As Control, ByVal strOnEvent As String, ByVal oArgs As EventArgs)
        ' GetMethod looks up a non-public instance method declared on Control, such as OnEnter or
        ' OnKeyUp, and passes the arguments as a one-element array. A misspelled name returns
        ' Nothing and fails with a NullReferenceException.
        GetType(Control).GetMethod(strOnEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oControl, New Object() {oArgs})
    End Sub

    Private Shared Function LogIn(ByVal strUserID As String) As Func(Of Form, Boolean)
        Return Function(oForm)
                   If oForm.Name <> "FormLogin" Then Return False
                   ' The password box always gets the same text, whatever the user ID.
                   oForm.Controls.Find("txtUserID", True)(0).Text = strUserID
                   oForm.Controls.Find("txtPassword", True)(0).Text = "pwd"
                   CType(oForm.Controls.Find("cmdOK", True)(0), Button).PerformClick()
                   Return True
               End Function
    End Function

    <Fact>
    Public Sub TheLoginDialogRefusesAnUnknownUserWithAMessageAndRemembersTheLastUserID()
        ' The previous last user ID is saved so that Finally restores it even when an assertion
        ' fails.
        Dim oPrevious As Object = AscentInfo.GetSubKeyValue("User Profiles", "Last UserID", "", True)
        Dim strMessage As String = Nothing
        Try
            Using oCapture As ProfileCapture = NewCapture()
                ' The answers arrive in this order: a login with an unknown ID, then any form that
                ' is not the login form (the refusal), whose caption is kept before it is closed,
                ' and finally a login with the known ID.
                Answer(LogIn("nobody"),
                       Function(oForm)
                           If oForm.Name = "FormLogin" Then Return False
                           strMessage = oForm.Text
                           oForm.Close()
                           Return True
                       End Function,
                       LogIn("jdoe"))
                ' With bShowUI the dialog stays up after the refusal, and ValidateUser returns
                ' only once the second login succeeds.
                Assert.True(oCapture.ValidateUser(bShowUI:=True))
                Assert.Equal("jdoe", oCapture.GetUserID())
                oCapture.Logout()
            End Using
            ' The refusal is the code's message box, titled with the login caption.
            Assert.Equal("Login", strMessage)
            ' After the successful dialog login, the ID is read back from the User Profiles
            ' subkey.
            Assert.Equal("jdoe", AscentInfo.GetSubKeyValue("User Profiles", "Last UserID", "", True))
        Finally
            AscentInfo.SetSubKeyValue("User Profiles", "Last UserID", oPrevious, True)
        End Try
    End Sub

    ''' <summary>On the login dialog: enters the user ID and presses Change Password.</summary>
    Private Shared Function ChangePasswordAtLogin(ByVal strUserID As String) As Func(Of Form, Boolean)
        Return Function(oForm)
                   If oForm.Name <> "FormLogin" Then Return False
                   oForm.Controls.Find("txtUserID", True)(0).Text = strUserID
                   ' Posted, because Change Password opens its own modal dialog, which the next
                   ' answer must find on top.
                   PostClick(oForm, "cmdChangePwd")
                   Return True
               End Function
    End Function

    ''' <summary>On the change password dialog: enters the new password and its confirmation and presses OK.</summary>
    Private Shared Function NewPassword(ByVal strPassword As String, Optional ByVal strConfirmation As String = Nothing) As Func(Of Form, Boolean)
        Return Function(oForm)
                   If oForm.Name <> "FormChangePsw" Then Return False
                   Find(Of TextBox)(oForm, "txtNewPwd").Text = strPassword
                   ' When no confirmation is given, the password itself is used, so both boxes
                   ' match.
                   Find(Of TextBox)(oForm, "txtConfirmPwd").Text = If(strConfirmation, strPassword)
                   PostClick(oForm, "cmdOK")
                   Return True
               End Function
    End Function

    <Fact>
    Public Sub ChangePasswordFromTheLoginDialogExportsTheCatalog()
        Using oCapture As ProfileCapture = NewCapture()
            Answer(ChangePasswordAtLogin("jdoe"),
                   NewPassword("secret"),
                   LogIn("jdoe"))
            Assert.True(oCapture.ValidateUser(bShowUI:=True))
            oCapture.Logout()
        End Using
        ' 022 exports the catalog, with the DTD beside it, after a changed password.
        Dim strCatalog As String = Path.Combine(m_strServer, "BatchDb", "Catalog")
        ' The DTD must declare the catalog's root element. The regex keeps [^>]* inside the single
        ' Processes tag while looking for the Scan name.
        Assert.Contains("<!ELEMENT AscentCaptureAdministrativeCatalog", File.ReadAllText(Path.Combine(strCatalog, "BatchCat.dtd")))
        Assert.Matches("<Processes [^>]*Name=""Scan""", File.ReadAllText(Path.Combine(strCatalog, "BatchCat.xml")))
    End Sub
    ''' <summary>On the profiles setup: clicks an item of a list and presses Delete (its key-down message, then its key-up).</summary>
    Private Shared Function PressDelete(ByVal strList As String, ByVal strItem As String, ByVal astrSeen As List(Of String)) As Func(Of Form, Boolean)
        Return Function(oForm)
                   If oForm.Name <> "FormProfilesSetup" Then Return False
                   Dim oList As ListView = Find(Of ListView)(oForm, strList)
                   ' The list's item texts are recorded, sorted and joined with commas under the
                   ' list's name, before the selection changes. For example,
                   ' "LVUsers:Administrator,jdoe" records both users still present.
                   astrSeen.Add(strList & ":" & String.Join(",", oList.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).OrderBy(Function(t) t)))
                   Raise(oList, "OnEnter", EventArgs.Empty)
                   ' As a click selects: an item already selected stays as it is, with the list's other selected items.
                   oList.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = strItem).Selected = True
                   ' Posted, so that the confirmation opens after this answer returns.
                   oForm.BeginInvoke(New Action(Sub()
                                                    ' The key-down goes through PreProcessMessage with
                                                    ' the list's real handle and Delete as wParam, and
                                                    ' OnKeyUp is raised afterwards, so handlers on
                                                    ' either path see the key.
                                                    oList.PreProcessMessage(Message.Create(oList.Handle, &H100, New IntPtr(Keys.Delete), IntPtr.Zero))
                                                    Raise(oList, "OnKeyUp", New KeyEventArgs(Keys.Delete))
                                                End Sub))
                   Return True
               End Function
    End Function

    <Fact>
    Public Sub ChangePasswordWarnsAboutAShortNewPassword()
        Dim strWarning As String = Nothing
        Using oCapture As ProfileCapture = NewCapture()
            Answer(ChangePasswordAtLogin("jdoe"),
                   NewPassword("abc"),
                   Function(oForm)
                       ' The change-password form is skipped, so this answer takes only the
                       ' message box that opens over it.
                       If oForm.Name = "FormChangePsw" Then Return False
                       ' The message box's text, as Mono's message box form keeps it.
                       strWarning = CStr(oForm.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oForm))
                       oForm.Close()
                       Return True
                   End Function,
                   LogIn("jdoe"))
            Assert.True(oCapture.ValidateUser(bShowUI:=True))
            oCapture.Logout()
        End Using
        ' The text comes from the Mono-specific private field. On another runtime GetField returns
        ' Nothing and the test fails with a NullReferenceException.
        Assert.Equal("The new password must be at least four characters long.", strWarning)
    End Sub

    <Fact>
    Public Sub ChangePasswordWarnsAboutAConfirmationThatDiffersInLetterCase()
        Dim strWarning As String = Nothing
        Using oCapture As ProfileCapture = NewCapture()
            Answer(ChangePasswordAtLogin("jdoe"),
                   NewPassword("secret", "SECRET"),
                   Function(oForm)
                       ' The login form is excluded as well, so this answer cannot take it if it
                       ' is on top instead of the message box.
                       If oForm.Name = "FormChangePsw" OrElse oForm.Name = "FormLogin" Then Return False
                       strWarning = CStr(oForm.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oForm))
                       oForm.Close()
                       Return True
                   End Function,
                   LogIn("jdoe"))
            Assert.True(oCapture.ValidateUser(bShowUI:=True))
            oCapture.Logout()
        End Using
        Assert.Equal("The new password and its confirmation do not match.", strWarning)
    End Sub

    <Fact>
    Public Sub TheProfilesSetupDeletesTheSelectedUserAndGroupOnTheDeleteKey()
        Dim astrSeen As New List(Of String)
        Dim nAsked As Integer = 0
        ' Each confirmation is counted and answered by the button whose text is "Yes" once the &
        ' mnemonic marker is removed. Only the form's direct children are searched.
        Dim Confirm = Function(oForm As Form)
                          ' The code asks before it deletes, once for each key press.
                          If oForm.Name = "FormProfilesSetup" Then Return False
                          nAsked += 1
                          CType(oForm.Controls.Cast(Of Control)().First(Function(c) c.Text.Replace("&", "") = "Yes"), Button).PerformClick()
                          Return True
                      End Function
        Using oCapture As ProfileCapture = NewCapture()
            Assert.True(oCapture.ValidateUser(False, "Administrator", ""))
            ' The built-in Administrator's Delete button is disabled: its key press deletes nothing and asks nothing.
            Answer(PressDelete("LVUsers", "Administrator", astrSeen),
                   PressDelete("LVUsers", "jdoe", astrSeen), Confirm,
                   PressDelete("LVGroups", "Operators", astrSeen), Confirm,
                   AddressOf CloseSetup)
            oCapture.ShowUserProfilesSetup()
            oCapture.Logout()
        End Using
        ' Both user entries list the same two users because each is recorded before its own press:
        ' the first press deleted nothing, and the second records the list before its delete. The
        ' group list held Everyone and Operators.
        Assert.Equal(New String() {"LVUsers:Administrator,jdoe", "LVUsers:Administrator,jdoe", "LVGroups:Everyone,Operators"}, astrSeen.ToArray())
        ' Two confirmations: one for the user and one for the group, none for the Administrator.
        Assert.Equal(2, nAsked)
        ' The result is read back through a fresh ProfileData rather than the setup's own copy.
        Using oData As Galtarix.PrivateProfileData.ProfileData = NewProfileData()
            Assert.Equal(New String() {"Administrator"}, oData.GetUsersColl().Values.Select(Function(u) u.UserID).ToArray())
            Assert.Equal(New String() {"Everyone"}, oData.GetGroupsColl().Values.Select(Function(g) g.Name).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub TheProfileDialogAddsEditsAndCopiesUsersWithTheirGroups()
        Using oCapture As ProfileCapture = NewCapture()
            Assert.True(oCapture.ValidateUser(False, "Administrator", ""))
            ' The answers add a user with a password and the Operators group, rename the second
            ' user and take it out of Operators, then copy the new user under another ID and name.
            Answer(OnSetup("LVUsers", Nothing, "cmdNew"),
                   OnProfile({"txtUserID", "asmith", "txtName", "Ann Smith", "txtPassword", "abcd", "txtConfirm", "abcd"}, strMemberIn:="Operators"),
                   OnSetup("LVUsers", "jdoe", "cmdEdit"),
                   OnProfile({"txtName", "Johnny Doe"}, strMemberOut:="Operators"),
                   OnSetup("LVUsers", "asmith", "cmdCopy"),
                   OnProfile({"txtUserID", "bsmith", "txtName", "Bob Smith"}),
                   AddressOf CloseSetup)
            oCapture.ShowUserProfilesSetup()
            oCapture.Logout()
        End Using
        Using oData As Galtarix.PrivateProfileData.ProfileData = NewProfileData()
            ' The IDs are sorted, so the assertion does not depend on the collection's order.
            Assert.Equal(New String() {"Administrator", "asmith", "bsmith", "jdoe"}, oData.GetUsersColl().Values.Select(Function(u) u.UserID).OrderBy(Function(u) u).ToArray())
            ' GroupsOf turns a user ID into its primary key, then returns the sorted names of that
            ' user's groups.
            Dim GroupsOf = Function(strUserID As String) oData.GetMemberGroupsColl(oData.GetUserInfoByID(strUserID).PrimaryKey).Values.Select(Function(g) g.Name).OrderBy(Function(g) g).ToArray()
            ' A new user is in Everyone and the groups given to it; a copy is in the same groups.
            Assert.Equal(New String() {"Everyone", "Operators"}, GroupsOf("asmith"))
            Assert.Equal(New String() {"Everyone", "Operators"}, GroupsOf("bsmith"))
            Assert.Equal("Bob Smith", oData.GetUserInfoByID("bsmith").Name)
            ' The edited user is asserted to be in no groups at all, Everyone included.
            Assert.Empty(GroupsOf("jdoe"))
            Assert.Equal("Johnny Doe", oData.GetUserInfoByID("jdoe").Name)
        End Using
    End Sub

    <Fact>
    Public Sub TheProfileDialogAddsEditsAndCopiesGroupsWithTheirMembersAndRights()
        Using oCapture As ProfileCapture = NewCapture()
            Assert.True(oCapture.ValidateUser(False, "Administrator", ""))
            ' The answers create a group with one member and the right whose list text is "Batch
            ' Editing", change Operators' description while removing its member, then copy the new
            ' group under another name.
            Answer(OnSetup("LVGroups", Nothing, "cmdNew"),
                   OnProfile({"txtName", "Scanners", "txtDescription", "Scan stations"}, strMemberIn:="jdoe", strRightIn:="Batch Editing"),
                   OnSetup("LVGroups", "Operators", "cmdEdit"),
                   OnProfile({"txtDescription", "Day shift"}, strMemberOut:="jdoe"),
                   OnSetup("LVGroups", "Scanners", "cmdCopy"),
                   OnProfile({"txtName", "Night scanners"}),
                   AddressOf CloseSetup)
            oCapture.ShowUserProfilesSetup()
            oCapture.Logout()
        End Using
        Using oData As Galtarix.PrivateProfileData.ProfileData = NewProfileData()
            Dim oGroups As List(Of Galtarix.PrivateProfileData.GroupInfo) = oData.GetGroupsColl().Values.ToList()
            Assert.Equal(New String() {"Everyone", "Night scanners", "Operators", "Scanners"}, oGroups.Select(Function(g) g.Name).OrderBy(Function(g) g).ToArray())
            ' The new group and its copy are both checked, so the copy is shown to carry the same
            ' member and right.
            For Each strGroup As String In {"Scanners", "Night scanners"}
                Dim lKey As Integer = oGroups.First(Function(g) g.Name = strGroup).PrimaryKey
                Assert.Equal(New String() {"jdoe"}, oData.GetMemberUsersColl(lKey).Values.Select(Function(u) u.UserID).ToArray())
                Assert.Equal(New String() {"Batch Editing"}, oData.GetAssignedRightItemsColl(lKey, TableType.RightsTable).Cast(Of Galtarix.PrivateProfileData.RightItem)().Select(Function(r) r.Name).ToArray())
            Next
            Dim oOperators As Galtarix.PrivateProfileData.GroupInfo = oGroups.First(Function(g) g.Name = "Operators")
            Assert.Equal("Day shift", oOperators.Description)
            ' Only the description was edited; the member removed in the dialog is gone from
            ' Operators.
            Assert.Empty(oData.GetMemberUsersColl(oOperators.PrimaryKey).Values)
        End Using
    End Sub

    <Fact>
    Public Sub TheAssignedUsersAndGroupsOfABatchClassAreSaved()
        Using oCapture As ProfileCapture = NewCapture()
            Assert.True(oCapture.ValidateUser(False, "Administrator", ""))
            ' Before any assignment, even the Administrator fails the check for this batch class.
            Assert.False(oCapture.UsersCheckOK(TableType.BatchDefIDTable, "Invoices"))
            Answer(Function(oForm)
                       If oForm.Name <> "FormAssignedUsers" Then Return False
                       Move(Find(Of Control)(oForm, "arUsers"), "jdoe", True)
                       ' The groups control is used only after its tab, index 1, is made current.
                       Find(Of TabControl)(oForm, "SSTab1").SelectedIndex = 1
                       Move(Find(Of Control)(oForm, "arGroups"), "Operators", True)
                       ' Applied, then closed: Mono closes the form before OK's Click runs.
                       Find(Of Button)(oForm, "cmdApply").PerformClick()
                       Find(Of Button)(oForm, "cmdCancel").PerformClick()
                       Return True
                   End Function)
            ' The dialog is modal, so the check that follows runs after Apply and Cancel have
            ' closed it. The same capture then passes the check.
            oCapture.ShowAssignedProfiles(7, "Invoices")
            Assert.True(oCapture.UsersCheckOK(TableType.BatchDefIDTable, "Invoices"))
            oCapture.Logout()
        End Using
        Using oData As Galtarix.PrivateProfileData.ProfileData = NewProfileData()
            ' Batch classes are assigned by name.
            Assert.Equal(New String() {"jdoe"}, oData.GetAssignedUsersColl(TableType.BatchDefIDTable, "Invoices").Values.Select(Function(u) u.UserID).ToArray())
            Assert.Equal(New String() {"Operators"}, oData.GetAssignedGroupsColl(TableType.BatchDefIDTable, "Invoices").Values.Select(Function(g) g.Name).ToArray())
        End Using
    End Sub
End Class
