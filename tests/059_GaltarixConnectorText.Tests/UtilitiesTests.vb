Imports Galtarix.Connector.Text
Imports Xunit

''' <summary>
''' Checks that neither process flag is set in the test run and that the culture objects are en-US
''' and a single cached ja-JP instance.
''' </summary>
Public Class UtilitiesTests
    <Fact>
    Public Sub ProcessChecksAndCulturesReflectTheRunningProcess()
        Assert.False(Utilities.IsKXP)
        Assert.False(Utilities.IsJapanese)
        Assert.Equal("en-US", Utilities.EnCultureInfo.Name)
        Assert.Same(Utilities.JaCultureInfo, Utilities.JaCultureInfo)
        Assert.Equal("ja-JP", Utilities.JaCultureInfo.Name)
    End Sub
End Class
