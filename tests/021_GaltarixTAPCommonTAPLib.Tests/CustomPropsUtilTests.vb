Imports Galtarix.TAPCommon.TAPLib
Imports Xunit

''' <summary>
''' CustomPropsUtil over the custom properties of the setup data.
''' </summary>
Public Class CustomPropsUtilTests

    <Fact>
    Public Sub WriteReadAndDeleteRoundTrip()
        Using setup As New ReleaseSetupDataAdapter(New BatchClassFixture().Setup())
            Dim props As CustomPropertiesAdapter = setup.CustomProperties
            ' Reading a name that was never written returns an empty string instead of failing, so
            ' a fresh setup starts without "One".
            Assert.Equal(String.Empty, CustomPropsUtil.ReadCustomProperty(props, "One"))
            CustomPropsUtil.WriteCustomProperty(props, "One", "OneValue")
            CustomPropsUtil.WriteCustomProperty(props, "Two", True)
            ' Writing "One" a second time replaces its value instead of adding another entry,
            ' which is why the count below is 2 and not 3.
            CustomPropsUtil.WriteCustomProperty(props, "One", "OneValueNew")
            Assert.Equal(2, props.Count)
            Assert.Equal("OneValueNew", CustomPropsUtil.ReadCustomProperty(props, "One"))
            ' The Boolean written above reads back as its text, "True".
            Assert.Equal("True", CustomPropsUtil.ReadCustomProperty(props, "Two"))

            CustomPropsUtil.DeleteCustomProperty(props, "One")
            ' Deleting a name that does not exist passes without error and leaves the remaining
            ' entries alone.
            CustomPropsUtil.DeleteCustomProperty(props, "Missing")
            Assert.Equal(String.Empty, CustomPropsUtil.ReadCustomProperty(props, "One"))
            ' Only "Two" remains: two entries minus the one deleted.
            Assert.Equal(1, props.Count)
        End Using
    End Sub
End Class
