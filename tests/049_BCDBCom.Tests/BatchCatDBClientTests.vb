Imports System.IO
Imports BCDBCom
Imports Galtarix.RENLETEC.Configuration
Imports Xunit

' The batch catalog client's settings, profiles and rights procedures on a database made from the schema
' data file in a temporary server folder (HKCU ServerPath).
Public Class BatchCatDBClientTests
    Implements IDisposable

    ''' <summary>
    ''' Read before the constructor overwrites the current user's ServerPath, so Dispose can restore
    ''' it; when it reads back empty, Dispose deletes the value instead of writing an empty path.
    ''' </summary>
    Private ReadOnly m_strPrevious As String = AscentInfo.GetRegistrySetting("ServerPath", True)
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own folder; the GUID in "N"
    ''' format is 32 hex digits with no hyphens, which keeps the folder name a single plain token.
    ''' </summary>
    Private ReadOnly m_strServer As String = Path.Combine(Path.GetTempPath(), "bcdbcom-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Created with the instance but opened only in the constructor, after ServerPath names the new
    ''' folder, so the catalog it opens lives there.
    ''' </summary>
    Private ReadOnly m_oClient As New BatchCatDBClient()

    ''' <summary>
    ''' The order is needed: the folder must exist before ServerPath names it, and OpenDatabase runs
    ''' last so it finds the new path.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(m_strServer)
        AscentInfo.SetRegistrySetting("ServerPath", m_strServer, True)
        m_oClient.OpenDatabase()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The client is disposed first so its database files are released before the folder is
        ' deleted below.
        m_oClient.Dispose()
        ' With no earlier path the ServerPath value is removed from the HKCU key; ?. skips the
        ' call when the key cannot be opened, and False keeps DeleteValue from throwing when the
        ' value is already gone.
        If m_strPrevious = "" Then Microsoft.Win32.Registry.CurrentUser.OpenSubKey(AscentInfo.AscentHKCU, True)?.DeleteValue("ServerPath", False) Else AscentInfo.SetRegistrySetting("ServerPath", m_strPrevious, True)
        Try
            ' Recursive delete of the whole temporary folder; an IOException, such as one from a
            ' file still held open, is ignored so cleanup does not fail the test.
            Directory.Delete(m_strServer, True)
        Catch ex As IOException
        End Try
    End Sub

    <Fact>
    Public Sub TheSettingsAreKeptInTheCatalog()
        ' A fresh catalog reports profiles off, and the value written by EnableUserProfiles is
        ' read back in the same session.
        Assert.False(m_oClient.IsUserProfilesEnabled())
        m_oClient.EnableUserProfiles(True)
        Assert.True(m_oClient.IsUserProfilesEnabled())
        m_oClient.SetDefaultGroupID(0, 4)
        ' The group ID is set as the integer 4 but read back as the string "4", so the comparison
        ' is against a string.
        Assert.Equal("4", m_oClient.GetDefaultGroupID(0))
    End Sub

    <Fact>
    Public Sub ARightIsHeldFromAddUntilRemove()
        Dim oAdmin As IUserRow = m_oClient.GetUserByID("Administrator")
        Assert.Equal(1, oAdmin.ProfilePrimaryKey)
        ' The Administrator profile (key 1) holds rights "1" and "3" of table type 1 from the
        ' start.
        Assert.True(m_oClient.DoesProfileHaveRight(1, 1, "1"))
        Assert.True(m_oClient.DoesProfileHaveRight(1, 1, "3"))
        m_oClient.RemoveProfileRight(1, 1, "3")
        Assert.False(m_oClient.DoesProfileHaveRight(1, 1, "3"))
        ' UsersCheck(1, "3") is True once no profile holds the right, and it turns False again
        ' after AddProfileRight, as the next lines show.
        Assert.True(m_oClient.UsersCheck(1, "3"))
        m_oClient.AddProfileRight(1, 1, "3")
        Assert.True(m_oClient.DoesProfileHaveRight(1, 1, "3"))
        Assert.False(m_oClient.UsersCheck(1, "3"))
    End Sub

    <Fact>
    Public Sub ADeletedUserLeavesNoRightsAndTheAdminViewListsTheAdministrators()
        Dim lUser As Integer = m_oClient.AddUser("jdoe", "", "John Doe", "", False, 0, "", False, 15)
        ' The right is granted under table type 3 to the key that AddUser returned, so UsersCheck
        ' reports False while the user holds it.
        m_oClient.AddProfileRight(lUser, 3, "Invoices")
        Assert.False(m_oClient.UsersCheck(3, "Invoices"))
        Dim astrAdmins As New List(Of String)
        For Each oRow As IUserRow In m_oClient.GetAdminUsers()
            astrAdmins.Add(oRow.UserID)
        Next
        ' Only the Administrator is listed; the user added above is not among the admin rows.
        Assert.Equal(New String() {"Administrator"}, astrAdmins.ToArray())
        m_oClient.DeleteUser(lUser)
        ' Deleting the user also drops its rights: with no profile left holding "Invoices",
        ' UsersCheck flips back to True.
        Assert.True(m_oClient.UsersCheck(3, "Invoices"))
    End Sub

    ''' <summary>
    ''' Formats each right as "RightID Name" and joins the rights with ";", e.g. "4 Validation;7
    ''' Export"; an empty collection gives an empty string.
    ''' </summary>
    Private Shared Function Listed(ByVal oRights As Galtarix.Collection.IKfxCollection) As String
        Dim astrRows As New List(Of String)
        For Each oRow As IRightsRow In oRights
            astrRows.Add(oRow.RightID & " " & oRow.Name)
        Next
        Return String.Join(";", astrRows)
    End Function

    <Fact>
    Public Sub AGroupsModulesAndBatchClassesAreListedAsAssignedOrAvailable()
        m_oClient.AddBatchDefID(3, 3, "Invoices")
        m_oClient.AddBatchDefID(4, 4, "Orders")
        Dim lGroup As Integer = m_oClient.AddGroup("Operators", "", False, 0, "", 15)
        ' as the assigned-users dialog (005) gives a module by its ID and a batch class by its name
        m_oClient.AddProfileRight(lGroup, 2, Str(4))
        m_oClient.AddProfileRight(lGroup, 3, "Invoices")
        ' Str(4) yields " 4" with a leading space for the sign, yet the right is found here and
        ' listed below as "4 Validation".
        Assert.True(m_oClient.DoesProfileHaveRight(lGroup, 2, Str(4)))
        Assert.Equal("4 Validation", Listed(m_oClient.GetAssignedRights(lGroup, 2)))
        ' The available module rights are those not assigned, in ascending ID order; 4 is missing
        ' from 1, 2, 7, 15000 because the group holds it.
        Assert.Equal("1 Scan;2 Quality Control;7 Export;15000 ACIS", Listed(m_oClient.GetAvailableRights(lGroup, 2)))
        Assert.Equal("Invoices Invoices", Listed(m_oClient.GetAssignedRights(lGroup, 3)))
        ' For table type 3 a batch class's right ID is its name, so each row reads "name name";
        ' Orders is available because only Invoices was assigned.
        Assert.Equal("Orders Orders", Listed(m_oClient.GetAvailableRights(lGroup, 3)))
        ' Only the first entry of the table type 1 list is checked.
        Assert.Equal("1 Administration", Listed(m_oClient.GetAvailableRights(lGroup, 1)).Split(";"c)(0))
    End Sub

    Private Function AddBatch(ByVal strName As String, ByVal lBatchDefID As Integer) As Integer
        ' Every argument is fixed except the name and the batch class, and each call passes a new
        ' braced GUID; the result is the batch's external batch ID, which the listing and ID tests
        ' compare against.
        Return m_oClient.AddBatch(strName, "", lBatchDefID, 1, 2, 5, "ST1", False, "{" & Guid.NewGuid().ToString() & "}", Date.Now, 0, "", "Central Site", "", Date.Now, 0, "", "", "", 0)
    End Function

    <Fact>
    Public Sub AddBatch_OfANameInUse_ListsBothUnderTheirOwnNamesAndTheClassName()
        m_oClient.AddBatchDefID(3, 3, "Invoices")
        Dim lFirst As Integer = AddBatch("Monday", 3)
        Dim lSecond As Integer = AddBatch("Monday", 3)
        Assert.NotEqual(lFirst, lSecond)
        Dim astrRows As New List(Of String)
        For Each oRow As IBatchCatalogRow In m_oClient.GetBatches()
            astrRows.Add(oRow.ExternalBatchID & " " & oRow.BatchName & " " & oRow.ClassName)
        Next
        ' The second batch is listed as "Monday~0" while the first keeps "Monday", and both show
        ' the name of batch class 3.
        Assert.Equal(New String() {lFirst & " Monday Invoices", lSecond & " Monday~0 Invoices"}, astrRows.ToArray())
    End Sub

    <Fact>
    Public Sub GetBatchCount_CountsTheBatchesUntilDeleteBatch()
        Assert.Equal(0, m_oClient.GetBatchCount())
        ' Batch class 0 is used with no class registered, so the count does not depend on a batch
        ' class existing.
        Dim lBatch As Integer = AddBatch("Monday", 0)
        AddBatch("Tuesday", 0)
        Assert.Equal(2, m_oClient.GetBatchCount())
        m_oClient.DeleteBatch(lBatch)
        Assert.Equal(1, m_oClient.GetBatchCount())
        ' After the delete only "Tuesday" remains and it is found at index 1, so GetBatches is
        ' indexed from 1.
        Assert.Equal("Tuesday", DirectCast(m_oClient.GetBatches()(1), IBatchCatalogRow).BatchName)
    End Sub

    <Fact>
    Public Sub GetNextExternalBatchID_HandsOutEachIDOnce()
        Assert.Equal(1, m_oClient.GetNextExternalBatchID())
        Assert.Equal(2, m_oClient.GetNextExternalBatchID())
        ' The counter then hands out 10 next, skipping 3 to 9.
        m_oClient.UpdateNextExternalBatchID(10)
        Assert.Equal(10, m_oClient.GetNextExternalBatchID())
        ' A batch that a module enters in the catalog (a new row of the engine) takes the next ID as well.
        Dim oDb As New Galtarix.IKdoLib.KdoDatabase
        oDb.Open()
        Dim oRow = oDb.OpenTable("BatchCatalog")
        oRow.AddNew()
        oRow.FieldValue("BatchName") = "Scanned"
        oRow.Update()
        ' ExternalBatchID was never set on the row, yet Update filled it with 11, the value after
        ' 10.
        Assert.Equal(11, CInt(oRow.FieldValue("ExternalBatchID")))
        oDb.Close()
        ' AddBatch then takes 12, so the engine's new row and the client draw from one counter.
        Assert.Equal(12, AddBatch("Monday", 0))
    End Sub

    <Fact>
    Public Sub AProcessAddedIsFoundByItsUniqueIDAndTakesItsUpdate()
        m_oClient.AddProcess3(0, "Stamp", 1, "Stamps pages", "", "Stamp.Module", "", "", "", 0, "Stamp.Module", "1.0", "", 0, 0, True, "", False, False, "", 0, False)
        Dim lProcessID As Integer = m_oClient.GetProcessID("Stamp.Module")
        ' The lookup by unique ID finds the added process; the check only asks for an ID above 7.
        Assert.True(lProcessID > 7)
        m_oClient.UpdateProcess3(lProcessID, "Stamp", 2, "Stamps every page", "", "Stamp.Module", "", "", "", 0, "Stamp.Module", "2.0", "", 0, 0, True, "", False, False, "", 0, False, False, True)
        Dim oProcess As IProcessRow = m_oClient.GetProcess(lProcessID)
        ' The description and version number come from UpdateProcess3, and the three flags below
        ' read back True.
        Assert.Equal("Stamps every page", oProcess.Description)
        Assert.Equal(2, oProcess.VersionNumber)
        Assert.True(oProcess.Custom)
        Assert.True(oProcess.SupportsNonImageFiles)
        Assert.True(oProcess.Managed)
    End Sub

    <Fact>
    Public Sub TheFunctionsAreListedInOrderAndByTheProcessThatDoesThem()
        Dim astrNames As New List(Of String)
        For Each oRow As IFunctionRow In m_oClient.GetFunctions()
            astrNames.Add(oRow.Name)
        Next
        ' The standard functions come back in this order on a fresh catalog.
        Assert.Equal(New String() {"Scan", "Quality Control", "Validation", "Export"}, astrNames.ToArray())
        m_oClient.AddProcessReplaces(4, 2)
        astrNames.Clear()
        ' After AddProcessReplaces(4, 2), process 4 lists the Quality Control function ahead of
        ' its own Validation, in function order.
        For Each oRow As IFunctionRow In m_oClient.GetProcessFunctions(4)
            astrNames.Add(oRow.Name)
        Next
        Assert.Equal(New String() {"Quality Control", "Validation"}, astrNames.ToArray())
    End Sub

    <Fact>
    Public Sub AUserWithAnIDOfMoreThan32CharactersChangesItsPassword()
        ' The ID is 34 characters long, past the 32 that the test name refers to.
        Dim strUserID As String = "accounts.payable.night.operator.02"
        m_oClient.AddUser(strUserID, "old-pw", "Night operator", "", False, 0, "", False, 15)
        m_oClient.ChangeUserPassword(strUserID, "old-pw", "new-pw")
        Assert.True(m_oClient.CheckUserPassword(strUserID, "new-pw"))
    End Sub
End Class
