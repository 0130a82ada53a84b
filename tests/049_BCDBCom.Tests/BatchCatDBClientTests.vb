Imports System.IO
Imports BCDBCom
Imports Galtarix.RENLETEC.Configuration
Imports Xunit

' The batch catalog client's settings, profiles and rights procedures on a database made from the schema
' data file in a temporary server folder (HKCU ServerPath).
Public Class BatchCatDBClientTests
    Implements IDisposable

    Private ReadOnly m_strPrevious As String = AscentInfo.GetRegistrySetting("ServerPath", True)
    Private ReadOnly m_strServer As String = Path.Combine(Path.GetTempPath(), "bcdbcom-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly m_oClient As New BatchCatDBClient()

    Public Sub New()
        Directory.CreateDirectory(m_strServer)
        AscentInfo.SetRegistrySetting("ServerPath", m_strServer, True)
        m_oClient.OpenDatabase()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_oClient.Dispose()
        AscentInfo.SetRegistrySetting("ServerPath", m_strPrevious, True)
        Try
            Directory.Delete(m_strServer, True)
        Catch ex As IOException
        End Try
    End Sub

    <Fact>
    Public Sub TheSettingsAreKeptInTheCatalog()
        Assert.False(m_oClient.IsUserProfilesEnabled())
        m_oClient.EnableUserProfiles(True)
        Assert.True(m_oClient.IsUserProfilesEnabled())
        m_oClient.SetDefaultGroupID(0, 4)
        Assert.Equal("4", m_oClient.GetDefaultGroupID(0))
    End Sub

    <Fact>
    Public Sub ARightIsHeldFromAddUntilRemove()
        Dim oAdmin As IUserRow = m_oClient.GetUserByID("Administrator")
        Assert.Equal(1, oAdmin.ProfilePrimaryKey)
        Assert.True(m_oClient.DoesProfileHaveRight(1, 1, "1"))
        Assert.True(m_oClient.DoesProfileHaveRight(1, 1, "3"))
        m_oClient.RemoveProfileRight(1, 1, "3")
        Assert.False(m_oClient.DoesProfileHaveRight(1, 1, "3"))
        Assert.True(m_oClient.UsersCheck(1, "3"))
        m_oClient.AddProfileRight(1, 1, "3")
        Assert.True(m_oClient.DoesProfileHaveRight(1, 1, "3"))
        Assert.False(m_oClient.UsersCheck(1, "3"))
    End Sub

    <Fact>
    Public Sub ADeletedUserLeavesNoRightsAndTheAdminViewListsTheAdministrators()
        Dim lUser As Integer = m_oClient.AddUser("jdoe", "", "John Doe", "", False, 0, "", False, 15)
        m_oClient.AddProfileRight(lUser, 3, "Invoices")
        Assert.False(m_oClient.UsersCheck(3, "Invoices"))
        Dim astrAdmins As New List(Of String)
        For Each oRow As IUserRow In m_oClient.GetAdminUsers()
            astrAdmins.Add(oRow.UserID)
        Next
        Assert.Equal(New String() {"Administrator"}, astrAdmins.ToArray())
        m_oClient.DeleteUser(lUser)
        Assert.True(m_oClient.UsersCheck(3, "Invoices"))
    End Sub
End Class
