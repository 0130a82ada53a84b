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

    Private ReadOnly m_strPrevious As String = AscentInfo.GetRegistrySetting("ServerPath", True)
    Private ReadOnly m_strServer As String = Path.Combine(Path.GetTempPath(), "pfcapture-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(m_strServer)
        AscentInfo.SetRegistrySetting("ServerPath", m_strServer, True)
        Dim oDb As Galtarix.IKdoLib.KdoDatabase = New Galtarix.IKdoLib.KdoDatabase
        oDb.Open()
        oDb.Execute("INSERT INTO Profiles (ProfilePrimaryKey, IsGroup, UserID, Name, Description, UserPwd, ReadOnly, Linked, DomainID, SID, TimeOut, Temp) VALUES (3, false, 'jdoe', 'John Doe', 'Operator', '', false, false, 0, '', 15, false)")
        oDb.Execute("INSERT INTO Profiles (ProfilePrimaryKey, IsGroup, UserID, Name, Description, UserPwd, ReadOnly, Linked, DomainID, SID, TimeOut, Temp) VALUES (4, true, '', 'Operators', 'Scan operators', '', false, false, 0, '', 20, false)")
        oDb.Execute("INSERT INTO UserGroups (UserProfilePrimaryKey, GroupProfilePrimaryKey) VALUES (3, 4)")
        oDb.Execute("UPDATE Profiles SET TimeOut = 30 WHERE ProfilePrimaryKey = 1")
        oDb.Execute("UPDATE BatchCatalogSettings SET EnableUserProfiles = true WHERE SettingsID = 1")
        oDb.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        AscentInfo.SetRegistrySetting("ServerPath", m_strPrevious, True)
        Try
            Directory.Delete(m_strServer, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>A ProfileCapture set up as 003 does it; the shared login is off unless a test needs it.</summary>
    Private Shared Function NewCapture(Optional ByVal bShared As Boolean = False) As ProfileCapture
        Dim oCapture As New ProfileCapture()
        oCapture.SharedUserProfileModel = bShared
        oCapture.InitProfileCapture()
        Return oCapture
    End Function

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
    Public Sub RightsFollowTheProfileRightsTable()
        Using oCapture As ProfileCapture = NewCapture()
            Assert.True(oCapture.ValidateUser(False, "Administrator", ""))
            Assert.True(oCapture.HasRight(TableType.ProfileTable, "1"))
            Assert.False(oCapture.HasRight(TableType.RightsTable, "3"))
            ' Right 1 is held by a profile, right 3 by none.
            Assert.True(oCapture.UsersCheckOK(TableType.RightsTable, "1"))
            Assert.False(oCapture.UsersCheckOK(TableType.RightsTable, "3"))
            oCapture.Logout()
        End Using
        Using oCapture As ProfileCapture = NewCapture()
            Assert.True(oCapture.ValidateUser(False, "jdoe", ""))
            Assert.False(oCapture.HasRight(TableType.ProfileTable, "1"))
            oCapture.Logout()
        End Using
    End Sub
    ''' <summary>Answers the dialogs that open: each answer gets the top form and says whether it is done.</summary>
    Private Shared Sub Answer(ParamArray aAnswers() As Func(Of Form, Boolean))
        Dim nNext As Integer = 0
        Dim oTimer As New Timer() With {.Interval = 300}
        AddHandler oTimer.Tick, Sub()
                                    Dim oForm As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault()
                                    If oForm IsNot Nothing AndAlso nNext < aAnswers.Length AndAlso oForm.Visible Then
                                        If aAnswers(nNext)(oForm) Then nNext += 1
                                    End If
                                    If nNext >= aAnswers.Length Then oTimer.Stop()
                                End Sub
        oTimer.Start()
    End Sub

    Private Shared Sub Raise(ByVal oControl As Control, ByVal strOnEvent As String, ByVal oArgs As EventArgs)
        GetType(Control).GetMethod(strOnEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(oControl, New Object() {oArgs})
    End Sub

    Private Shared Function LogIn(ByVal strUserID As String) As Func(Of Form, Boolean)
        Return Function(oForm)
                   If oForm.Name <> "FormLogin" Then Return False
                   oForm.Controls.Find("txtUserID", True)(0).Text = strUserID
                   oForm.Controls.Find("txtPassword", True)(0).Text = "pwd"
                   CType(oForm.Controls.Find("cmdOK", True)(0), Button).PerformClick()
                   Return True
               End Function
    End Function

    <Fact>
    Public Sub TheLoginDialogRefusesAnUnknownUserWithAMessageAndRemembersTheLastUserID()
        Dim oPrevious As Object = AscentInfo.GetSubKeyValue("User Profiles", "Last UserID", "", True)
        Dim strMessage As String = Nothing
        Try
            Using oCapture As ProfileCapture = NewCapture()
                Answer(LogIn("nobody"),
                       Function(oForm)
                           If oForm.Name = "FormLogin" Then Return False
                           strMessage = oForm.Text
                           oForm.Close()
                           Return True
                       End Function,
                       LogIn("jdoe"))
                Assert.True(oCapture.ValidateUser(bShowUI:=True))
                Assert.Equal("jdoe", oCapture.GetUserID())
                oCapture.Logout()
            End Using
            ' The refusal is the code's message box, titled with the login caption.
            Assert.Equal("Login", strMessage)
            Assert.Equal("jdoe", AscentInfo.GetSubKeyValue("User Profiles", "Last UserID", "", True))
        Finally
            AscentInfo.SetSubKeyValue("User Profiles", "Last UserID", oPrevious, True)
        End Try
    End Sub
    <Fact>
    Public Sub TheProfilesSetupListsTheProfilesAndDeletesAUserOnTheDeleteKey()
        Dim astrUsers() As String = Nothing
        Dim astrGroups() As String = Nothing
        Using oCapture As ProfileCapture = NewCapture()
            Assert.True(oCapture.ValidateUser(False, "Administrator", ""))
            Answer(Function(oForm)
                       If oForm.Name <> "FormProfilesSetup" Then Return False
                       Dim oUsers As ListView = CType(oForm.Controls.Find("LVUsers", True)(0), ListView)
                       astrUsers = oUsers.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
                       astrGroups = CType(oForm.Controls.Find("LVGroups", True)(0), ListView).Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToArray()
                       ' The user clicks into the users list, selects jdoe and presses Delete.
                       Raise(oUsers, "OnEnter", EventArgs.Empty)
                       oUsers.SelectedItems.Clear()
                       Dim oItem As ListViewItem = oUsers.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "jdoe")
                       oItem.Selected = True
                       oItem.Focused = True
                       ' Posted, so that the confirmation opens after this answer returns.
                       oForm.BeginInvoke(New Action(Sub() Raise(oUsers, "OnKeyUp", New KeyEventArgs(Keys.Delete))))
                       Return True
                   End Function,
                   Function(oForm)
                       ' The code asks before it deletes.
                       If oForm.Name = "FormProfilesSetup" Then Return False
                       CType(oForm.Controls.Cast(Of Control)().First(Function(c) c.Text.Replace("&", "") = "Yes"), Button).PerformClick()
                       Return True
                   End Function,
                   Function(oForm)
                       If oForm.Name <> "FormProfilesSetup" Then Return False
                       oForm.Close()
                       Return True
                   End Function)
            oCapture.ShowUserProfilesSetup()
            oCapture.Logout()
        End Using
        Assert.Equal(New String() {"Administrator", "jdoe"}, astrUsers.OrderBy(Function(u) u).ToArray())
        Assert.Equal(New String() {"Everyone", "Operators"}, astrGroups.OrderBy(Function(g) g).ToArray())
        Using oData As New Galtarix.PrivateProfileData.ProfileData()
            oData.InitProfileData()
            oData.InitUserProfilesSetup()
            Assert.Equal(New String() {"Administrator"}, oData.GetUsersColl().Values.Select(Function(u) u.UserID).ToArray())
        End Using
    End Sub
End Class
