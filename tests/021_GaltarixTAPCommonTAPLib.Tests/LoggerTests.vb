Imports Galtarix.TAPCommon.TAPLib
Imports Xunit

Public Class LoggerTests

    <Fact>
    Public Sub ErrorsReachTheHostLogInPiecesAndWarningsDoNot()
        Dim fixture As New BatchClassFixture()
        Using setup As New ReleaseSetupDataAdapter(fixture.Setup())
            ' The logger writes errors to the host log through the setup data given here, which is
            ' the fixture's file.
            Logger.InitReleaseSetupData(setup, "Test Export")
            ' A 1000-character error with code 42 is split: the first entry holds 800 characters,
            ' the second "Message Continued:" and the remaining 200.
            Logger.Log(New String("x"c, 1000), 42, False, Logger.TraceLevel.Error)
            ' The warning is only traced, so the host log has 3 entries: two pieces of the long
            ' message and the exception.
            Logger.Log("only traced", False, Logger.TraceLevel.Warning)
            Logger.Log(New TAPLibException("bad link", "Doc", "7"), False, Logger.TraceLevel.Error)
        End Using
        ' Passing Nothing detaches the logger from the disposed setup before its log is read.
        Logger.InitReleaseSetupData(Nothing, "Test Export")
        Dim log = fixture.File.ErrorLog
        Assert.Equal(3, log.Count)
        Assert.Contains("[42] " & New String("x"c, 800), log(0))
        Assert.Contains("[42] Message Continued: " & New String("x"c, 200), log(1))
        ' The first entry also names the calling test method.
        Assert.Contains("LoggerTests.ErrorsReachTheHostLogInPiecesAndWarningsDoNot", log(0))
        Assert.Contains("Offending Item Name: Doc", log(2))
    End Sub
End Class
