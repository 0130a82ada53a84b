Imports Galtarix.TAPCommon.TAPLib
Imports Xunit

''' <summary>
''' Custom properties a script writes at setup are what it reads at release.
''' </summary>
Public Class CustomPropsMockupTests

    <Fact>
    Public Sub AppliedPropertiesReachTheReleaseData()
        Dim fixture As New BatchClassFixture()
        Using setup As New ReleaseSetupDataAdapter(fixture.Setup())
            ' Custom properties are written on the setup adapter before Apply; only values present
            ' at Apply time should reach the release side.
            CustomPropsUtil.WriteCustomProperty(setup.CustomProperties, "Working Folder", fixture.Folder)
            CustomPropsUtil.WriteCustomProperty(setup.CustomProperties, "Not Applied", "x")
            setup.Apply()
            ' This write comes after Apply and the adapter is then disposed without another Apply,
            ' so release still reads "x".
            CustomPropsUtil.WriteCustomProperty(setup.CustomProperties, "Not Applied", "y")
        End Using
        ' fixture.Release builds release data over the setup as last applied, which is what the
        ' two reads check.
        Using release As New ReleaseDataAdapter(fixture.Release())
            Assert.Equal(fixture.Folder, CustomPropsUtil.ReadCustomProperty(release.CustomProperties, "Working Folder"))
            Assert.Equal("x", CustomPropsUtil.ReadCustomProperty(release.CustomProperties, "Not Applied"))
        End Using
    End Sub
End Class
